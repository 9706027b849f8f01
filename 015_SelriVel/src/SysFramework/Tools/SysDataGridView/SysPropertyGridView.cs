using System;
using System.Collections.Generic;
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

        private static readonly bool s_bMono = Type.GetType("Mono.Runtime") != null;
        private readonly Dictionary<Icon, Bitmap> m_dicIconBitmaps = new Dictionary<Icon, Bitmap>();

        /// <summary>
        /// Mono's image cell paints only Image values (an Icon throws InvalidCastException), so there an icon
        /// cell value is handed on as its bitmap, made once per icon.
        /// </summary>
        protected override void OnCellFormatting(DataGridViewCellFormattingEventArgs e)
        {
            Icon l_objIcon = e.Value as Icon;
            if (s_bMono && l_objIcon != null)
            {
                Bitmap l_objBitmap;
                if (!m_dicIconBitmaps.TryGetValue(l_objIcon, out l_objBitmap))
                    m_dicIconBitmaps[l_objIcon] = l_objBitmap = l_objIcon.ToBitmap();
                e.Value = l_objBitmap;
                e.FormattingApplied = true;
            }
            base.OnCellFormatting(e);
        }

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
