using System.Windows.Forms;

namespace SysFramework.Tools.SysButton
{
    /// <summary>
    /// SysGroupBox
    /// </summary>
    public class SysGroupBox : GroupBox
    {
        /// <summary>
        /// SysGroupBox Constructor
        /// </summary>
        public SysGroupBox()
        {
        }
    }
}
