using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace TORTEZA.FileSystemUIComponent
{
    public partial class AddFileViewWithoutBrowseOption : Form
    {
        #region METHOD: Constructor for AddFileViewWithoutBrowseOption Form
        /****************************************************************************************
        * NAME: AddFileViewWithoutBrowseOption
        * DESCRIPTION: This constructor will initialize the AddFileViewWithoutBrowseOption window.
        *****************************************************************************************/
        public AddFileViewWithoutBrowseOption()
        {
            InitializeComponent();
        }

        #endregion
        #region FUNCTION: LabelTitle
        /****************************************************************************************
        * NAME: LabelTitle
        * DESCRIPTION: This property will be used for setting Labe Title
        * INPUT: NONE
        * OUTPUT: NONE
        *****************************************************************************************/
        internal String LabelTitle
        {
            set
            {
                sysLabelTitle.Text = value;
            }
        }
        #endregion

        #region FUNCTION: ButtonOK
        /****************************************************************************************
        * NAME: ButtonOK
        * DESCRIPTION: This property will be used for setting ButtonOK text
        * INPUT: NONE
        * OUTPUT: NONE
        *****************************************************************************************/
        internal String ButtonOK
        {
            set
            {
                sysButtonOK.Text = value;
            }
        }
        #endregion

        #region FUNCTION: GroupBoxFilters
        /****************************************************************************************
        * NAME: GroupBoxFilters
        * DESCRIPTION: This property will be used for setting GroupBoxFilters text
        * INPUT: NONE
        * OUTPUT: NONE
        *****************************************************************************************/
        internal String GroupBoxFilters
        {
            set
            {
                sysGroupBoxFilters.Text = value;
            }
        }
        #endregion

        #region FUNCTION: LogError

        /***************************************************************
        '** NAME: LogError
        '** DESCRIPTION: This function will be called to log error
        '** INPUT: None
        '** OUTPUT: None
        '***************************************************************/
        private void LogError(Exception p_objExc)
        {
            if (p_objExc != null)
            {
                Common.LogFile.Error(p_objExc.Message);
                Common.LogFile.Error(p_objExc.StackTrace);
            }
        }

        #endregion

        #region FUNCTION: sysButtonOK_Click
        /****************************************************************************************
        * NAME: sysButtonOK_Click
        * DESCRIPTION: This event will be called on Click of OK button.
        * INPUT: sender,e
        * OUTPUT: NONE
        *****************************************************************************************/
        private void sysButtonOK_Click(object sender, EventArgs e)
        {
            bool blnStatus = false;
            string strFilter = null;

            try
            {
                // Validate runs validation on the focused control first. If it fails, no filter is
                // stored and the form stays visible.
                if (this.Validate())
                {
                    for (int iCount = 0; iCount < sysDataGridViewFilters.Rows.Count; iCount++)
                    {
                        // This cast expects a bool in column 0. AddFiltersToDataGrid always sets
                        // true there, so a null value would throw and be logged, leaving the
                        // remaining rows unread.
                        blnStatus = (bool)sysDataGridViewFilters.Rows[iCount].Cells[0].Value;
                        strFilter = (string)sysDataGridViewFilters.Rows[iCount].Cells[1].Value;
                        // Column 1 holds the text read from the resource file. Only rows whose
                        // text is exactly "ALL", "EDB", "OST", "PST" or "MBOX" update
                        // objScanFilter; any other text is ignored.
                        switch (strFilter)
                        {
                            case "ALL": objAddFVWithoutBrowsePresenter.objScanFilter.ALL = blnStatus;
                                break;
                            case "EDB": objAddFVWithoutBrowsePresenter.objScanFilter.EDB = blnStatus;
                                break;
                            case "OST": objAddFVWithoutBrowsePresenter.objScanFilter.OST = blnStatus;
                                break;
                            case "PST": objAddFVWithoutBrowsePresenter.objScanFilter.PST = blnStatus;
                                break;
                            case "MBOX": objAddFVWithoutBrowsePresenter.objScanFilter.MBOX = blnStatus;
                                break;
                        }
                    }
                    // The form is hidden rather than closed, so the instance and its grid keep
                    // their state for the next show.
                    this.Visible = false;
                }
            }
            catch (Exception exc)
            {
                LogError(exc);
            }
        }
        #endregion

        #region FUNCTION: AddFileViewWithoutBrowseOption_Load
        /****************************************************************************************
        * NAME: AddFileViewWithoutBrowseOption_Load
        * DESCRIPTION: This event will be called while loading the form.
        * INPUT: sender,e
        * OUTPUT: NONE
        *****************************************************************************************/
        private void AddFileViewWithoutBrowseOption_Load(object sender, EventArgs e)
        {
            List<String> objFilterList = null;
            try
            {
                // The presenter, the grid columns and the rows are set up only once per form
                // instance. If a presenter is already set, only the check boxes are reset.
                if (objAddFVWithoutBrowsePresenter == null)
                {
                    objAddFVWithoutBrowsePresenter = AddFileViewWithoutBrowseOptionPresenter.GetPresenterInstance();
                    objAddFVWithoutBrowsePresenter.objAddFileWithoutBrowse = this;
                    // The presenter needs this form and its labels before GetFiltersList and
                    // AddFiltersToDataGrid run, because the grid text comes from the resource
                    // file.
                    objAddFVWithoutBrowsePresenter.ReadFormLabelsFromResourceFile(this.GetType().Namespace + ".FileSystemUIComponent", typeof(FileSystemUIComponent).Assembly);

                    objFilterList = objAddFVWithoutBrowsePresenter.GetFiltersList();
                    AddFiltersToDataGrid(objFilterList);
                    // These sizes use integer division on the virtual screen, which spans all
                    // monitors. For a 1280-pixel width: Width = 320 + 160 = 480, Height = 240 + 30
                    // = 270, Left = 320 + 20 = 340. With a height of 1024, Top = 256 + 10 = 266.
                    if (System.Windows.Forms.SystemInformation.VirtualScreen.Width >= 1280)
                    {
                        this.Width = (System.Windows.Forms.SystemInformation.VirtualScreen.Width / 2) / 2 + ((System.Windows.Forms.SystemInformation.VirtualScreen.Width / 2) / 2) / 2;
                        this.Height = this.Width / 2 + ((this.Width / 2) / 2) / 2 / 2;
                        this.Left = (System.Windows.Forms.SystemInformation.VirtualScreen.Width / 2) / 2 + ((((System.Windows.Forms.SystemInformation.VirtualScreen.Width / 2) / 2) / 2) / 2) / 2;
                        this.Top = (System.Windows.Forms.SystemInformation.VirtualScreen.Height / 2) / 2 + ((((System.Windows.Forms.SystemInformation.VirtualScreen.Width / 2) / 2) / 2) / 2) / 2 / 2;

                    }
                    else
                    {
                        // Below 1280 pixels, the designer size of 556 x 261 is kept and the form
                        // is centred instead.
                        StartPosition = FormStartPosition.CenterScreen;
                    }
                }
                else
                {
                    InitializeView();
                }
            }
            catch (Exception exc)
            {
                LogError(exc);
            }
        }
        #endregion

        #region FUNCTION: AddFiltersToDataGrid
        /***********************************************************************************************
        * FUNCTION: AddFiltersToDataGrid
        * DESCRIPTION: This function adds the filters to dataGrid
        * INPUT: p_objList
        * OUTPUT: NONE
        *************************************************************************************************/
        private void AddFiltersToDataGrid(List<String> p_objList)
        {
            DataGridViewCheckBoxColumn objDataGridColumnCheckBox = null;
            DataGridViewTextBoxColumn objDataGridColumn = null;
            DataGridViewRow objGridRow = null;

            try
            {

                // Columns are added on every call. This method must run only once per grid, or the
                // columns will repeat.
                objDataGridColumnCheckBox = new DataGridViewCheckBoxColumn();
                objDataGridColumnCheckBox.Name = objAddFVWithoutBrowsePresenter.GetValueFromResourceFile("GRIDVIEWFILTERS_COL_FILTER");
                objDataGridColumnCheckBox.ValueType = typeof(bool);
                // The check box column has a fixed width of 20 and no auto-size, so the Fill mode
                // set in the designer spreads the spare width over the other columns.
                objDataGridColumnCheckBox.Width = 20;
                objDataGridColumnCheckBox.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
                sysDataGridViewFilters.Columns.Add(objDataGridColumnCheckBox);

                objDataGridColumn = new DataGridViewTextBoxColumn();
                objDataGridColumn.Name = objAddFVWithoutBrowsePresenter.GetValueFromResourceFile("GRIDVIEWFILTERS_COL_FILTERNAME");
                objDataGridColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
                sysDataGridViewFilters.Columns.Add(objDataGridColumn);

                objDataGridColumn = new DataGridViewTextBoxColumn();
                objDataGridColumn.Name = objAddFVWithoutBrowsePresenter.GetValueFromResourceFile("GRIDVIEWFILTERS_COL_FILTERDESC");
                sysDataGridViewFilters.Columns.Add(objDataGridColumn);

                foreach (String strFilter in p_objList)
                {
                    // Each row has its own try block, so one failing filter is logged and the rest
                    // are still added.
                    try
                    {
                        objGridRow = new DataGridViewRow();
                        objGridRow.CreateCells(sysDataGridViewFilters);
                        // Every filter starts checked. sysButtonOK_Click relies on this cell
                        // always holding a bool.
                        objGridRow.Cells[0].Value = true;

                        // A filter name not listed here still gets a row, with a checked box and
                        // empty text cells, which sysButtonOK_Click then ignores.
                        switch (strFilter)
                        {
                            case "ALL":
                                objGridRow.Cells[1].ValueType = typeof(string);
                                objGridRow.Cells[1].Value = objAddFVWithoutBrowsePresenter.GetValueFromResourceFile("GRIDVIEWFILTERS_ALL");
                                objGridRow.Cells[2].ValueType = typeof(string);
                                objGridRow.Cells[2].Value = objAddFVWithoutBrowsePresenter.GetValueFromResourceFile("GRIDVIEWFILTERS_DESCRPTION_ALL");
                                break;
                            case "EDB":
                                objGridRow.Cells[1].ValueType = typeof(string);
                                objGridRow.Cells[1].Value = objAddFVWithoutBrowsePresenter.GetValueFromResourceFile("GRIDVIEWFILTERS_EDB");
                                objGridRow.Cells[2].ValueType = typeof(string);
                                objGridRow.Cells[2].Value = objAddFVWithoutBrowsePresenter.GetValueFromResourceFile("GRIDVIEWFILTERS_DESCRPTION_EDB");
                                break;
                            case "PST":
                                objGridRow.Cells[1].ValueType = typeof(string);
                                objGridRow.Cells[1].Value = objAddFVWithoutBrowsePresenter.GetValueFromResourceFile("GRIDVIEWFILTERS_PST");
                                objGridRow.Cells[2].ValueType = typeof(string);
                                objGridRow.Cells[2].Value = objAddFVWithoutBrowsePresenter.GetValueFromResourceFile("GRIDVIEWFILTERS_DESCRPTION_PST");
                                break;
                            case "OST":
                                objGridRow.Cells[1].ValueType = typeof(string);
                                objGridRow.Cells[1].Value = objAddFVWithoutBrowsePresenter.GetValueFromResourceFile("GRIDVIEWFILTERS_OST");
                                objGridRow.Cells[2].ValueType = typeof(string);
                                objGridRow.Cells[2].Value = objAddFVWithoutBrowsePresenter.GetValueFromResourceFile("GRIDVIEWFILTERS_DESCRPTION_OST");
                                break;
                            case "MBOX":
                                objGridRow.Cells[1].ValueType = typeof(string);
                                objGridRow.Cells[1].Value = objAddFVWithoutBrowsePresenter.GetValueFromResourceFile("GRIDVIEWFILTERS_MBOX");
                                objGridRow.Cells[2].ValueType = typeof(string);
                                objGridRow.Cells[2].Value = objAddFVWithoutBrowsePresenter.GetValueFromResourceFile("GRIDVIEWFILTERS_DESCRPTION_MBOX");
                                break;
                        }
                        sysDataGridViewFilters.Rows.Add(objGridRow);
                    }
                    catch (Exception exc)
                    {
                        Common.LogFile.Error("Inner exception while adding filters to grid..!!!");
                        LogError(exc);
                    }
                }
                sysDataGridViewFilters.Refresh();
            }
            catch (Exception exc)
            {
                LogError(exc);
            }

        }
        #endregion
        #region FUNCTION: InitializeView
        /****************************************************************************************
        * NAME: InitializeView
        * DESCRIPTION: This function sets the check boxes to checked mode
        * INPUT: NONE
        * OUTPUT: NONE
        *****************************************************************************************/
        private void InitializeView()
        {
            try
            {
                for (int iCount = 0; iCount < sysDataGridViewFilters.Rows.Count; iCount++)
                {
                    // Every box is re-checked and the selection is cleared each time, which
                    // matches the defaults set in AddFiltersToDataGrid.
                    sysDataGridViewFilters.Rows[iCount].Cells[0].Value = true;
                    sysDataGridViewFilters.Rows[iCount].Selected = false;
                }
                // On an empty grid, Rows[0] throws; the exception is caught and logged below.
                sysDataGridViewFilters.Rows[0].Selected = true;
            }
            catch (Exception exc)
            {
                LogError(exc);
            }
        }
        #endregion

    }
}
