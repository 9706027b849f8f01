using System;
using System.Drawing;
using System.Windows.Forms;

namespace SysFramework.Tools.SysDataGridView
{
    /// <summary>
    /// A SysDataGridView that marks rows by a property column: with IsMainTainDeletedProperty, rows whose
    /// DeletedDTColumnName cell is true are painted red (the red swatch of the main window's legend).
    /// </summary>
    public class SysPropertyGridView : SysDataGridView
    {
        public bool IsMainTainUnReadProperty { get; set; }
        public bool IsMainTainDeletedProperty { get; set; }
        public string DeletedDTColumnName { get; set; }
        public string ReadDTColumnName { get; set; }

        protected override void OnRowPrePaint(DataGridViewRowPrePaintEventArgs e)
        {
            try
            {
                if (IsMainTainDeletedProperty && !string.IsNullOrEmpty(DeletedDTColumnName) && Columns.Contains(DeletedDTColumnName))
                {
                    object l_objValue = Rows[e.RowIndex].Cells[DeletedDTColumnName].Value;
                    Rows[e.RowIndex].DefaultCellStyle.ForeColor = (l_objValue is bool && (bool)l_objValue) ? Color.Red : Color.Empty;
                }
            }
            catch (Exception)
            {
            }
            base.OnRowPrePaint(e);
        }
    }
}
