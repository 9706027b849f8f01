using System.Windows.Forms;

namespace SysFramework.Tools.SysRichTextBox
{
    /// <summary>
    /// Adds no members, so text editing and formatting behave exactly as RichTextBox.
    /// </summary>
    public class SysRichTextBox : RichTextBox
    {
        #region .   Constructors    .

        public SysRichTextBox()
        {
        }

        #endregion
    }
}
