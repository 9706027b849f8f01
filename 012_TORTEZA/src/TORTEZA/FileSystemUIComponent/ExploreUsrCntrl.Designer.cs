using System.Windows.Forms;
using System;
using System.Collections;

namespace TORTEZA.FileSystemUIComponent
{
    public class ExploreUsrCntrl : System.Windows.Forms.UserControl
    {
        internal delegate void SetTreeNodeState(bool p_bChecked);
        internal delegate void extractFileHandler(TORTEZA.FileSystemItems.FileID p_objSysFileID,string p_FileName,out string p_ExtractedFilePath);

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            this.nonFlickerSplitContainer = new SysFramework.Tools.NonFlickerSplitContainer();
            this.webBrowser = new System.Windows.Forms.WebBrowser();
            this.dataGridView = new SysFramework.Tools.SysDataGridView.SysPropertyGridView();
            this.nonFlickerSplitContainer.Panel1.SuspendLayout();
            this.nonFlickerSplitContainer.Panel2.SuspendLayout();
            this.nonFlickerSplitContainer.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView)).BeginInit();
            this.SuspendLayout();
            // 
            // nonFlickerSplitContainer
            // 
            this.nonFlickerSplitContainer.Dock = System.Windows.Forms.DockStyle.Fill;
            this.nonFlickerSplitContainer.Location = new System.Drawing.Point(0, 0);
            this.nonFlickerSplitContainer.Margin = new System.Windows.Forms.Padding(0);
            this.nonFlickerSplitContainer.Name = "nonFlickerSplitContainer";
            this.nonFlickerSplitContainer.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // nonFlickerSplitContainer.Panel1
            // 
            this.nonFlickerSplitContainer.Panel1.BackColor = System.Drawing.SystemColors.Control;
            this.nonFlickerSplitContainer.Panel1.Controls.Add(this.dataGridView);
            // 
            // nonFlickerSplitContainer.Panel2
            // 
            this.nonFlickerSplitContainer.Panel2.BackColor = System.Drawing.SystemColors.Control;
            this.nonFlickerSplitContainer.Panel2.Controls.Add(this.webBrowser);
            this.nonFlickerSplitContainer.Size = new System.Drawing.Size(694, 459);
            this.nonFlickerSplitContainer.SplitterDistance = 224;
            this.nonFlickerSplitContainer.TabIndex = 1;
            // 
            // webBrowser
            // 
            this.webBrowser.Dock = System.Windows.Forms.DockStyle.Fill;
            this.webBrowser.Location = new System.Drawing.Point(0, 0);
            this.webBrowser.Margin = new System.Windows.Forms.Padding(0);
            this.webBrowser.MinimumSize = new System.Drawing.Size(20, 20);
            this.webBrowser.Name = "webBrowser";
            this.webBrowser.ScriptErrorsSuppressed = true;
            this.webBrowser.Size = new System.Drawing.Size(694, 231);
            this.webBrowser.TabIndex = 1;
            // 
            // dataGridView
            // 
            this.dataGridView.AllowUserToAddRows = false;
            this.dataGridView.AllowUserToDeleteRows = false;
            this.dataGridView.AllowUserToResizeRows = false;
            this.dataGridView.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.dataGridView.BackgroundColor = System.Drawing.Color.White;
            this.dataGridView.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal;
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.AliceBlue;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dataGridView.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.dataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridView.DeletedDTColumnName = "";
            this.dataGridView.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dataGridView.EnableHeadersVisualStyles = false;
            this.dataGridView.GridColor = System.Drawing.Color.FromArgb(((int)(((byte)(190)))), ((int)(((byte)(218)))), ((int)(((byte)(255)))));
            this.dataGridView.IsMainTainDeletedProperty = false;
            this.dataGridView.IsMainTainUnReadProperty = false;
            this.dataGridView.Location = new System.Drawing.Point(0, 0);
            this.dataGridView.MultiSelect = false;
            this.dataGridView.Name = "dataGridView";
            this.dataGridView.PagingSize = 0;
            this.dataGridView.ReadDTColumnName = "";
            this.dataGridView.ReadOnly = true;
            this.dataGridView.RowHeadersVisible = false;
            this.dataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dataGridView.Size = new System.Drawing.Size(694, 224);
            this.dataGridView.TabIndex = 0;
            this.dataGridView.VirtualMode = true;

            this.dataGridView.RowsAdded += new System.Windows.Forms.DataGridViewRowsAddedEventHandler(this.dataGridView_RowsAdded);
            this.dataGridView.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridView_CellClick_1);
            // 
            // ExploreUsrCntrl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.nonFlickerSplitContainer);
            this.Name = "ExploreUsrCntrl";
            this.Size = new System.Drawing.Size(694, 459);
            this.nonFlickerSplitContainer.Panel1.ResumeLayout(false);
            this.nonFlickerSplitContainer.Panel2.ResumeLayout(false);
            this.nonFlickerSplitContainer.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView)).EndInit();
            this.ResumeLayout(false);
        }

        #endregion

        internal event SetTreeNodeState eSetNodeState;
        internal event extractFileHandler eExtractFile;
        private Helper m_objHelper;
        private System.Windows.Forms.CheckBox m_objChkBox;
        private int m_iUncheckCount;
        private FileSystemUIComponentPresenter m_objFSUIComponentPresenter;
        private MailFileDataView m_objFileDataView;

        #region Variable Declarations
        internal string m_strReaderID;
        internal System.Data.DataTable m_filesData;
        #endregion

        private System.ComponentModel.IContainer components = null;

        private SysFramework.Tools.NonFlickerSplitContainer nonFlickerSplitContainer;

        private SysFramework.Tools.SysDataGridView.SysPropertyGridView dataGridView;

        private System.Windows.Forms.WebBrowser webBrowser;

        public ExploreUsrCntrl()
        {   
            InitializeComponent();
            m_objHelper = new Helper();
            m_objHelper.eExtractFile += new Helper.extractFileHandler(m_objHelper_eExtractFile);
            m_objHelper.initFilesTable(ref m_filesData);
            m_objHelper.AddColsToDataGrid(ref this.dataGridView);
            this.dataGridView.SetVirtualDataSource(m_filesData);
            this.dataGridView.UpdateSysGridView();
            this.dataGridView.IsMainTainUnReadProperty = false;
            this.dataGridView.IsMainTainDeletedProperty = true;
            
            this.dataGridView.DeletedDTColumnName = "Deleted";
            
            m_objChkBox = new CheckBox();
            registerChkBxEvent();
            m_objHelper.DataBindingComplete(ref this.dataGridView);

            m_objFSUIComponentPresenter = FileSystemUIComponentPresenter.GetPresenterInstance();
            m_objFileDataView = new MailFileDataView();
            this.nonFlickerSplitContainer.Panel2.Controls.Add(m_objFileDataView);
            this.nonFlickerSplitContainer.Panel2.BackgroundImageLayout = ImageLayout.Stretch;
            m_objFileDataView.Dock = DockStyle.Fill;
            m_objFileDataView.Visible = false;
        }

        private void m_objHelper_eExtractFile(Common.ExtractFileParams p_objExtractParams, out string p_ExtractedFilePath)
        {
            p_ExtractedFilePath = string.Empty;
            try
            {
                if (this.eExtractFile != null && !this.m_objFSUIComponentPresenter.IsEMailFile(p_objExtractParams.strFileName))
                {
                    this.eExtractFile(p_objExtractParams.objFileID, p_objExtractParams.strFileName, out p_ExtractedFilePath);
                }
                else if (this.m_objFSUIComponentPresenter.IsEMailFile(p_objExtractParams.strFileName))
                {
                    p_objExtractParams.strReaderID = this.m_strReaderID.ToString();
                    this.m_objFSUIComponentPresenter.SetMailDataView(ref m_objFileDataView, p_objExtractParams.objFileID, p_objExtractParams.strReaderID);
                    this.webBrowser.Visible = false;
                    this.m_objFileDataView.Visible = true;
                    this.m_objFileDataView.Dock = DockStyle.Fill;
                }
            }
            catch (Exception e)
            {
                LogError(e);
            }
        }

        private void registerChkBxEvent()
        {
            m_objChkBox.CheckedChanged += new System.EventHandler(this.m_objChkBox_CheckedChanged);
        }

        private void UnregisterChkBxEvent()
        {
            m_objChkBox.CheckedChanged -= new System.EventHandler(this.m_objChkBox_CheckedChanged);
        }

        private void m_objChkBox_CheckedChanged(object sender, EventArgs e)
        {
            try
            {

                SetCheckedStatus(m_objChkBox.Checked);
                if (this.eSetNodeState != null)
                {
                    this.eSetNodeState(m_objChkBox.Checked);
                }
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
        }

        internal void SetCheckedStatus(bool p_bStatus)
        {
            try
            {
                for (int icount = 0; icount < this.dataGridView.m_dtCacheSource.Rows.Count; icount++)
                    dataGridView.m_dtCacheSource.Rows[icount][" "] = p_bStatus;                

                if (this.dataGridView.m_dtCacheSource.Rows.Count > 0)
                    this.m_objChkBox.Checked = p_bStatus;
            
                this.dataGridView.Update();
                this.dataGridView.Refresh();
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
        }

        internal void ClearDataView()
        {
            try
            {
                m_objFileDataView.Visible = false;
                webBrowser.DocumentText = "<html><body></body></html>";
                
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
        }

        internal void UpdateDataGrid()
        {
            try
            {

                m_objHelper.DataBindingComplete(ref this.dataGridView);
                this.dataGridView.UpdateSysGridView();

                if (this.nonFlickerSplitContainer.Panel2.Controls.Count==0)
                {
                    this.nonFlickerSplitContainer.Panel2.Controls.Add(this.webBrowser);
                }
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
        }

        private void LogError(Exception p_objExc)
        {
            if (p_objExc != null)
            {
                Common.LogFile.Error(p_objExc.Message);
                Common.LogFile.Error(p_objExc.StackTrace);
            }
        }

        private void dataGridView_DataBindingComplete(object sender, DataGridViewBindingCompleteEventArgs e)
        {
            try
            {
                m_objHelper.DataBindingComplete(ref this.dataGridView);
                m_iUncheckCount = 0;
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
        }
        internal ArrayList getSelectedIds()
        {
            ArrayList lstSelectedIds = null;
            try
            {
                lstSelectedIds = m_objHelper.getSelectedIds(ref this.dataGridView);
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
            return lstSelectedIds;
        }

        internal System.Data.DataTable getDataSource()
        {
            return this.dataGridView.m_dtCacheSource;
        }
        internal void ShowImage(string p_strPath)
        {
            this.webBrowser.Visible = false;
            m_objFileDataView.Visible = false;
            this.nonFlickerSplitContainer.Panel2.BackgroundImage = System.Drawing.Image.FromFile(p_strPath);
        }

        internal void ClearGrid()
        {
            try
            {
                UnregisterChkBxEvent();
                this.m_objChkBox.Checked = false;
                registerChkBxEvent();
                if (this.dataGridView.m_dtCacheSource != null)
                {
                    this.dataGridView.m_dtCacheSource.Clear();
                }
                this.dataGridView.UpdateSysGridView();
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }

        }

        private void dataGridView_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            try
            {
                if (e.ColumnIndex == 0)
                {
                    UnregisterChkBxEvent();
                    if (!(bool)this.dataGridView.Rows[e.RowIndex].Cells[e.ColumnIndex].Value)
                        m_iUncheckCount++;
                    else
                        m_iUncheckCount--;
                    if (m_iUncheckCount == 0)
                        this.m_objChkBox.Checked = (bool)this.dataGridView.Rows[e.RowIndex].Cells[e.ColumnIndex].Value;
                    if (m_iUncheckCount > 0)
                        this.m_objChkBox.Checked = false;
                    registerChkBxEvent();
                    if (this.eSetNodeState != null)
                    {
                        this.eSetNodeState(this.m_objChkBox.Checked);
                    }
                }
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
        }
        internal void SetTopCheckBoxstatus(bool p_bStatus)
        {
            try
            {
                this.m_objChkBox.CheckedChanged -= new System.EventHandler(this.m_objChkBox_CheckedChanged);
                this.m_objChkBox.Checked = p_bStatus;
                this.m_objChkBox.CheckedChanged += new System.EventHandler(this.m_objChkBox_CheckedChanged);
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
        }

        private void dataGridView_RowStateChanged(object sender, DataGridViewRowStateChangedEventArgs e)
        {
            try
            {
                if (e.StateChanged == DataGridViewElementStates.Selected)
                {
                    if (m_objHelper.PreviewSelRows(e.Row, webBrowser) == false)
                    {
                        this.PreviewSelRows(e);
                    }
                    else
                    {
                        this.webBrowser.Visible = true;
                    }
                }
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
        }

        private void PreviewSelRows(DataGridViewRowStateChangedEventArgs e)
        {
            try
            {
                String strFileID = (String)e.Row.Cells["File_ID"].Value;

                TORTEZA.FileSystemItems.FileID objFileID = new TORTEZA.FileSystemItems.FileID();
                string strImagePath = null;
                objFileID.FileNodeNumber = Convert.ToInt64(strFileID);

                if (m_objFSUIComponentPresenter.IsEMailFile(m_objFSUIComponentPresenter.GetFileNameFromID(objFileID, m_strReaderID)))
                {
                    //Preview mail message
                    m_objFSUIComponentPresenter.SetMailDataView(ref m_objFileDataView, objFileID, m_strReaderID.ToString());
                    m_objFileDataView.Visible = true;
                    m_objFileDataView.Dock = DockStyle.Fill;
                    webBrowser.Visible = false;
                    m_objFileDataView.m_strReaderID = this.m_strReaderID;
                }
                else
                {
                    strImagePath = System.Reflection.Assembly.GetExecutingAssembly().Location;

                    strImagePath = strImagePath.Substring(0, strImagePath.LastIndexOf(System.IO.Path.DirectorySeparatorChar));

                    strImagePath = strImagePath + (System.IO.Path.DirectorySeparatorChar + "Images" +
                        System.IO.Path.DirectorySeparatorChar + Common.NoPrevAvailImageName);

                    this.ShowImage(strImagePath);
                }
                this.Refresh();


                Application.DoEvents();

            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
        }

        private void PreviewSelRows(DataGridViewRow p_Row)
        {
            try
            {
                String strFileID = (String)p_Row.Cells["File_ID"].Value;

                TORTEZA.FileSystemItems.FileID objFileID = new TORTEZA.FileSystemItems.FileID();
                string strImagePath = null;
                objFileID.FileNodeNumber = Convert.ToInt64(strFileID);

                if (m_objFSUIComponentPresenter.IsEMailFile(m_objFSUIComponentPresenter.GetFileNameFromID(objFileID, m_strReaderID)))
                {
                    //Preview mail message
                    m_objFSUIComponentPresenter.SetMailDataView(ref m_objFileDataView, objFileID, m_strReaderID);
                    m_objFileDataView.Visible = true;
                    m_objFileDataView.Dock = DockStyle.Fill;
                    webBrowser.Visible = false;
                    m_objFileDataView.m_strReaderID = this.m_strReaderID;
                }
                else
                {
                    strImagePath = System.Reflection.Assembly.GetExecutingAssembly().Location;

                    strImagePath = strImagePath.Substring(0, strImagePath.LastIndexOf(System.IO.Path.DirectorySeparatorChar));

                    strImagePath = strImagePath + (System.IO.Path.DirectorySeparatorChar + "Images" +
                        System.IO.Path.DirectorySeparatorChar + Common.NoPrevAvailImageName);

                    this.ShowImage(strImagePath);
                }
                this.Refresh();


                Application.DoEvents();

            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
        }

        private void dataGridView_CellClick_1(object sender, DataGridViewCellEventArgs e)
        {
            try
            {
                DataGridViewRow row = this.dataGridView.Rows[e.RowIndex];
                if (m_objHelper.PreviewSelRows(row, webBrowser) == false)
                {
                    this.PreviewSelRows(row);
                }
                else
                {
                    this.webBrowser.Visible = true;
                }
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }

        }

        private void dataGridView_RowsAdded(object sender, DataGridViewRowsAddedEventArgs e)
        {
            try
            {
                if (e.RowIndex == 0)
                {
                    DataGridViewRow row = this.dataGridView.Rows[e.RowIndex];
                    if (m_objHelper.PreviewSelRows(row, webBrowser) == false)
                    {
                        this.PreviewSelRows(row);
                    }
                    else
                    {
                        this.webBrowser.Visible = true;
                    }
                }
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
        }
    }
}
