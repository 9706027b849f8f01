using System.Windows.Forms;

namespace SysFramework.Tools.SysPictureBox
{
    /// <summary>
    /// The `SysPictureBox` class represents a custom picture box that extends the functionality of the standard `PictureBox` control in a Windows Forms application.
    /// 
    /// ### Constructors:
    /// - `SysPictureBox()`: Represents the default constructor of the `SysPictureBox` class. It initializes a new instance of the `SysPictureBox` class.
    /// </summary>
    public class SysPictureBox : PictureBox
    {
        /// <summary>
        /// Adds nothing to the base constructor, so this control behaves exactly like PictureBox
        /// until the screen's own members are added here.
        /// </summary>
        public SysPictureBox()
        {
        }
    }
}
