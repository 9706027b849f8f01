#region Refernces

using System;
using System.Collections;
using System.Data;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Text;
using System.Windows.Forms;
using TORTEZA.FileSystemItems;
using log4net;
using SysFramework.Tools;
using SysFramework.Tools.SysButton;
using SysFramework.Tools.SysDataGridView;
using SysFramework.Tools.SysPanel;
using SysFramework.Tools.SysTableLayout;
using SYSLocalLibrary;

#endregion
namespace TORTEZA.FileSystemUIComponent
{
    /// <summary>
    /// SearchUsrCntrl is a Search results UserControl used to view the search result.
    /// </summary>
    public partial class SearchUsrCntrl : UserControl
    {
        #region Variable declaration
        internal System.Data.DataTable m_dtTblSearch;
        private Helper m_objHelper = null;
        private CheckBox m_objChkBox;
        /// <summary>
        /// This counts unchecked rows, so the header box shows checked only when the count is zero.
        /// </summary>
        private int m_iUncheckCount;
        /// <summary>
        /// This is false while the textbox still shows the placeholder text.
        /// </summary>
        private bool m_bDefaultTextChanged;
        /// <summary>
        /// This holds the number of results of the last search. It is reset to zero at each search
        /// start and read after ProcessSearch.
        /// </summary>
        internal int m_intSearchResults = 0;
        private FileSystemUIComponentPresenter m_objFSUIComponentPresenter;
        private MailFileDataView m_objFileDataView = null;
        internal System.Data.DataTable m_filesData;
        /// <summary>
        /// This holds the reader ID of the last row previewed. The mail view receives it too.
        /// </summary>
        internal string m_strReaderID;
        #endregion
        #region Events

        /// <summary>
        /// Delegate event handler for the extract file functionality within the SearchUsc control.
        /// </summary>
        /// <param name="p_objExtractParams">ID of the file to be extracted</param>
        /// <param name="p_ExtractedFilePath">Extracted file path location from the cache</param>
        internal delegate void extractFileHandler(Common.ExtractFileParams p_objExtractParams, out string p_ExtractedFilePath);

        /// <summary>
        /// Public event reference
        /// </summary>
        internal event extractFileHandler eExtractFile;
        #endregion
        #region Constructors
        /// <summary>
        /// This constructor is invoked when the SearchUsrCntrl is initialized. Initializes the defalut components for the datagrid, textbox
        /// checkbox controls and invokes the methods for registering events
        /// </summary>
        public SearchUsrCntrl()
        {
            InitializeComponent();

            m_objHelper = new Helper();
            
            m_objHelper.eExtractFile += new Helper.extractFileHandler(m_objHelper_eExtractFile);

            //Populate the ComboBox
            comboBxFilterType.Items.Add("None");
            comboBxFilterType.Items.Add("Created");
            comboBxFilterType.Items.Add("Modified");
            comboBxFilterType.Items.Add("Last Access");

            comboBxFilterType.SelectedIndex = 0;

            #region PST

            dataGridView.m_dtCacheSource = new DataTable();

            // The files table is built and the columns are added before the table is set as the
            // virtual source, so the grid binds to a complete schema.
            m_objHelper.initFilesTable(ref m_filesData);
            m_objHelper.AddColsToDataGrid(ref dataGridView);

            dataGridView.SetVirtualDataSource(m_filesData);
            dataGridView.UpdateSysGridView();

            // The "Deleted" column is named here, overriding the designer's empty name, so the
            // grid can mark deleted files.
            dataGridView.IsMainTainUnReadProperty = false;
            dataGridView.IsMainTainDeletedProperty = true;
            dataGridView.DeletedDTColumnName = "Deleted";           
            #endregion


            //read the labels of the respective controls fromthe resource file
            ReadControlLabelsFromResourceFile();

            //Instantiating the checkbox again assigning a different set of properties and checking its truthness
            //This is to represent the checkbox with different properties than generated thru' generic creation
            m_objChkBox = new CheckBox();
            // The box starts checked and is set before the handler is attached, so this does not
            // run SetCheckedStatus.
            m_objChkBox.Checked = true;

            //Register the checkbox event
            registerChkBxEvent();

            //Refresh the datagrid with the default properties
            m_objHelper.DataBindingComplete(ref dataGridView);

            // This is the placeholder that m_bDefaultTextChanged tracks. Its italic font comes
            // from the designer.
            txtBxSearch.Text = "Search Text";
            //intialize the presenter to enable the calls to the respective methods in the presenter class
            m_objFSUIComponentPresenter = FileSystemUIComponentPresenter.GetPresenterInstance();

            //instantiate a mail file data view class object and display the object in the document panel

            m_objFileDataView = new MailFileDataView();
            // The mail view shares Panel2 with the web browser. Only one of them is made visible
            // at a time.
            nonFlickerSplitContainer.Panel2.Controls.Add(m_objFileDataView);

            // The stretched background is how ShowImage fills the panel when neither viewer is
            // visible.
            nonFlickerSplitContainer.Panel2.BackgroundImageLayout = ImageLayout.Stretch;
            m_objFileDataView.Dock = DockStyle.Fill;
            m_objFileDataView.Visible = false;
            //disable all the user controls firset
            DisableUserControls();

            // The date filter group is inset 5 pixels inside the search input panel.
            groupBoxDateFilter.SetBounds(panelSearchInput.Left + 5, panelSearchInput.Top + 5, panelSearchInput.Width - 5, panelSearchInput.Height - 5);
            //have this line so that all the user controls are visible when the control loads
            Application.DoEvents();
        }
        #endregion

        #region Methods
        /// <summary>
        /// Log error messages
        /// </summary>
        /// <param name="p_objExc">exception to be handled in this wrapper</param>
        private void LogError(Exception p_objExc)
        {
            // A null exception is ignored instead of throwing inside the error path.
            if (p_objExc != null)
            {
                Common.LogFile.Error(p_objExc.Message);
                Common.LogFile.Error(p_objExc.StackTrace);
            }
        }
        /// <summary>
        /// This method is invoked within the constructor, so reads the label for the controls from 
        /// resource file based on the language setting in the config(app.settings)
        /// </summary>
        private void ReadControlLabelsFromResourceFile()
        {
            try
            {
                // Labels come from the FileSystemUIComponent resources for the configured
                // language. If a lookup fails, the remaining labels keep their designer text.
                ClassResourceManager objRm = new ClassResourceManager(typeof(SearchUsrCntrl).Namespace + ".FileSystemUIComponent", typeof(FileSystemUIComponent).Assembly);

                groupBoxDateFilter.Text = objRm.GetString("SEARCHUSRCNTRL_FILTEROPTIONS_TITLE", Common.AppSettings.AppLanguage);
                lblDate.Text = objRm.GetString("SEARCHUSRCNTRL_FILTEROPTIONS_LABEL_ON", Common.AppSettings.AppLanguage);
                lblFrom.Text = objRm.GetString("SEARCHUSRCNTRL_FILTEROPTIONS_LABEL_FROM", Common.AppSettings.AppLanguage);
                lblTo.Text = objRm.GetString("SEARCHUSRCNTRL_FILTEROPTIONS_LABEL_TO", Common.AppSettings.AppLanguage);

            }
            catch (Exception exc)
            {
                LogError(exc);
            }
        }
        private void m_objHelper_eExtractFile(Common.ExtractFileParams p_objExtractParams, out string p_ExtractedFilePath)
        {
            // The out parameter must be assigned on every path, including when no handler is
            // attached or an exception is caught.
            p_ExtractedFilePath = string.Empty;
            try
            {
                // Files that are not mail go to the outside handler, which fills in the extracted
                // path. Mail is shown in the mail view instead, and the path stays empty.
                if (eExtractFile != null && !m_objFSUIComponentPresenter.IsEMailFile(p_objExtractParams.strFileName))
                {
                    eExtractFile(p_objExtractParams, out p_ExtractedFilePath);
                }
                else if (m_objFSUIComponentPresenter.IsEMailFile(p_objExtractParams.strFileName))
                {
                    m_objFSUIComponentPresenter.SetMailDataView(ref m_objFileDataView, p_objExtractParams.objFileID, p_objExtractParams.strReaderID);
                    webBrowser.Visible = false;
                    m_objFileDataView.Visible = true;
                }
            }
            catch (Exception ex)
            {
                LogError(ex);
            }
        }


        /// <summary>
        /// This method registers the event to the CheckBox control
        /// </summary>
        private void registerChkBxEvent()
        {

            m_objChkBox.CheckedChanged += new EventHandler(m_objChkBox_CheckedChanged);
        }

        /// <summary>
        /// This method unregisters the event from the CheckBox control
        /// </summary>
        private void UnregisterChkBxEvent()
        {
            m_objChkBox.CheckedChanged -= new EventHandler(m_objChkBox_CheckedChanged);
        }

        /// <summary>
        /// This is the CheckedChanged handler of the global checkbox, it applies the checked status to all the rows
        /// </summary>
        /// <param name="sender">0</param>
        /// <param name="e">1</param>
        private void m_objChkBox_CheckedChanged(object sender, EventArgs e)
        {
            try
            {
                SetCheckedStatus(m_objChkBox.Checked);
            }
            catch (Exception exc)
            {
                LogError(exc);
            }
        }

        /// <summary>
        /// This method sets the checked status to the checkboxes in the DataGridView
        /// </summary>
        /// <param name="p_bStatus">true/false</param>
        internal void SetCheckedStatus(bool p_bStatus)
        {
            try
            {
                // " " is the checkbox column. Rows are only marked when that column exists.
                for (int iCounter = 0; iCounter < dataGridView.m_dtCacheSource.Rows.Count; iCounter++)
                {
                    if (dataGridView.m_dtCacheSource.Columns.Contains(" "))
                    {
                        dataGridView.m_dtCacheSource.Rows[iCounter][" "] = p_bStatus;
                    }
                }
                // The header checkbox follows the rows only when there are rows. Setting it to a
                // value it already has raises no CheckedChanged, so this does not loop.
                if (dataGridView.m_dtCacheSource.Rows.Count > 0)
                {
                    m_objChkBox.Checked = p_bStatus;
                }


                dataGridView.Update();
                dataGridView.Refresh();
            }
            catch (Exception e)
            {
                LogError(e);
            }
        }

        /// <summary>
        /// This method disables all the user controls within the search user control
        /// </summary>
        internal void DisableUserControls()
        {
            groupBoxDateFilter.Enabled = false;
            txtBxSearch.Enabled = false;
            btnSearch.Enabled = false;
        }

        /// <summary>
        /// This method enables all the user controls within the search user control
        /// </summary>
        internal void EnabledUserControls()
        {
            groupBoxDateFilter.Enabled = true;
            txtBxSearch.Enabled = true;
            btnSearch.Enabled = true;
        }

        /// <summary>
        /// This the click event handler for the search button and invokes the presenter to populate the 
        /// datagrid with the search result items.
        /// </summary>
        /// <param name="sender">0</param>
        /// <param name="e">1</param>
        private void btnSearch_Click(object sender, EventArgs e)
        {
            try
            {
                // This is reset before each search and read after ProcessSearch. Zero there shows
                // the empty-result alert instead of refreshing the grid.
                m_intSearchResults = 0;

                Common.SearchParams objParams = null;
                string filterType = null;

                // Until the user clicks the box, it still holds the "Search Text" placeholder. It
                // is cleared here so the placeholder is never searched for.
                if (!m_bDefaultTextChanged)
                {
                    txtBxSearch.Text = string.Empty;
                    m_bDefaultTextChanged = true;
                }

                string textToSearch = txtBxSearch.Text;

                //clear the mail html viewcontrol
                webBrowser.DocumentText = "" +
                                        "<html>" +
                                        "<body>" +
                                        "</body>" +
                                        "</html>";
                // This lets the emptied browser repaint before the search, which may take some
                // time.
                Application.DoEvents();

                // Characters that are invalid in paths are stripped, so the text checked for
                // emptiness below is the cleaned text.
                textToSearch = m_objHelper.removeInvalidPathChars(textToSearch);
               
                //clear the previous search results
                ClearGrid();

                InitializeViewControl();

                //check if any folder is selected in the explorer. if not display a message box asking user to select 
                //any one folder and then search
                if (!m_objFSUIComponentPresenter.CheckIfAnyFolderSelected())
                {
                    SysUtil.ShowAlert(Common.AppSettings.Company + " " + Common.AppSettings.Product, Common.Message.FOLDERS_NOT_SELECTED, Choice.OK, IconType.Warning);

                    return;
                }

                //check if the search options are specified. i.e. search string is non-empty or filter type is not equal to None
                if (string.IsNullOrEmpty(textToSearch) && comboBxFilterType.Text.ToLower().Equals("none"))
                {
                    SysUtil.ShowAlert(Common.AppSettings.Company + " " + Common.AppSettings.Product, Common.Message.SEARCH_CRIETERIA_EMPTY, Choice.OK, IconType.Warning);
                    return;
                }

                // All three dates go through the same rounding, so the day counts below compare
                // calendar days, not times of day.
                DateTime dtFrom = RoundDate(dateTimePickerFrom.Value);
                DateTime dtTo = RoundDate(dateTimePickerTo.Value);
                DateTime dtCurrDate = RoundDate(DateTime.Now);

                TimeSpan spanDTFrom = new TimeSpan(dtFrom.Ticks);
                TimeSpan spanDTCurrDate = new TimeSpan(dtCurrDate.Ticks);
                TimeSpan spanDTTo = new TimeSpan(dtTo.Ticks);

                int iFromAndCurrDateDiff = spanDTFrom.Days - spanDTCurrDate.Days;
                int iToAndCurrDateDiff = spanDTTo.Days - spanDTCurrDate.Days;
                int iFromDateAndToDateDiff = spanDTFrom.Days - spanDTTo.Days;

                // All three gaps are in whole days, since TimeSpan.Days on a date's ticks counts
                // days from year 1. The search runs only if From is not after today, To is not
                // after today, and From is not after To. For example, with today 10 May, From 1
                // May and To 10 May give -9, 0 and -9 and pass; To 11 May gives 1 and shows the
                // date alert.
                if (iFromAndCurrDateDiff <= 0 && iToAndCurrDateDiff < 1 && iFromDateAndToDateDiff <= 0)
                {
                    objParams = new Common.SearchParams();
                    // The spaces are removed so the "Last Access" item matches the "LastAccess"
                    // case. A text matching no case leaves FilterType at the value SearchParams
                    // starts with.
                    filterType = comboBxFilterType.Text.Replace(" ", "");

                    switch (filterType)
                    {
                        case "None":
                            objParams.FilterType = SearchFilterType.None;
                            break;
                        case "Created":
                            objParams.FilterType = SearchFilterType.Created;
                            break;
                        case "Modified":
                            objParams.FilterType = SearchFilterType.Modified;
                            break;
                        case "LastAccess":
                            objParams.FilterType = SearchFilterType.LastAccess;
                            break;
                    }

                    objParams.From = dtFrom;
                    objParams.TextToSearch = textToSearch;
                    // The upper bound is midnight after the chosen To day, so a range ending there
                    // takes in all of the To day. For example, To 10 May is sent as 11 May 00:00.
                    objParams.To = dtTo.AddDays(1);

                    m_objFSUIComponentPresenter.ProcessSearch(objParams);

                    if (m_intSearchResults > 0)
                    {
                        UpdateDataGrid();
                    }
                    else
                    {
                        SysUtil.ShowAlert(Common.AppSettings.Company + " " + Common.AppSettings.Product, Common.Message.SEARCH_RESULT_EMPTY, Choice.OK, IconType.Warning);
                        return;
                    }
                }
                else
                {
                    SysUtil.ShowAlert(Common.AppSettings.Company + " " + Common.AppSettings.Product, Common.Message.SEARCHUSRCNTRL_PROPER_DATE, Choice.OK, IconType.Warning);
                    return;
                }
            }
            catch (Exception exc)
            {
                LogError(exc);
            }
        }


        /// <summary>
        /// this method removed the time portion from the date time objects and return the date only
        /// </summary>
        /// <param name="p_dtToRound">date time to round</param>
        /// <returns>the date without the hours, minutes and seconds</returns>
        private DateTime RoundDate(DateTime p_dtToRound)
        {
            try
            {
                // Only hours, minutes and seconds are taken off, so 10 May 14:35:20 becomes 10 May
                // at midnight, plus any part of a second the value held.
                TimeSpan span = new TimeSpan(p_dtToRound.Hour, p_dtToRound.Minute, p_dtToRound.Second);

                p_dtToRound = p_dtToRound.Subtract(span);

            }
            catch (Exception)
            {
            }
            return p_dtToRound;
        }

        /// <summary>
        /// This method is used to set the visible properties of the FileDataView user control
        /// </summary>
        private void InitializeViewControl()
        {
            m_objFileDataView.Visible = false;
            webBrowser.Visible = true;
        }

        /// <summary>
        /// Fire refresh command on the grid
        /// </summary>
        internal void UpdateDataGrid()
        {
            try
            {
                //clear the check box check statuses

                m_iUncheckCount = 0;
                // The count and header state are reset for the new result set, which is fully
                // checked.
                m_objChkBox.Checked = true;

                //bind the search results with the datagrid
                m_objHelper.DataBindingComplete(ref dataGridView);

                dataGridView.UpdateSysGridView();

            }
            catch (Exception exc)
            {
                LogError(exc);
            }
        }

        /// <summary>
        /// This event called whenever the data grid completes its binding with the data source
        /// </summary>
        /// <param name="sender">0</param>
        /// <param name="e">1</param>
        private void dataGridView_DataBindingComplete(object sender, DataGridViewBindingCompleteEventArgs e)
        {
            try
            {
                // After any rebind the header box shows checked.
                m_objChkBox.Checked = true;
                m_objHelper.DataBindingComplete(ref dataGridView);
            }
            catch (Exception exc)
            {
                LogError(exc);
            }
        }

        /// <summary>
        /// This method fetches the ids' of the selected files and folders in the datagridview control
        /// </summary>
        /// <returns>ids of the selected rows</returns>
        internal ArrayList getSelectedIds()
        {
            ArrayList arrIds = null;

            try
            {
                //call the helper method to fetch the selected rows' ids and stores in an ArrayList
                arrIds = m_objHelper.getSelectedIds(ref dataGridView);
            }
            catch (Exception exc)
            {
                LogError(exc);
            }

            // This returns null if the helper throws.
            return arrIds;
        }

        /// <summary>
        /// Returns the cached data source of the datagrid
        /// </summary>
        internal DataTable getDataSource()
        {
            return dataGridView.m_dtCacheSource;
        }

        /// <summary>
        /// This method clears the search results in the datagridview control and unchecks the checkbox control
        /// </summary>
        internal void ClearGrid()
        {
            try
            {
                // The handler is detached so that unchecking the header does not run
                // SetCheckedStatus over the rows being cleared.
                UnregisterChkBxEvent();

                m_objChkBox.Checked = false;
                registerChkBxEvent();

                #region PST 
                //Clears all the data in the grid

                if (dataGridView.m_dtCacheSource != null)
                {
                    // The cache table is emptied rather than replaced, so the grid keeps the same
                    // source object.
                    dataGridView.m_dtCacheSource.Clear();
                }
                dataGridView.UpdateSysGridView();

                #endregion

            }
            catch (Exception exc)
            {
                LogError(exc);
            }
        }

        /// <summary>
        /// This methods clears the data in the mail viewer control and hence simulating clearing the rows in the datagrid
        /// </summary>
        internal void ClearDataView(bool p_blDisableUserControls)
        {
            try
            {
                // The mail view is hidden and the browser is emptied, which looks like an empty
                // result. The grid rows themselves are left as they are.
                m_objFileDataView.Visible = false;

                webBrowser.DocumentText = "" +
                                        "<html>" +
                                        "<body>" +
                                        "</body>" +
                                        "</html>";
                txtBxSearch.Text = string.Empty;
                // Controls are disabled only when asked, so the caller decides whether searching
                // stays possible.
                if (p_blDisableUserControls)
                {
                    DisableUserControls();
                }
            }
            catch (Exception exc)
            {
                LogError(exc);
            }
        }

        /// <summary>
        /// This is the CellClick handler method of the datagridview control, this decides whether to check or uncheck the 
        /// checkbox associated with the current row and the columns values are re-adjusted when the current row is un-checked. 
        /// </summary>
        /// <param name="sender">0</param>
        /// <param name="e">1</param>
        private void dataGridView_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            try
            {
                if (e.ColumnIndex == 0)
                {
                    UnregisterChkBxEvent();

                    if (!(bool)dataGridView.Rows[e.RowIndex].Cells[e.ColumnIndex].Value)
                    {
                        m_iUncheckCount++;
                    }
                    else
                    {
                        m_iUncheckCount--;
                    }

                    if (m_iUncheckCount == 0)
                    {
                        m_objChkBox.Checked = (bool)dataGridView.Rows[e.RowIndex].Cells[e.ColumnIndex].Value;
                    }
                    if (m_iUncheckCount > 0)
                    {
                        m_objChkBox.Checked = false;
                    }

                    registerChkBxEvent();
                }
            }
            catch (Exception exc)
            {
                LogError(exc);
            }
        }

        /// <summary>
        /// This method sets the global checkbox status to checked/true/false
        /// </summary>
        /// <param name="p_bStatus">true/false</param>
        internal void SetTopCheckBoxstatus(bool p_bStatus)
        {
            try
            {
                // The handler is detached around the change, so callers can set the header
                // checkbox without rewriting every row's check value.
                m_objChkBox.CheckedChanged -= new EventHandler(m_objChkBox_CheckedChanged);
                m_objChkBox.Checked = p_bStatus;
                m_objChkBox.CheckedChanged += new EventHandler(m_objChkBox_CheckedChanged);
            }
            catch (Exception ex)
            {
                LogError(ex);
            }
        }
        /// <summary>
        /// This method previews the selected row of the datagrid in the HtmlViewer control when its state changes to selected.
        /// </summary>
        /// <param name="sender">0</param>
        /// <param name="e">1</param>
        private void dataGridView_RowStateChanged(object sender, DataGridViewRowStateChangedEventArgs e)
        {
            try
            {
                // Only a change to the Selected state previews the row. Other state changes are
                // ignored.
                if (e.StateChanged == DataGridViewElementStates.Selected)
                {
                    m_objHelper.PreviewSelRows(e.Row, webBrowser);
                }
            }
            catch (Exception exc)
            {
                LogError(exc);
            }
        }


        /// <summary>
        /// This method clears the search text when the user clicks on the search textbox control and removes the default italic font
        /// </summary>
        /// <param name="sender">0</param>
        /// <param name="e">1</param>
        private void txtBxSearch_Click(object sender, EventArgs e)
        {
            try
            {
                if (!m_bDefaultTextChanged)
                {
                    // On the first click the placeholder is removed and the font changes from
                    // italic to regular. After that, clicks keep the text.
                    txtBxSearch.Text = string.Empty;
                    m_bDefaultTextChanged = true;
                    // The regular font is Verdana, while the designer uses Segoe UI.
                    txtBxSearch.Font = new System.Drawing.Font("Verdana", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
                }
            }
            catch (Exception exc)
            {
                LogError(exc);
            }
        }

        /// <summary>
        /// This method is the handler for check changed event for the search string all files check box control
        /// </summary>
        /// <param name="sender">0</param>
        /// <param name="e">1</param>
        private void sysCheckBoxSearchText_CheckedChanged(object sender, EventArgs e)
        {

        }

        private void dataGridView_CellClick_1(object sender, DataGridViewCellEventArgs e)
        {
            try
            {
                DataGridViewRow objRow = dataGridView.Rows[e.RowIndex];
                // The reader ID is stored before the preview because both preview paths use it. A
                // null cell throws here and is logged.
                m_strReaderID = objRow.Cells["Reader ID"].Value.ToString();

                // The helper returns false when it cannot preview the row. The control then shows
                // the mail view or the no-preview image.
                if (!m_objHelper.PreviewSelRows(objRow, webBrowser))
                {
                    PreviewSelRows(objRow);
                }
                else
                {
                    webBrowser.Visible = true;
                }
                

            }
            catch (Exception ex)
            {
                LogError(ex);
            }
        }

        /// <summary>
        /// This method fetches the email contents and displays the contents within the mail view control,
        /// otherwise shows the no preview image.
        /// </summary>
        /// <param name="p_Row">row to preview</param>
        private void PreviewSelRows(DataGridViewRow p_Row)
        {
            try
            {
                string strFileID = (string)p_Row.Cells["File_ID"].Value;
                // If the row has no readable "Reader ID", the ID from the last row that had one is
                // kept.
                try
                {
                    m_strReaderID = (string)p_Row.Cells["Reader ID"].Value;
                }
                catch { }

                FileID objFileID = new FileID();
                string fileLocation = null;

                // A File_ID that is not numeric throws here, and the outer catch logs it without
                // changing the view.
                objFileID.FileNodeNumber = Convert.ToInt64(strFileID);

                // The file name is looked up from its ID and reader, and it alone decides between
                // the mail view and the image.
                if (m_objFSUIComponentPresenter.IsEMailFile(m_objFSUIComponentPresenter.GetFileNameFromID(objFileID,m_strReaderID)))
                {
                    m_objFSUIComponentPresenter.SetMailDataView(ref m_objFileDataView, objFileID,m_strReaderID);
                    m_objFileDataView.Visible = true;
                    m_objFileDataView.Dock = DockStyle.Fill;
                    webBrowser.Visible = false;
                    // The reader ID is also copied into the mail view after it is filled.
                    m_objFileDataView.m_strReaderID = m_strReaderID;
                }
                else
                {
                    fileLocation = Assembly.GetExecutingAssembly().Location;

                    // This keeps the folder of the running assembly. The image is expected in its
                    // "Images" subfolder.
                    fileLocation = fileLocation.Substring(0, fileLocation.LastIndexOf(Path.DirectorySeparatorChar));

                    fileLocation = fileLocation + Path.DirectorySeparatorChar + "Images" + Path.DirectorySeparatorChar + Common.NoPrevAvailImageName;

                    ShowImage(fileLocation);
                }

                this.Refresh();
                Application.DoEvents();
            }
            catch (Exception exc)
            {
                LogError(exc);
            }
        }

        internal void ShowImage(string p_strPath)
        {
            // Both preview controls are hidden so the panel's background image shows through.
            webBrowser.Visible = false;
            m_objFileDataView.Visible = false;
            nonFlickerSplitContainer.Panel2.BackgroundImage = Image.FromFile(p_strPath);
        }

        /// <summary>
        /// This method is the data gridview control's RowsAdded event handler. This method previews the first row in the data grid when
        /// the search operation has been performed
        /// </summary>
        /// <param name="sender">0</param>
        /// <param name="e">1</param>
        private void dataGridView_RowsAdded(object sender, DataGridViewRowsAddedEventArgs e)
        {
            try
            {
                // Only a batch starting at row 0 is previewed, so the first result of a new search
                // shows at once. Later batches leave the preview as it is.
                if (e.RowIndex == 0)
                {
                    DataGridViewRow objRow = dataGridView.Rows[e.RowIndex];
                    if (!m_objHelper.PreviewSelRows(objRow, webBrowser))
                    {
                        PreviewSelRows(objRow);
                    }
                    else
                    {
                        webBrowser.Visible = true;
                    }
                }
            }
            catch (Exception exc)
            {
                LogError(exc);
            }
        }

        /// <summary>
        /// This method enables and disables the From and To DateTimePicker controls based on the SelectedIndex value.
        /// </summary>
        /// <param name="sender">0</param>
        /// <param name="e">1</param>
        private void comboBxFilterType_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                // The date pickers are enabled only for a real filter. With "None" the dates are
                // still read in btnSearch_Click and checked, but not used to filter.
                if (comboBxFilterType.Items[comboBxFilterType.SelectedIndex].ToString() == "None")
                {
                    dateTimePickerFrom.Enabled = false;
                    dateTimePickerTo.Enabled = false;
                }
                else
                {
                    dateTimePickerFrom.Enabled = true;
                    dateTimePickerTo.Enabled = true;
                }
            }
            catch (Exception exc)
            {
                LogError(exc);
            }
        }
        private void sysPanelRightMiddle_Paint(object sender, PaintEventArgs e)
        {

        }
        #endregion


    }//SearchUsrCntrl
}//TORTEZA.FileSystemUIComponent
