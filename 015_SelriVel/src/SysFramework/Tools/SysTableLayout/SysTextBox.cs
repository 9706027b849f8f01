using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace SysFramework.Tools.SysTableLayout
{
    /// <summary>
    /// Plain TextBox subclass with no added behavior, so existing forms can reference this type.
    /// </summary>
    public class SysTextBox : TextBox
    {
        #region Constructor
        public SysTextBox()
        {

        }
        #endregion
    }
}
