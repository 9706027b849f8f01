using System.Windows.Forms;

namespace SysFramework.Tools.SysProgressBar
{
    /// <summary>
    /// ProgressBar subclass with no added behaviour.
    /// </summary>
    public class SysProgressBar : ProgressBar
    {
        public SysProgressBar()
        {
        }
    }
}
