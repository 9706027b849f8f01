using System.Windows.Forms;

namespace SysFramework.Tools.SysRadioButton
{
    /// <summary>
    /// RadioButton subclass with no added behaviour.
    /// </summary>
    public class SysRadioButton : RadioButton
    {
        public SysRadioButton()
        {
        }
    }
}
