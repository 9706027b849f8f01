using System.Windows.Forms;

namespace SysFramework.Tools.SysMenuStrip
{
    /// <summary>
    /// MenuStrip subclass with no added behaviour.
    /// </summary>
    public class SysMenuStrip : MenuStrip
    {
        public SysMenuStrip()
        {

        }
    }
}
