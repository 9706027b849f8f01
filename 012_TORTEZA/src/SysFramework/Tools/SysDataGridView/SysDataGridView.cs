/*
 * A DataGridView subclass that shows rows from a DataTable it holds by reference, m_dtCacheSource,
 * instead of binding through DataSource. Callers hand the table to SetVirtualDataSource, which
 * stores it and sets RowCount, and the grid then pulls each cell through the CellValueNeeded
 * handler by row and column index. Header clicks sort the cached table in place so that those
 * indexes follow the new order. Clicks on checkbox columns flip the stored boolean. The
 * constructor fixes the grid's look and wires the event handlers once per instance.
 */
using System;
using System.Data;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace SysFramework.Tools.SysDataGridView
{
    public class SysDataGridView : DataGridView
    {
        /// <summary>
        /// Paging counters: m_CurrentPage is reset to the first page (0) by SetPageControlData and
        /// incremented by the wheel and scroll handlers, which recompute m_TotalPage and
        /// m_RecordCount from the DataSource row count.
        /// </summary>
        private int m_TotalPage;
        private int m_CurrentPage;
        private int m_RecordCount;
        /// <summary>
        /// Last sorted column name and its direction, "ASC" or "DESC"; both start empty, so the
        /// first click on any header sorts ascending.
        /// </summary>
        private string m_prevColName;
        private string m_prevDirection;

        private DataTable m_PageTable = null;
        /// <summary>
        /// Shared with the caller, because SetVirtualDataSource assigns the reference: clearing,
        /// sorting and checkbox toggles made here change the caller's DataTable, and the caller's
        /// changes show up here. Every cell read and write goes through it, so it must be set
        /// before rows are shown.
        /// </summary>
        public DataTable m_dtCacheSource = null;


        private int m_PagingSize;
        public int PagingSize
        {
            get { return m_PagingSize; }
            set { m_PagingSize = value; }
        }

        public SysDataGridView()
        {
            m_prevColName = "";
            m_prevDirection = "";
            SetGridProperties();
        }

        /// <summary>
        /// Empties the shared table and then brings RowCount down to zero through
        /// UpdateSysGridView. With no table set, the NullReferenceException is swallowed and
        /// RowCount stays as it was.
        /// </summary>
        public void ClearSysGridView()
        {
            try
            {
                m_dtCacheSource.Rows.Clear();
                UpdateSysGridView();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Null is accepted; UpdateSysGridView then sets RowCount to 0.
        /// </summary>
        public void SetVirtualDataSource(DataTable p_objDataTable)
        {
            try
            {
                m_dtCacheSource = p_objDataTable;
                UpdateSysGridView();
            }
            catch
            {
            }
        }

        /// <summary>
        /// RowCount must match the table's row count so that every row index the grid asks for in
        /// CellValueNeeded exists in m_dtCacheSource. Call this again after rows are added to or
        /// removed from the table outside this class.
        /// </summary>
        public void UpdateSysGridView()
        {
            try
            {
                if (m_dtCacheSource != null && m_dtCacheSource.Rows != null)
                {
                    RowCount = m_dtCacheSource.Rows.Count;
                }
                else
                {
                    RowCount = 0;
                }
            }
            catch (Exception ex)
            {
                RowCount = 0;
            }
        }

        /// <summary>
        /// Only the paging position is reset here: when more than one page is known, the current
        /// page returns to the first one (0).
        /// </summary>
        public void SetPageControlData( ref DataTable p_objRecordTable , int p_intPagingSize, string p_strFolderName)
        {
            try
            {
                initGrid();
                if (m_TotalPage > 1)
                {
                    m_CurrentPage = 0;
                    
                }
            }
            catch (Exception exc)
            {
            }
        }

        /// <summary>
        /// Called from the constructor, so each handler below is subscribed once per grid; a second
        /// call would subscribe every handler again and run it twice per event.
        /// </summary>
        private void SetGridProperties()
        {
            try
            {

                // Grid lines use the same light blue that ends the header gradient in
                // SysDataGridView_CellPainting.
                this.GridColor = Color.FromArgb(190, 218, 255);
                this.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal;
                this.ReadOnly = true;
                this.RowHeadersVisible = false;
                this.Dock = DockStyle.Fill;
                this.BackgroundColor = Color.White;
                this.EnableHeadersVisualStyles = false;
                this.AllowUserToResizeRows = false;
                this.AllowUserToAddRows = false;
                this.AllowUserToDeleteRows = false;
                this.RowHeadersVisible = false;
                this.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
                this.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing;
                this.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
                this.ColumnHeadersDefaultCellStyle.BackColor = Color.AliceBlue;

                this.CellPainting += SysDataGridView_CellPainting;
                
                this.CellClick += SysDataGridView_CellClick;
                this.ColumnHeaderMouseClick += SysDataGridView_ColumnHeaderMouseClick;
                this.CellValueNeeded += SysDataGridView_CellValueNeeded;
            }
            catch (Exception ex)
            {
            }
        }

        #region Event Handlers

        /// <summary>
        /// Sorts by the header caption and falls back to the column Name when the caption is empty.
        /// The resulting string must be a column name of m_dtCacheSource for the sort to succeed.
        /// </summary>
        private void SysDataGridView_ColumnHeaderMouseClick(object sender,
            DataGridViewCellMouseEventArgs e)
        {
            try
            {
                string strColName = Columns[e.ColumnIndex].HeaderText;
                if (string.IsNullOrEmpty(strColName))
                {
                    strColName = Columns[e.ColumnIndex].Name;
                }
                sortGridViewTable(strColName);
            }
            catch
            {
            }
        }

        /// <summary>
        /// For checkbox columns the value is flipped in the cached row, not in the cell, and
        /// Refresh makes the grid read it back through CellValueNeeded. The grid column index is
        /// used directly as the table column index, so grid columns must follow the table's column
        /// order. A header click (RowIndex -1) throws here and is ignored.
        /// </summary>
        private void SysDataGridView_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            try
            {
                if (Columns[e.ColumnIndex].GetType() == typeof(DataGridViewCheckBoxColumn))
                {
                    bool blnVal = Convert.ToBoolean(m_dtCacheSource.Rows[e.RowIndex][e.ColumnIndex]);
                    m_dtCacheSource.Rows[e.RowIndex][e.ColumnIndex] = !blnVal; this.Refresh();
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Supplies each displayed value from the cached row at the same row and column index.
        /// Bitmap values are passed on cast to Bitmap, and anything else, including DBNull, is
        /// passed as stored. If the lookup fails, the exception is swallowed and the cell gets no
        /// value.
        /// </summary>
        public void SysDataGridView_CellValueNeeded(object sender, DataGridViewCellValueEventArgs e)
        {
            try
            {
                object objCell = m_dtCacheSource.Rows[e.RowIndex][e.ColumnIndex];

                if (objCell.GetType() == typeof(Image) || objCell.GetType() == typeof(Bitmap))
                {
                    e.Value = (Bitmap)objCell;
                }
                else
                {
                    e.Value = objCell;
                }
            }
            catch (Exception ex)
            {
            }
        }

        /// <summary>
        /// Only a downward wheel turn (negative Delta) advances the page.
        /// </summary>
        private void SysDataGridView_MouseWheel(object sender, MouseEventArgs e)
        {            
            try
            {
                if (this.DataSource != null)
                {
                    DataTable _dtSource = (DataTable)this.DataSource;                  
                    if (e.Delta < 0 )
                    {
                        m_RecordCount = _dtSource.Rows.Count;
                        // Ceiling division of rows by PagingSize: 25 rows with PagingSize 10 leave
                        // remainder 5, so 25 / 10 + 1 = 3 pages, while 20 rows give exactly 2. A
                        // PagingSize of 0 throws DivideByZeroException, which is caught below and
                        // leaves both page counters unchanged.
                        if (m_RecordCount % m_PagingSize == 0)
                        {
                            m_TotalPage = _dtSource.Rows.Count / m_PagingSize;
                        }
                        else
                        {
                            m_TotalPage = (_dtSource.Rows.Count / m_PagingSize) + 1;
                        }

                        // The page advances before the bound check, so initGrid runs only while
                        // the new page number is at most m_TotalPage.
                        m_CurrentPage++;
                        if (m_CurrentPage <= m_TotalPage)
                        {
                           initGrid();
                        }
                    }
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Reacts only to single-step scrolls (arrow clicks). It repeats the wheel handler's page
        /// arithmetic but increments the page before counting rows.
        /// </summary>
        private void SysDataGridView_Scroll(object sender, ScrollEventArgs e)
        {
            try
            {
                if (e.Type == ScrollEventType.SmallIncrement && this.DataSource != null)
                {
                    DataTable _dtSource = (DataTable)this.DataSource;                 
                    m_CurrentPage++;
                    m_RecordCount = _dtSource.Rows.Count;

                    if (m_RecordCount % m_PagingSize == 0)
                    {
                        m_TotalPage = _dtSource.Rows.Count / m_PagingSize;
                    }
                    else
                    {
                        m_TotalPage = (_dtSource.Rows.Count / m_PagingSize) + 1;
                    }
                   
                    if (m_CurrentPage <= m_TotalPage)
                    {
                        initGrid();
                    }
                }
            }
            catch
            {
            }
        }
        #endregion

        #region Functions

        public void initGrid()
        {            

        }

        /// <summary>
        /// Custom-paints header cells only (RowIndex below 0). A vertical gradient fills the cell,
        /// then the default painter draws just the border and the text on top, so the gradient is
        /// not overwritten. Setting Handled stops the grid's own header painting, which would
        /// otherwise cover the gradient.
        /// </summary>
        private void SysDataGridView_CellPainting(object sender, DataGridViewCellPaintingEventArgs e)
        {
            try
            {

                if (e.RowIndex < 0)
                {
                    Brush gridBrush =
                        new LinearGradientBrush(e.CellBounds,
                            // Gradient start color (here using white)
                            Color.White,
                            // Gradient end color (here using light blue)
                            Color.FromArgb(190,218,255), LinearGradientMode.Vertical);

                    e.Graphics.FillRectangle(gridBrush, e.CellBounds);

                    // The brush wraps a GDI+ object, so it is disposed right after the fill.
                    gridBrush.Dispose();

                    e.Paint(e.CellBounds,

                        DataGridViewPaintParts.Border | DataGridViewPaintParts.ContentForeground);

                    e.Handled = true;
                }

            }
            catch (Exception ex)
            {

            }
        }

        /// <summary>
        /// Reverses the direction on repeated clicks on the same column and starts at ascending for
        /// a new column. Example: clicking Name gives "Name ASC", a second click gives "Name DESC"
        /// and a third "Name ASC"; clicking Age then gives "Age ASC" and remembers Age.
        /// </summary>
        public void sortGridViewTable(string p_strColName)
        {
            string strSortDir = null;
            string strSortExpr = null;
            try
            {
                if (m_prevColName.Equals(p_strColName))
                {
                    if (m_prevDirection.Equals("ASC"))
                    {
                        strSortDir = "DESC";
                        m_prevDirection = strSortDir;
                    }
                    else if (m_prevDirection.Equals("DESC"))
                    {
                        strSortDir = "ASC";
                        m_prevDirection = strSortDir;
                    }
                }
                else
                {
                    m_prevColName = p_strColName;
                    strSortDir = "ASC";
                    m_prevDirection = strSortDir;
                }

                // Forms a DataView sort expression: the column name, a space, then the direction.
                strSortExpr = p_strColName + " " + strSortDir;
                ResortTable(strSortExpr);
            }
            catch
            {
            }
        }
        /// <summary>
        /// Physically reorders the cached rows by copying the sorted DefaultView into a new table,
        /// emptying the cache and merging the copy back in view order. This matters because
        /// CellValueNeeded indexes Rows directly, and Rows ignores the view's sort. Exceptions here
        /// propagate to sortGridViewTable, whose catch swallows them after the remembered column
        /// and direction have already changed.
        /// </summary>
        private void ResortTable(string sortColNameAndDir)
        {
            m_dtCacheSource.DefaultView.Sort = sortColNameAndDir;

            DataTable tbl = m_dtCacheSource.DefaultView.ToTable();            
            m_dtCacheSource.Clear();
            m_dtCacheSource.Merge(tbl);
            this.Refresh();
            
        }
        #endregion

    }
}
