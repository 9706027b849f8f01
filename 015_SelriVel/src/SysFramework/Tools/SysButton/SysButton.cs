using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace SysFramework.Tools.SysButton
{
    /// <summary>
    /// Plain Button subclass with no added behavior, so existing forms can reference this type.
    /// </summary>
    public class SysButton : Button
    {
        #region Constructor

        public SysButton()
        {
        }

        #endregion
    }
}
