#region

using System.Windows.Forms;

#endregion

namespace SysFramework.Tools.SysTableLayout
{
    /// <summary>
    /// Adds no members, so it lays out children exactly as TableLayoutPanel does.
    /// </summary>
    public class SysTableLayoutPanel : TableLayoutPanel
    {
        #region .   Constructors    .

        public SysTableLayoutPanel()
        {
        }
        #endregion
    }
}
