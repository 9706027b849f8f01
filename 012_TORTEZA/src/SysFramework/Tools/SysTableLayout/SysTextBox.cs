using System.Windows.Forms;

namespace SysFramework.Tools.SysTableLayout
{
    /// <summary>
    /// Empty subclass of TextBox; adds no behaviour of its own.
    /// </summary>
    public class SysTextBox : System.Windows.Forms.TextBox
    {

    }
}
