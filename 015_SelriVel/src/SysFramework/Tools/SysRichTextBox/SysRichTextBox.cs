using System.Windows.Forms;
using System.Runtime.CompilerServices;

namespace SysFramework.Tools.SysRichTextBox
{
    /// <summary>
    /// Subclass with no behaviour of its own; it exists so forms can use the Sys control type.
    /// </summary>
    public class SysRichTextBox : RichTextBox
    {
        #region CONSTRUCTOR
        [MethodImpl(MethodImplOptions.NoInlining)]
        public SysRichTextBox()
        {
        } 
        #endregion
    }
}
