using System;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;
using System.Drawing;
using System.Runtime.CompilerServices;
using Logger;

namespace SysFramework.Tools.SysDataGridView
{
    /// <summary>
    /// Virtual-mode grid: cells are read from m_dtCacheSource on demand, and RowCount is kept equal
    /// to that table's row count.
    /// </summary>
    public class SysDataGridView : DataGridView
    {
        private int m_TotalPage;
        private int m_CurrentPage;
        private int m_RecordCount;
        private string m_prevColName;
        private string m_prevDirection;
        private DataTable m_PageTable;
        public DataTable m_dtCacheSource;
        private int m_PagingSize;

        public int PagingSize
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return m_PagingSize; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { m_PagingSize = value; }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public SysDataGridView():base()
        {
            m_TotalPage = 0;
            m_CurrentPage = 0;
            m_RecordCount = 0;
            m_prevColName = "";
            m_prevDirection = "";
            m_PageTable = null;
            m_dtCacheSource = null;
            m_PagingSize = 0;
            SetGridProperties();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void ClearSysGridView()
        {
            try
            {
                // Throws if no source table has been set. The exception is swallowed, so nothing
                // changes in that case.
                m_dtCacheSource.Rows.Clear();

                UpdateSysGridView();
            }
            catch (System.Exception)
            {
            }
        }

        //for specifying your own DataTable.
        [MethodImpl(MethodImplOptions.NoInlining)]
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

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void UpdateSysGridView()
        {
            try
            {
                // RowCount must follow the table after every change, or CellValueNeeded asks for
                // row indexes that are out of range.
                if (m_dtCacheSource != null && m_dtCacheSource.Rows != null)
                    RowCount = m_dtCacheSource.Rows.Count;
                else
                    RowCount = 0;

            }
            catch (System.Exception)
            {
                RowCount = 0;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void SetPageControlData(ref System.Data.DataTable p_objRecordTable, int p_intPagingSize,
                                        string p_strFolderName)
        {
            try
            {
                this.initGrid();
                if (m_TotalPage > 1)
                {
                    m_CurrentPage = 0;
                }
            }
            catch (System.Exception)
            {
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void SetGridProperties()
        {
            try
            {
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
                this.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
                this.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing;
                this.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
                this.ColumnHeadersDefaultCellStyle.BackColor = Color.AliceBlue;

                this.CellPainting += new System.Windows.Forms.DataGridViewCellPaintingEventHandler(SysDataGridView_CellPainting);
                this.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(SysDataGridView_CellClick);
                this.ColumnHeaderMouseClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(SysDataGridView_ColumnHeaderMouseClick);
                this.CellValueNeeded += new DataGridViewCellValueEventHandler(SysDataGridView_CellValueNeeded);
            }
            catch (System.Exception)
            {
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void SysDataGridView_ColumnHeaderMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            try
            {
                string l_strColName = Columns[e.ColumnIndex].HeaderText;
                if (string.IsNullOrEmpty(l_strColName))
                    l_strColName = Columns[e.ColumnIndex].Name;
                sortGridViewTable(l_strColName);

            }
            catch
            {
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void SysDataGridView_CellClick(object sender, DataGridViewCellEventArgs e)
        {
        
            try
            {
                // Only the exact DataGridViewCheckBoxColumn type matches, not subclasses. The
                // value is toggled in the cache table, because in virtual mode the grid holds no
                // cell values of its own.
                if (this.Columns[e.ColumnIndex].GetType() == typeof(DataGridViewCheckBoxColumn))
                {
                    // A DBNull value makes Convert.ToBoolean throw, so that click is silently
                    // ignored.
                    bool l_bool = Convert.ToBoolean(m_dtCacheSource.Rows[e.RowIndex][e.ColumnIndex]);
                    m_dtCacheSource.Rows[e.RowIndex][e.ColumnIndex] = !l_bool;
                    // Refresh makes the grid raise CellValueNeeded again and show the new value.
                    this.Refresh();

                }
            }
            catch
            {
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void SysDataGridView_CellValueNeeded(object sender, DataGridViewCellValueEventArgs e)
        {
            int l_count = 0;
            try
            {
                // The grid's column index is used as the table's column index, so grid columns
                // must be in the same order as the table's columns.
                object o = m_dtCacheSource.Rows[e.RowIndex][e.ColumnIndex];
                if (o.GetType() == typeof(System.Drawing.Image) || o.GetType() == typeof(System.Drawing.Bitmap))
                    e.Value = (System.Drawing.Bitmap)o;
                else
                    e.Value = o;
            }
            catch (System.Exception)
            {
            }

        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void SysDataGridView_MouseWheel(object sender, MouseEventArgs e)
        {
            try
            {
                int l_intdelta = e.Delta;
                if (this.DataSource != null)
                {
                    DataTable l_objDataTable = (DataTable)this.DataSource;
                    if (l_intdelta < 0)
                    {
                        m_RecordCount = l_objDataTable.Rows.Count;
                        // Rounds the page count up, for example 45 rows with a page size of 20
                        // gives 3 pages. A page size of 0 divides by zero, and the swallowed
                        // exception leaves the page unchanged.
                        if (m_RecordCount % m_PagingSize == 0)
                            m_TotalPage = l_objDataTable.Rows.Count / m_PagingSize;
                        else
                            m_TotalPage = l_objDataTable.Rows.Count / m_PagingSize + 1;
                        m_CurrentPage++;
                        if (m_CurrentPage <= m_TotalPage)
                        {
                            this.initGrid();
                        }
                    }
                }
            }
            catch
            {
            }

        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void SysDataGridView_Scroll(object sender, ScrollEventArgs e)
        {
            try
            {
                if (e.Type == ScrollEventType.SmallIncrement && this.DataSource != null)
                {
                    DataTable l_objDataTable = (DataTable)this.DataSource;
                    m_CurrentPage++;
                    m_RecordCount = l_objDataTable.Rows.Count;
                    if (m_RecordCount % m_PagingSize == 0)
                        m_TotalPage = l_objDataTable.Rows.Count / m_PagingSize;
                    else
                        m_TotalPage = l_objDataTable.Rows.Count / m_PagingSize + 1;

                    if (m_CurrentPage <= m_TotalPage)
                    {
                        this.initGrid();
                    }
                }
            }
            catch
            {
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void initGrid()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void SysDataGridView_CellPainting(object sender, DataGridViewCellPaintingEventArgs e)
        {
            try
            {
                // Row index -1 is the header row: a white to light-blue vertical gradient is
                // painted, then only the border and text are drawn on top.
                if (e.RowIndex < 0)
                {
                    Brush l_objbrush = new System.Drawing.Drawing2D.LinearGradientBrush(e.CellBounds, System.Drawing.Color.White, Color.FromArgb(190, 218, 255), System.Drawing.Drawing2D.LinearGradientMode.Vertical);
                    e.Graphics.FillRectangle(l_objbrush, e.CellBounds);
                    l_objbrush.Dispose();
                    e.Paint(e.CellBounds, DataGridViewPaintParts.Border | DataGridViewPaintParts.ContentForeground);
                    e.Handled = true;
                }
            }
            catch (System.Exception)
            {
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void sortGridViewTable(string p_strColName)
        {
            try
            {
                string l_strSortDir = null;
                // Clicking the same column again flips between ASC and DESC. Clicking a new column
                // always starts with ASC.
                if (m_prevColName.Equals(p_strColName))
                {
                    if (m_prevDirection.Equals("ASC"))
                    {
                        l_strSortDir = "DESC";
                        m_prevDirection = l_strSortDir;

                    }
                    else if (m_prevDirection.Equals("DESC"))
                    {
                        l_strSortDir = "ASC";
                        m_prevDirection = l_strSortDir;

                    }

                }
                else
                {
                    m_prevColName = p_strColName;
                    l_strSortDir = "ASC";
                    m_prevDirection = l_strSortDir;
                }
                // The header text, or the column name when the header is empty, is used as the
                // DataView sort expression. A name with spaces or one that is not in the table
                // throws, and the sort is skipped.
                ResortTable(p_strColName + " " + l_strSortDir);
            }

            catch
            {
            }
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ResortTable(String sortColNameAndDir)
        {
            // The sorted view is copied out, the table is cleared and the copy is merged back, so
            // the physical row order changes. Row-index-based CellValueNeeded reads the table's
            // own row order, not the view's sort. The row count stays the same, so RowCount does
            // not need updating.
            m_dtCacheSource.DefaultView.Sort = sortColNameAndDir;

            DataTable l_dtTable = m_dtCacheSource.DefaultView.ToTable();
            m_dtCacheSource.Clear();
            m_dtCacheSource.Merge(l_dtTable);
            this.Refresh();
        } //end-ResortTable
    }
}
