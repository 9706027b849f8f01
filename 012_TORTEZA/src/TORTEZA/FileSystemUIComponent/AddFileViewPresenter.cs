/*
 * Drives the dialog in which the user picks a scan input file or folder and at least one filter,
 * keeping the view's two path lists in step. SelectedFilesPath holds the files, in their original
 * case, chosen by the last successful validation. ScannedFilesPath accumulates the lower-cased
 * path of every file already taken, so repeats are refused or dropped, and FileClosed takes a path
 * out of both lists again. GiveSourceFilePath shows the view modally and returns a copy of
 * SelectedFilesPath once it closes. Labels come from a resource manager created on first use, and
 * failures are written to LogFile instead of being thrown.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using TORTEZA.FileSystemItems;
using static TORTEZA.FileSystemUIComponent.Common;
using SysFramework.Tools;
using SYSLocalLibrary;

namespace TORTEZA.FileSystemUIComponent
{
    /// <summary>
    /// Presenter class for the view AddFileView.cs
    /// </summary>
    internal class AddFileViewPresenter
    {
        internal AddFileView objAddFileView;
        internal AddFileViewWithoutBrowseOption objAddFileWithoutBrowse;
        ViewModelManager objVMManager;
        internal SCAN_FILTER objScanFilter;
        /// <summary>
        /// Shared instance returned by GetPresenterInstance; neither constructor sets it.
        /// </summary>
        internal static AddFileViewPresenter objFileViewPresenter;
        /// <summary>
        /// Created lazily by ReadFormLabelsFromResourceFile; until then GetValueFromResourceFile
        /// returns null.
        /// </summary>
        ClassResourceManager objResourceManager;

        #region Constructors

        /// <summary>
        /// Constructor
        /// </summary>
        public AddFileViewPresenter()
        {
            objVMManager = ViewModelManager.GetManagerInstance();
        }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="p_objAddFileView"></param>
        public AddFileViewPresenter(AddFileView p_objAddFileView)
        {
            // Instance fields start as null, so this check always passes and the given view is
            // always stored.
            if (objAddFileView == null)
            {
                objAddFileView = p_objAddFileView;
            }
            objVMManager = ViewModelManager.GetManagerInstance();
        }
        #endregion

        #region Public Methods

        /// <summary>
        /// Returns the AddFilePresenter instance to call the UI from various forms.
        /// </summary>
        /// <returns></returns>
        internal static AddFileViewPresenter GetPresenterInstance()
        {
            // If no instance available, create a new one.
            if (objFileViewPresenter == null)
            {
                // Built with the parameterless constructor, so it holds no view until
                // GiveSourceFilePath creates one.
                objFileViewPresenter = new AddFileViewPresenter();
            }
            return objFileViewPresenter;
        }

        /// <summary>
        /// Gets resource file value based on key provided
        /// </summary>
        /// <param name="p_strKey">Key</param>
        /// <returns>Value</returns>
        internal string GetValueFromResourceFile(string p_strKey)
        {
            string strResult = null;
            if (objResourceManager != null && !string.IsNullOrEmpty(p_strKey))
            {
                strResult = objResourceManager.GetString(p_strKey, AppSettings.AppLanguage);
            }
            return strResult;
        }

        internal void RemoveFailedFileFrmCollection(List<string> p_strList)
        {
            // Hands the list straight to the view, so objAddFileView must already be set.
            objAddFileView.RemoveFailedFiles(p_strList);
        }

        internal void FileClosed(string p_strFilePath)
        {
           // ScannedFilesPath stores lower-cased paths, so the argument is lower-cased for it,
           // while SelectedFilesPath keeps the original case and is matched as given. List.Remove
           // takes out only the first matching entry.
           if (objAddFileView.ScannedFilesPath.Contains(p_strFilePath.ToLower()))
            {
                objAddFileView.ScannedFilesPath.Remove(p_strFilePath.ToLower());
            }
           if (objAddFileView.SelectedFilesPath.Contains(p_strFilePath))
           {
               objAddFileView.SelectedFilesPath.Remove(p_strFilePath);
           }
        }
        /// <summary>
        /// Validationed the form
        /// </summary>
        /// <returns>result of validation</returns>
        internal Boolean Validate()
        {
            // Stays false on every early exit and on any exception, so the caller gets true only
            // after all checks pass.
            Boolean blnResult = false;
            int i = 0;
            try
            {
                // Check for filter and input type selection.
                if (string.IsNullOrEmpty(objAddFileView.sysTextBoxPath.Text))
                {
                    SysUtil.ShowAlert(AppSettings.Company + " " + AppSettings.Product, Common.Message.SELECT_INPUT_TYPE, Choice.Ok, IconType.Information);
                    return blnResult;
                }

                // Check for selected filter.
                for (i = 0; i < objAddFileView.sysDataGridViewFilters.Rows.Count; i++)
                {
                    // The first cell of each filter row is cast straight to bool. A null cell
                    // value throws, which is logged and makes Validate return false.
                    if ((bool)objAddFileView.sysDataGridViewFilters.Rows[i].Cells[0].Value)
                    {
                        break;
                    }
                }
                // The loop ends with i equal to the row count only when no row is ticked. With 3
                // filter rows and none checked, i ends at 3 and the alert shows; a tick in row 1
                // stops the loop with i at 1.
                if (i == objAddFileView.sysDataGridViewFilters.Rows.Count)
                {
                    SysUtil.ShowAlert(AppSettings.Company + " " + AppSettings.Product, Common.Message.SELECT_FILTER, Choice.Ok, IconType.Information);
                    return blnResult;
                }

                // Check if file exists and selected.
                if (objAddFileView.sysRadioButtonFile.Checked && !File.Exists(objAddFileView.sysTextBoxPath.Text))
                {
                    SysUtil.ShowAlert(AppSettings.Company + " " + AppSettings.Product, Common.Message.SELECTED_WRONG_FILE_PATH, Choice.Ok, IconType.Information);
                    return blnResult;
                }
                // Check if folder exists and selected.
                if (objAddFileView.sysRadioButtonFolder.Checked && !Directory.Exists(objAddFileView.sysTextBoxPath.Text))
                {
                    SysUtil.ShowAlert(AppSettings.Company + " " + AppSettings.Product, Common.Message.SELECTED_WRONG_FOLDER_PATH, Choice.Ok, IconType.Information);
                    return blnResult;
                }
                // File mode replaces SelectedFilesPath with the single typed path and records it,
                // lower-cased, as scanned. A trimmed, lower-cased path already in ScannedFilesPath
                // is refused instead, and the text box is cleared.
                if (objAddFileView.sysRadioButtonFile.Checked)
                {
                    if (objAddFileView.ScannedFilesPath.Contains(objAddFileView.sysTextBoxPath.Text.ToLower().Trim()))
                    {
                        SysUtil.ShowAlert(AppSettings.Company + " " + AppSettings.Product, Common.Message.FILE_ALREADY_SELECTED, Choice.Ok, IconType.Information);
                        objAddFileView.sysTextBoxPath.Text = string.Empty;
                        return blnResult;
                    }
                    objAddFileView.SelectedFilesPath.Clear();
                    objAddFileView.SelectedFilesPath.Add(objAddFileView.sysTextBoxPath.Text);
                    objAddFileView.ScannedFilesPath.Add(objAddFileView.sysTextBoxPath.Text.ToLower());
                }
                // If folder is selected then increment counter. This will traverse only folder.
                if (objAddFileView.sysRadioButtonFolder.Checked)
                {
                    // Folder mode lists the matching files directly inside the folder, whose
                    // existence was checked above.
                    objAddFileView.SelectedFilesPath = SearchFilesInDir(objAddFileView.sysTextBoxPath.Text);

                    // Check if there are some supported file present in folder.
                    if (objAddFileView.SelectedFilesPath != null && objAddFileView.SelectedFilesPath.Count == 0)
                    {
                        // An empty list here means the folder holds no file with the scan
                        // extension.
                        SysUtil.ShowAlert(AppSettings.Company + " " + AppSettings.Product, Common.Message.NO_FILE_IN_FOLDER, Choice.Ok, IconType.Information);
                        objAddFileView.sysTextBoxPath.Text = string.Empty;
                        return blnResult;
                    }

                    // Order matters: already-scanned files are first removed from the selection,
                    // and only the remaining new ones are added to ScannedFilesPath. Example:
                    // folder files A and B with A already scanned leave SelectedFilesPath as [B]
                    // and add b to ScannedFilesPath. Swapping the calls would mark both files as
                    // scanned and then empty the selection. Both lists are fields of the view,
                    // which is why C# lets them be passed by ref.
                    RemoveAlreadyScannedFiles(ref objAddFileView.SelectedFilesPath, objAddFileView.ScannedFilesPath);
                    AddNewFiles(objAddFileView.SelectedFilesPath, ref objAddFileView.ScannedFilesPath);

                    // Empty at this point means every matching file in the folder was taken
                    // before.
                    if (objAddFileView.SelectedFilesPath != null && objAddFileView.SelectedFilesPath.Count == 0)
                    {
                        SysUtil.ShowAlert(AppSettings.Company + " " + AppSettings.Product, Common.Message.SCANNED_ALL_FILES_ALREADY, Choice.Ok, IconType.Information);
                        objAddFileView.sysTextBoxPath.Text = string.Empty;
                        return blnResult;
                    }
                }
                blnResult = true;
            }
            catch (Exception exc)
            {
                LogError(exc);
            }

            return blnResult;
        }

        /// <summary>
        /// Reads labels from reasource file and assigns it to form's label text properties
        /// </summary>
        /// <param name="p_strDefaultNamespace">Default namespace of the RESX file</param>
        /// <param name="p_objAssembly">Assembly object</param>
        internal void ReadFormLabelsFromResourceFile(string p_strDefaultNamespace, Assembly p_objAssembly)
        {
            // The resource manager is created only on the first call, and later calls reuse it
            // even when a different namespace or assembly is passed. objAddFileView must be set;
            // otherwise the first assignment throws, the error is logged and no label changes.
            try
            {
                // Create class resources object.
                if (objResourceManager == null)
                {
                    objResourceManager = new ClassResourceManager(p_strDefaultNamespace, p_objAssembly);
                }

                // Set form controls related string values.
                objAddFileView.GroupBoxFilters = objResourceManager.GetString("ADDFILEVIEW_GROUPBXFILTERS_TEXT", AppSettings.AppLanguage);
                objAddFileView.GroupBoxMiddle = objResourceManager.GetString("ADDFILEVIEW_GROUPBX_FILEFOLDER_TEXT", AppSettings.AppLanguage);
                objAddFileView.LabelSelectionMode = objResourceManager.GetString("ADDFILEVIEW_LABEL_SELECT_MODE", AppSettings.AppLanguage);
                objAddFileView.LabelSelectionModeInfo = objResourceManager.GetString("ADDFILEVIEW_LABEL_FILE_SELECT_INFO", AppSettings.AppLanguage);
                objAddFileView.LabelTitle = objResourceManager.GetString("ADDFILEVIEW_TITLE", AppSettings.AppLanguage);
                objAddFileView.RadioButtonFile = objResourceManager.GetString("ADDFILEVIEW_RADIOBUTTON_FILE", AppSettings.AppLanguage);
                objAddFileView.RadioButtonFolder = objResourceManager.GetString("ADDFILEVIEW_RADIOBUTTON_FOLDER", AppSettings.AppLanguage);
                objAddFileView.ButtonBrowse = objResourceManager.GetString("ADDFILEVIEW_BUTTON_BROWSE_TEXT", AppSettings.AppLanguage);
                objAddFileView.ButtonOK = objResourceManager.GetString("ADDFILEVIEW_BUTTON_OK_TEXT", AppSettings.AppLanguage);
                objAddFileView.RadioBtnAll = objResourceManager.GetString("ADDFILEVIEW_RADIO_BTN_ALL", AppSettings.AppLanguage);
                objAddFileView.RadioBtnSelected = objResourceManager.GetString("ADDFILEVIEW_RADIO_BTN_SELECTED", AppSettings.AppLanguage);
                // The two description labels get the looked-up text wrapped in parentheses.
                objAddFileView.LabelAllDesc = "(" + objResourceManager.GetString("ADDFILEVIEW_LABEL_DESCRPTION_ALL", AppSettings.AppLanguage) + ")";
                objAddFileView.LabelSelectedDesc ="(" + objResourceManager.GetString("ADDFILEVIEW_LABEL_DESCRPTION_SELECTED", AppSettings.AppLanguage) + ")";
            }
            catch (Exception exc)
            {
                LogError(exc);
            }
        }

        /// <summary>
        /// Gets list of scan filtters
        /// </summary>
        /// <returns>List of filters</returns>
        internal List<string> GetFiltersList()
        {
            // Returns null only when no view-model manager is held; otherwise the list comes from
            // GetScanFiltersFromXML.
            List<string> objList = null;
            if (objVMManager != null)
            {
                objList = objVMManager.GetScanFiltersFromXML();
            }
            return objList;
        }

        /// <summary>
        /// Searches supported files in the folder.
        /// </summary>
        /// <param name="p_strDirectoryPath">Directory path</param>
        /// <returns>List of file mactching the criteria</returns>
        internal List<string> SearchFilesInDir(string p_strDirectoryPath)
        {
            // Returns null for an empty path, and also when Directory.GetFiles throws, because the
            // list is created only after that call succeeds. A readable folder with no matches
            // gives an empty list.
            List<string> lstFilesPath = null;
            string[] strFilesPath = null;
            string strFilePath = null;

            // Check if directory path is blank, then return null as no files available.
            if (string.IsNullOrEmpty(p_strDirectoryPath))
            {
                return lstFilesPath;
            }

            try
            {
                // Get all files from directory
                strFilesPath = Directory.GetFiles(p_strDirectoryPath);

                // Create new list instance.
                lstFilesPath = new List<string>();

                // Directory.GetFiles with just a path lists the folder's own files, not those of
                // subfolders. The extension test lower-cases both sides, so it ignores case. A
                // failure on one entry is logged, and the loop goes on with the next entry.
                for (int iFiles = 0; iFiles < strFilesPath.Length; iFiles++)
                {
                    try
                    {
                        strFilePath = strFilesPath[iFiles];
                        if (!string.IsNullOrEmpty(strFilePath)
                            && strFilePath.ToLower().EndsWith(AppSettings.ScanFileExt.ToLower()))
                        {
                            lstFilesPath.Add(strFilePath);
                        }
                    }
                    catch(Exception exc)
                    {
                        LogFile.Error("Inner exception while adding file in list...!!!");
                        LogError(exc);
                    }
                }
            }
            catch (Exception exc)
            {
                LogError(exc);
            }

            // Return list object,
            return lstFilesPath;
        }

        /// <summary>
        /// Removes already scanned files from newly selected files
        /// </summary>
        /// <param name="p_objSelected">Selected files</param>
        /// <param name="p_objScanned">Already scanned files</param>
         internal void RemoveAlreadyScannedFiles(ref List<string> p_objSelected, List<string> p_objScanned)
        {
		    // Matches are collected first and removed after the loop, because removing inside the
		    // indexed loop would shift later items down and skip the one after each removal.
		    // Selected paths are lower-cased for the lookup since ScannedFilesPath holds
		    // lower-case paths, while removal uses the original string. A null selection throws at
		    // the loop and is only logged.
		    string strFilePath = null;
            List<string> objRemoveList = null;

            try
            {
                for (int intCnt = 0; intCnt < p_objSelected.Count; intCnt++)
                {
                    try
                    {
                        strFilePath = p_objSelected[intCnt];

                        if (!string.IsNullOrEmpty(strFilePath) && p_objScanned.Contains(strFilePath.ToLower()))
                        {
                            if (objRemoveList == null)
                            {
                                objRemoveList = new List<string>();
                            }

                            objRemoveList.Add(strFilePath);
                        }
                    }
                    catch (Exception exc)
                    {
                        LogFile.Error("Inner exception adding file...!!!");
                        LogError(exc);
                    }
                }

                if (objRemoveList != null)
                {
                    foreach(string strFile in objRemoveList)
                    {
                        try
                        {
                            p_objSelected.Remove(strFile);
                        }
                        catch(Exception exc)
                        {
                            LogFile.Error("Inner exception removing file : " + strFile + "...!!!");
                            LogError(exc);
                        }
                    }
                }
            }
             catch (Exception exc)
             {
                 LogError(exc);
             }
        }

        /// <summary>
        /// Adds new selected files in the collection of scanned files
        /// </summary>
        /// <param name="p_objSelected">Selected files</param>
        /// <param name="p_objScanned">Alreadu scanned files</param>
        internal void AddNewFiles(List<string> p_objSelected, ref List<string> p_objScanned)
        {
            // Adds every non-empty selected path in lower case with no duplicate check, so callers
            // remove already-scanned paths first, as Validate does. A null for either list returns
            // without any change.
            string strFilePath = null;

            if (p_objScanned == null || p_objSelected == null)
            {
                return;
            }

            try
            {
                for (int intCnt = 0; intCnt < p_objSelected.Count; intCnt++)
                {
                    strFilePath = p_objSelected[intCnt];
                    if (!string.IsNullOrEmpty(strFilePath))
                    {
                        p_objScanned.Add(strFilePath.ToLower());
                    }
                }
            }
            catch (Exception exc)
            {
                LogError(exc);
            }
        }

        /// <summary>
        /// Gives or Fetches objects required for scanning to caller
        /// </summary>
         internal List<string> GiveSourceFilePath()
        {
            // ShowDialog blocks until the view closes. The caller then gets a new list holding the
            // same path strings, so later changes to the view's list do not reach it. If showing
            // the view throws, null is returned instead of an empty list. A view created here is
            // kept and reused on the next call.
            List<string> lstFilesPath = null;
            try
            {
                if (objAddFileView == null)
                {
                    objAddFileView = new AddFileView();
                }
                objAddFileView.ShowDialog();

                lstFilesPath = new List<string>();
                if (objAddFileView.SelectedFilesPath != null)
                {
                    foreach (string strFilesPath in objAddFileView.SelectedFilesPath)
                    {
                        lstFilesPath.Add(strFilesPath);
                    }
                }
            }
            catch (Exception exc)
            {
                LogError(exc);
            }
            return lstFilesPath;
        }

        /// <summary>
        /// Shows log message
        /// </summary>
        /// <param name="p_objExc">Exception</param>
        private void LogError(Exception p_objExc)
        {
            if (p_objExc != null)
            {
                // Message and stack trace are written as two separate entries; a null exception
                // writes nothing.
                LogFile.Error(p_objExc.Message);
                LogFile.Error(p_objExc.StackTrace);
            }
        }

        /// <summary>
        /// Opens the FileDialog to browse and select source file.
        /// </summary>
        /// <param name="p_strInputType">Input type</param>
        /// <returns>Object dialog</returns>
        internal object BrowseClick(string p_strInputType)
        {
            // Returns a dialog that is not yet displayed, typed as object, so the caller must cast
            // it to OpenFileDialog or FolderBrowserDialog and show it. The input type is compared
            // case-sensitively with "File" and "Folder". Any other value shows an alert and
            // returns null, and a null argument is logged and also yields null.
            object objBrowse = null;

            try
            {
                if (p_strInputType.Equals("File"))
                {
                    // The filter uses the Windows Forms description|pattern form and lists only
                    // files ending in AppSettings.ScanFileExt.
                    objBrowse = new OpenFileDialog() { Filter = AppSettings.ReaderName +" files (*"+ AppSettings.ScanFileExt +")|*"+ AppSettings.ScanFileExt };
                }
                else if (p_strInputType.Equals("Folder"))
                {
                    objBrowse = new FolderBrowserDialog();
                }
                else
                {
                    SysUtil.ShowAlert(AppSettings.Company, AppSettings.Product + " " + AppSettings.Version, "Please select input type : File/Folder.", Choice.Ok, IconType.Information);
                }
            }
            catch (Exception exc)
            {
                LogError(exc);
            }
            return objBrowse;
        }

        /// <summary>
        /// Closes these view
        /// </summary>
        internal void Close()
        {
            // Requires objAddFileView to be set; the presenter keeps the reference after closing.
            objAddFileView.Close();
        }

        /// <summary>
        /// Proceeds for selected file
        /// </summary>
        /// <param name="p_strPath">Selected file path</param>
        /// <param name="p_ScanType">Selected scan type</param>
        /// <param name="p_ScanFilter">Selected filter</param>
        internal void ProcessSelectedFile(string p_strPath, ScanType p_ScanType, SCAN_FILTER p_ScanFilter)
        {
            // Only checks existence: a non-empty path that does not exist shows an alert, while an
            // empty path or an existing file leads to no further action in this method.
            if (!string.IsNullOrEmpty(p_strPath) && !File.Exists(p_strPath))
            {
                SysUtil.ShowAlert(AppSettings.Company, AppSettings.Product + " " + AppSettings.Version, "Selected file does not exists.", Choice.Ok, IconType.Information);
            }
       }

        /// <summary>
        /// Processes the selected folder
        /// </summary>
        /// <param name="p_strPath">folder path</param>
        /// <param name="p_ScanType">selected scantype</param>
        /// <param name="p_ScanFilter">selected filter</param>
        internal void ProcessSelectedFolder(string p_strPath, ScanType p_ScanType, SCAN_FILTER p_ScanFilter)
        {
        }
        #endregion Public Methods
    }
}
