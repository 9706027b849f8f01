using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Reflection;

namespace TORTEZA.FileSystemUIComponent
{
    public partial class AddFileView : Form
    {
        AddFileViewPresenter objAddFileViewPresenter;

        internal List<string> SelectedFilesPath;
        internal List<string> ScannedFilesPath;

        public AddFileView()
        {
            InitializeComponent();
            // The lists are always non-null after construction, so callers can add to them without
            // checks.
            if (SelectedFilesPath == null) SelectedFilesPath = new List<string>();
            if (ScannedFilesPath == null) ScannedFilesPath = new List<string>();
            // The grid starts locked because All is the designer default.
            sysDataGridViewFilters.Enabled = false;
        }
        #region properties

        internal string GroupBoxFilters
        {
            set { sysGroupBoxFilters.Text = value; }
        }

        internal string GroupBoxMiddle
        {
            set { sysGroupBoxMiddle.Text = value; }
        }

        internal string LabelSelectionMode
        {
            set { sysLabelSelectionMode.Text = value; }
        }

        internal string LabelSelectionModeInfo
        {
            set { sysLabelSelectionModeInfo.Text = value; }
        }

        internal string LabelTitle
        {
            set { sysLabelTitle.Text = value; }
        }

        internal string RadioButtonFile
        {
            set { sysRadioButtonFile.Text = value; }
        }

        internal string RadioButtonFolder
        {
            set { sysRadioButtonFolder.Text = value; }
        }

        internal string ButtonBrowse
        {
            set { sysButtonBrowse.Text = value; }
        }

        internal string ButtonCancel
        {
            set { sysButtonCancel.Text = value; }
        }

        internal string ButtonOK
        {
            set { sysButtonOK.Text = value; }
        }

        internal string RadioBtnAll
        {
            set { sysRadioButtonAll.Text = value; }
        }

        internal string RadioBtnSelected
        {
            set { sysRadioButtonSelected.Text = value; }
        }

        internal string LabelAllDesc
        {
            set { sysLabelAllDesc.Text = value; }
        }

        internal string LabelSelectedDesc
        {
            set { sysLabelSelectedDesc.Text = value; }
        }
        #endregion
        #region Logging

        /// <summary>
        /// A null exception is ignored. The message and stack trace go to the log as two entries.
        /// </summary>
        private void LogError(Exception p_objExc)
        {
            if (p_objExc != null)
            {
                Common.LogFile.Error(p_objExc.Message);
                Common.LogFile.Error(p_objExc.StackTrace);
            }
        }
        #endregion

        /// <summary>
        /// The presenter is created only on the first load; it is a shared instance, so it gets
        /// this form as its view before any resource text or filter list is read. Later loads with
        /// the presenter already set only reset the controls.
        /// </summary>
        private void AddFileView_Load(object sender, EventArgs e)
        {
            List<string> lstFilters = null;
            try
            {
                if (objAddFileViewPresenter == null)
                {
                    //As Singleton object
                    objAddFileViewPresenter = AddFileViewPresenter.GetPresenterInstance();
                    objAddFileViewPresenter.objAddFileView = this;

                    objAddFileViewPresenter.ReadFormLabelsFromResourceFile(this.GetType().Namespace + ".FileSystemUIComponent",
                        typeof(FileSystemUIComponent).Assembly);
                    lstFilters = objAddFileViewPresenter.GetFiltersList();
                    AddFiltersToDataGrid(lstFilters);
                    // VirtualScreen spans all monitors, so these sizes follow the combined desktop
                    // width, not the primary screen. Each halving is integer division and
                    // truncates.
                    if (SystemInformation.VirtualScreen.Width >= 1280)
                    {

                        if (SystemInformation.VirtualScreen.Width >= 1600)
                        {

                            // For 1600 and wider the width is 3/8 of the screen: at 1920, 480 +
                            // 240 = 720.
                            Width = SystemInformation.VirtualScreen.Width / 2 / 2 + SystemInformation.VirtualScreen.Width / 2 / 2 / 2;

                            // Height is Width/2 + Width/16: at Width 720, 360 + 45 = 405.
                            Height = Width / 2 + ((Width / 2 / 2) / 2) / 2;

                            // Left is W/4 + W/32 of the screen width: at 1920, 480 + 60 = 540.
                            Left = (SystemInformation.VirtualScreen.Width / 2) / 2 + ((SystemInformation.VirtualScreen.Width / 2 / 2) / 2) / 2 / 2;

                            // Top is a quarter of the screen height plus W/64 of the screen width:
                            // at 1920 x 1080, 270 + 30 = 300.
                            Top = (SystemInformation.VirtualScreen.Height / 2) / 2 + (((SystemInformation.VirtualScreen.Width / 2 / 2) / 2) / 2 / 2) / 2;
                        }
                        else
                        {
                            // From 1280 to 1599 the width is half the screen: at 1280, 320 + 320 =
                            // 640, giving Height 320 + 40 = 360 and Left 320 + 40 = 360.
                            Width = SystemInformation.VirtualScreen.Width / 2 / 2 + SystemInformation.VirtualScreen.Width / 2 / 2;

                            Height = Width / 2 + ((Width / 2 / 2) / 2) / 2;

                            Left = (SystemInformation.VirtualScreen.Width / 2) / 2 + ((SystemInformation.VirtualScreen.Width / 2 / 2) / 2) / 2 / 2;

                            Top = (SystemInformation.VirtualScreen.Height / 2) / 2 + (((SystemInformation.VirtualScreen.Width / 2 / 2) / 2) / 2 / 2) / 2;
                        }
                    }
                    else
                    {
                        // Below 1280 the designer size is kept and the form is centred.
                        StartPosition = FormStartPosition.CenterScreen;
                    }

                   
                }
                else
                {
                    InitializeView();
                }
            }
            catch (Exception ex)
            {
                LogError(ex);
            }
        }

        /// <summary>
        /// Puts the dialog back to its defaults: every filter checked, File mode, All types and an
        /// empty path. Rows[0] needs at least one filter row.
        /// </summary>
        private void InitializeView()
        {
            try
            {
                for (int iIndex = 0; iIndex < sysDataGridViewFilters.Rows.Count; iIndex++)
                {
                    sysDataGridViewFilters.Rows[iIndex].Cells[0].Value = true;
                    sysDataGridViewFilters.Rows[iIndex].Selected = false;
                }
                sysDataGridViewFilters.Rows[0].Selected = true;
                sysTextBoxPath.Text = string.Empty;
                sysRadioButtonFile.Checked = true;
                sysRadioButtonFolder.Checked = false;
                sysRadioButtonAll.Checked = true;
            }
            catch (Exception objException)
            {
                LogError(objException);
            }

        }

        /// <summary>
        /// Column order is fixed: 0 is the check box, 1 the display name and 2 the description.
        /// Other methods read cells by these indexes.
        /// </summary>
        private void AddFiltersToDataGrid(List<string> p_objList)
        {
            DataGridViewCheckBoxColumn objCheckColumn = null;
            DataGridViewTextBoxColumn objTextColumn = null;
            DataGridViewRow objDataRow = null;
            try
            {
                objCheckColumn = new DataGridViewCheckBoxColumn();
                objCheckColumn.Name = objAddFileViewPresenter.GetValueFromResourceFile("GRIDVIEWFILTERS_COL_FILTER");
                objCheckColumn.ValueType = typeof(bool);
                objCheckColumn.Width = 20;
                objCheckColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
                sysDataGridViewFilters.Columns.Add(objCheckColumn);

                objTextColumn = new DataGridViewTextBoxColumn();
                objTextColumn.Name = objAddFileViewPresenter.GetValueFromResourceFile("GRIDVIEWFILTERS_COL_FILTERNAME");
                objTextColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
                sysDataGridViewFilters.Columns.Add(objTextColumn);

                objTextColumn = new DataGridViewTextBoxColumn();
                objTextColumn.Name = objAddFileViewPresenter.GetValueFromResourceFile("GRIDVIEWFILTERS_COL_FILTERDESC");
                sysDataGridViewFilters.Columns.Add(objTextColumn);

                // Each row has its own try, so one failing filter is logged and the rest are still
                // added. An unknown key still adds a row, checked but with empty name and
                // description.
                foreach (string strFilter in p_objList)
                {
                    try
                    {
                        objDataRow = new DataGridViewRow();
                        objDataRow.CreateCells(sysDataGridViewFilters);
                        // Rows start checked to match the All option, which is selected by
                        // default.
                        objDataRow.Cells[0].Value = true;
                        switch (strFilter)
                        {
                            case "ALL":

                                objDataRow.Cells[1].ValueType = typeof(string);
                                objDataRow.Cells[1].Value = objAddFileViewPresenter.GetValueFromResourceFile("GRIDVIEWFILTERS_ALL");
                                objDataRow.Cells[2].ValueType = typeof(string);
                                objDataRow.Cells[2].Value = objAddFileViewPresenter.GetValueFromResourceFile("GRIDVIEWFILTERS_DESCRPTION_ALL");
                                break;
                            case "EDB":

                                objDataRow.Cells[1].ValueType = typeof(string);
                                objDataRow.Cells[1].Value = objAddFileViewPresenter.GetValueFromResourceFile("GRIDVIEWFILTERS_EDB");
                                objDataRow.Cells[2].ValueType = typeof(string);
                                objDataRow.Cells[2].Value = objAddFileViewPresenter.GetValueFromResourceFile("GRIDVIEWFILTERS_DESCRPTION_EDB");
                                break;
                            case "PST":

                                objDataRow.Cells[1].ValueType = typeof(string);
                                objDataRow.Cells[1].Value = objAddFileViewPresenter.GetValueFromResourceFile("GRIDVIEWFILTERS_PST");
                                objDataRow.Cells[2].ValueType = typeof(string);
                                objDataRow.Cells[2].Value = objAddFileViewPresenter.GetValueFromResourceFile("GRIDVIEWFILTERS_DESCRPTION_PST");
                                break;
                            case "OST":

                                objDataRow.Cells[1].ValueType = typeof(string);
                                objDataRow.Cells[1].Value = objAddFileViewPresenter.GetValueFromResourceFile("GRIDVIEWFILTERS_OST");
                                objDataRow.Cells[2].ValueType = typeof(string);
                                objDataRow.Cells[2].Value = objAddFileViewPresenter.GetValueFromResourceFile("GRIDVIEWFILTERS_DESCRPTION_OST");
                                break;
                            case "MBOX":

                                objDataRow.Cells[1].ValueType = typeof(string);
                                objDataRow.Cells[1].Value = objAddFileViewPresenter.GetValueFromResourceFile("GRIDVIEWFILTERS_MBOX");
                                objDataRow.Cells[2].ValueType = typeof(string);
                                objDataRow.Cells[2].Value = objAddFileViewPresenter.GetValueFromResourceFile("GRIDVIEWFILTERS_DESCRPTION_MBOX");
                                break;
                        }
                        sysDataGridViewFilters.Rows.Add(objDataRow);
                    }
                    catch (Exception objInexception)
                    {
                        Common.LogFile.Error("Inner exception while adding filters to grid..!!!");
                        LogError(objInexception);
                    }
                }
                sysDataGridViewFilters.Refresh();
            }
            catch (Exception objException)
            {
                LogError(objException);
            }
        }

        /// <summary>
        /// Copies each row's check state into the presenter's scan filter. The match is on the
        /// displayed name in cell 1, so a flag is set only when that text is exactly "EDB", "OST"
        /// or "PST". Rows with other names, including ALL and MBOX, set nothing. The cast fails if
        /// a check cell holds null.
        /// </summary>
        private void AssignFilters(ref bool blnChecked, ref string strFilterName)
        {
            for (int iIndex = 0; iIndex < sysDataGridViewFilters.Rows.Count; iIndex++)
            {
                blnChecked = (bool)sysDataGridViewFilters.Rows[iIndex].Cells[0].Value;
                strFilterName = (string)sysDataGridViewFilters.Rows[iIndex].Cells[1].Value;
                switch (strFilterName)
                {
                    case "EDB":
                        objAddFileViewPresenter.objScanFilter.EDB = blnChecked;
                        break;
                    case "OST":
                        objAddFileViewPresenter.objScanFilter.OST = blnChecked;
                        break;
                    case "PST":
                        objAddFileViewPresenter.objScanFilter.PST = blnChecked;
                        break;
                }
            }
        }

        /// <summary>
        /// File and Folder sit in different panels, so Windows Forms does not group them. Each
        /// handler clears the other by hand to keep them exclusive.
        /// </summary>
        private void sysRadioButtonFile_CheckedChanged(object sender, EventArgs e)
        {
            if (sysRadioButtonFile.Checked == true)
            {
                sysLabelSelectionModeInfo.Text = objAddFileViewPresenter.GetValueFromResourceFile("ADDFILEVIEW_LABEL_FILE_SELECT_INFO");
                sysRadioButtonFolder.Checked = false;
            }
        }

        private void sysRadioButtonFolder_CheckedChanged(object sender, EventArgs e)
        {
            if (sysRadioButtonFolder.Checked == true)
            {
                sysLabelSelectionModeInfo.Text = objAddFileViewPresenter.GetValueFromResourceFile("ADDFILEVIEW_LABEL_FOLDER_SELECT_INFO");
                sysRadioButtonFile.Checked = false;
            }
        }

        /// <summary>
        /// The grid is read-only, so check boxes do not toggle on their own; a click in column 0
        /// flips the value here. Clicks in other columns only select the row.
        /// </summary>
        private void sysDataGridViewFilters_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            try
            {
                bool blnCheck = (bool)sysDataGridViewFilters.Rows[e.RowIndex].Cells[0].Value;
                if (e.ColumnIndex == 0)
                {
                    sysDataGridViewFilters.Rows[e.RowIndex].Cells[0].Value = !(blnCheck);
                }
            }
            catch (Exception objException)
            {
                LogError(objException);
            }
        }

        private void sysButtonBrowse_Click(object sender, EventArgs e)
        {
            OpenFileDialog objDialog = null;
            FolderBrowserDialog objFolderDialog = null;
            try
            {

                if (sysRadioButtonFile.Checked == true)
                {
                    objDialog = new OpenFileDialog();
                    // The filter string has the form "<ReaderName> Files(*<ext>)|*<ext>", so the
                    // dialog shows only files with the configured scan extension.
                    objDialog.Filter = Common.AppSettings.ReaderName + " Files(*" + Common.AppSettings.ScanFileExt + ")|*" + Common.AppSettings.ScanFileExt;
                    // The selection list is cleared before the dialog opens, so it stays empty
                    // even if the user cancels.
                    SelectedFilesPath.Clear();
                    if (objDialog.ShowDialog() == DialogResult.OK)
                    {
                        sysTextBoxPath.Text = objDialog.FileName;
                    }
                }
                else if (sysRadioButtonFolder.Checked == true)
                {
                    objFolderDialog = new FolderBrowserDialog();
                    // Only existing folders can be chosen; the user cannot create one here.
                    objFolderDialog.ShowNewFolderButton = false;
                    if (objFolderDialog.ShowDialog() == DialogResult.OK)
                    {
                        sysTextBoxPath.Text = objFolderDialog.SelectedPath;
                    }
                }
            }
            catch (Exception objException)
            {
                LogError(objException);
            }
        }

        /// <summary>
        /// All checks every filter and locks the grid so the set cannot be changed.
        /// </summary>
        private void sysRadioButtonAll_CheckedChanged(object sender, EventArgs e)
        {
            if (sysRadioButtonAll.Checked == true)
            {
                for (int iIndex = 0; iIndex < sysDataGridViewFilters.Rows.Count; iIndex++)
                {
                    sysDataGridViewFilters.Rows[iIndex].Cells[0].Value = true;
                }
                sysDataGridViewFilters.Enabled = false;
            }
        }

        /// <summary>
        /// Selected clears every filter and unlocks the grid, so the user starts from none and adds
        /// the types wanted.
        /// </summary>
        private void sysRadioButtonSelected_CheckedChanged(object sender, EventArgs e)
        {
            if (sysRadioButtonSelected.Checked == true)
            {
                for (int iIndex = 0; iIndex < sysDataGridViewFilters.Rows.Count; iIndex++)
                {
                    sysDataGridViewFilters.Rows[iIndex].Cells[0].Value = false;
                }
                sysDataGridViewFilters.Enabled = true;
            }
        }

        private void sysButtonOK_Click(object sender, EventArgs e)
        {
            bool blnChecked = false;
            string strFilterName = null;
            try
            {
                // Nothing is stored and the dialog stays open unless the presenter accepts the
                // input.
                if (objAddFileViewPresenter.Validate() == true)
                {
                    // ALL is set from the radio button, apart from the per-row flags. The rows are
                    // all checked in that mode anyway.
                    objAddFileViewPresenter.objScanFilter.ALL = sysRadioButtonAll.Checked;
                    AssignFilters(ref blnChecked, ref strFilterName);
                    // The modal dialog ends but is not disposed, so this instance and its path
                    // lists stay alive for the caller.
                    DialogResult = DialogResult.OK;
                }
            }
            catch (Exception objException)
            {
                LogError(objException);
            }
        }

        /// <summary>
        /// Cancel empties the selection before closing, so the caller sees no files chosen.
        /// </summary>
        private void sysButtonCancel_Click(object sender, EventArgs e)
        {
            SelectedFilesPath.Clear();
            Close();
        }

        /// <summary>
        /// Drops each failed path from both lists. A null list does nothing. Remove takes only the
        /// first match, so a duplicated path keeps its other copies. Errors are swallowed so one
        /// bad entry does not stop the rest.
        /// </summary>
        internal void RemoveFailedFiles(List<string> p_strList)
        {
            try
            {
                if (p_strList != null)
                {
                    foreach (string strPath in p_strList)
                    {
                        try
                        {
                            if (SelectedFilesPath.Contains(strPath)) SelectedFilesPath.Remove(strPath);
                            if (ScannedFilesPath.Contains(strPath)) ScannedFilesPath.Remove(strPath);
                        }
                        catch { }
                    }
                }
            }
            catch { }
        }
    }
}
