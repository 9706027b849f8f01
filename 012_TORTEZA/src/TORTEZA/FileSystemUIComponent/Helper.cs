using System;
using System.Text;
using System.Windows.Forms;
using SysFramework.Tools.SysDataGridView;
using System.Data;
using System.Drawing;
using TORTEZA.FileSystemItems;
using SysFramework.Tools.SysTreeView;
using SysDataGridViewColumn = System.Windows.Forms.DataGridViewColumn;
using System.Runtime.InteropServices;
using System.Collections;
using System.IO;
using static TORTEZA.FileSystemUIComponent.Common;
using TORTEZA.FileSystemUIComponent.View;
using System.Reflection;

namespace TORTEZA.FileSystemUIComponent
{
    /// <summary>
    /// Grid, table, icon, preview and drive helpers for the file-system view. Nearly every member
    /// catches and logs its own exceptions, so callers get a default or partly built result instead
    /// of an exception.
    /// </summary>
    class Helper
    {
        /// <summary>
        /// Extraction is left to the subscriber, which gets the file identity and must hand back
        /// the path of the copy it wrote, for preview.
        /// </summary>
        internal delegate void extractFileHandler(ExtractFileParams p_objExtractParams, out string p_ExtractedFilePath);
        internal event extractFileHandler eExtractFile;
        private Icon DeletedFileIcon;

		#region Interop methods
		[DllImport("kernel32.dll")]
		public static extern UInt32 QueryDosDevice(string lpDeviceName, StringBuilder lpTargetPath, int ucchMax);
		#endregion

		

		#region Member functions
		/// <summary>
		/// Places the checkbox over the header cell of the first column, 8 px right and 2 px down
		/// from its corner. The position is read once here, so a later column resize or scroll
		/// leaves it where it was.
		/// </summary>
		internal void addCheckBox(ref CheckBox ckBox, ref SysDataGridView p_DataGridView)
        {
            try
            {
                Rectangle colRect = p_DataGridView.GetCellDisplayRectangle(0, -1, true);
                ckBox.Size = new System.Drawing.Size(18, 18);
                ckBox.BackColor = Color.Transparent;
                ckBox.Location = colRect.Location;
                // This overwrites the location set just above; only the offset point is kept.
                ckBox.Location = new System.Drawing.Point(colRect.Location.X + 8, colRect.Location.Y + 2);
                p_DataGridView.Controls.Add(ckBox);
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
                LogFile.Error(p_objExc.Message);
                LogFile.Error(p_objExc.StackTrace);
            }
        }

        /// <summary>
        /// Swaps each character from Path.GetInvalidPathChars for an underscore, so "a|b" becomes
        /// "a_b". A null input makes Replace throw, which is logged, and null is returned.
        /// </summary>
        internal string removeInvalidPathChars(string p_inputStr)
        {
            try
            {
                char[] invalidPathChars = System.IO.Path.GetInvalidPathChars();
                foreach (char c in invalidPathChars)
                {
                    p_inputStr = p_inputStr.Replace(c, '_');
                }
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
            return p_inputStr; 
        }

        /// <summary>
        /// The grid columns are added in the same order and with the same names as the table
        /// columns in initFilesTable, because DataPropertyName binds each one by name. Renaming one
        /// side and not the other leaves a column empty.
        /// </summary>
        internal void AddColsToDataGrid(ref SysPropertyGridView p_dataGrid)
        {
            try
            {
                addCheckBoxColumn(p_dataGrid, " ", true);
                addImageColumn(p_dataGrid, "Type", true);
                addCheckBoxColumn(p_dataGrid, "Deleted", false);
                addTextBoxColumn(p_dataGrid, "Name", true);
                addTextBoxColumn(p_dataGrid, "Created Date", true);
                addTextBoxColumn(p_dataGrid, "Modified Date", true);
                addTextBoxColumn(p_dataGrid, "Last Access Date", true);
                addTextBoxColumn(p_dataGrid, "Size (MB)", true);
                addTextBoxColumn(p_dataGrid, "File_ID", false);
                addTextBoxColumn(p_dataGrid, "Reader ID", false);
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
        }

        internal void addCheckBoxColumn(SysPropertyGridView p_dataGrid, string ColumnName, bool p_bVisible)
        {
            try
            {
                DataGridViewCheckBoxColumn colCheckBox = new DataGridViewCheckBoxColumn();
                colCheckBox.Name = ColumnName;
                colCheckBox.Visible = p_bVisible;
                colCheckBox.Width = 25;
                colCheckBox.DataPropertyName = ColumnName;
                colCheckBox.HeaderText = ColumnName;
                colCheckBox.Name = ColumnName;
                p_dataGrid.Columns.Add(colCheckBox);

                // Only the column named "Deleted" is given to the grid as ReadDTColumnName. Any
                // other checkbox column is added without it.
                if (!string.IsNullOrEmpty(ColumnName) && ColumnName.Equals("Deleted"))
                {
                    p_dataGrid.ReadDTColumnName = ColumnName;
                }
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
        }
        internal void addTextBoxColumn(SysPropertyGridView p_dataGrid, string ColumnName, bool visible)
        {
            try
            {
                DataGridViewTextBoxColumn colTextBox = new DataGridViewTextBoxColumn();
                colTextBox.Name = ColumnName;
                colTextBox.Visible = visible;
                colTextBox.DataPropertyName = ColumnName;
                colTextBox.HeaderText = ColumnName;
                colTextBox.Name = ColumnName;
                p_dataGrid.Columns.Add(colTextBox);
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
        }

        internal void addImageColumn(SysPropertyGridView p_dataGrid, string ColumnName, bool visible)
        {
            try
            {
                // Passing true makes the column's cells take Icon values instead of Image, which
                // matches the Icon type of the "Type" table column.
                DataGridViewImageColumn colImage = new DataGridViewImageColumn(true);
                colImage.Name = ColumnName;
                colImage.Visible = visible;
                colImage.DataPropertyName = ColumnName;
                colImage.HeaderText = ColumnName;
                colImage.Name = ColumnName;
                colImage.ValueType = typeof(System.Drawing.Icon);
                p_dataGrid.Columns.Add(colImage);
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
        }

        /// <summary>
        /// This always replaces the caller's table with a new, empty one. The Contains checks can
        /// therefore never be false, and any existing rows are dropped.
        /// </summary>
        internal void initFilesTable(ref DataTable p_dataTable)
        {
            try
            {
                p_dataTable = new DataTable();
                // " " is the row selection check box that SetCheckedStatus and getSelectedIds use.
                p_dataTable.Columns.Add(" ", typeof(Boolean));
                if (!p_dataTable.Columns.Contains("Type"))
                {
                    p_dataTable.Columns.Add("Type", typeof(Icon));
                }
                if (!p_dataTable.Columns.Contains("Deleted"))
                {
                    p_dataTable.Columns.Add("Deleted", typeof(Boolean));
                }
                if (!p_dataTable.Columns.Contains("Name"))
                {
                    p_dataTable.Columns.Add("Name", typeof(string));
                }
                if (!p_dataTable.Columns.Contains("Created Date"))
                {
                    p_dataTable.Columns.Add("Created Date", typeof(DateTime));
                }
                if (!p_dataTable.Columns.Contains("Modified Date"))
                {
                    p_dataTable.Columns.Add("Modified Date", typeof(DateTime));
                }
                if (!p_dataTable.Columns.Contains("Last Access Date"))
                {
                    p_dataTable.Columns.Add("Last Access Date", typeof(DateTime));
                }
                if (!p_dataTable.Columns.Contains("Size (MB)"))
                {
                    // The column holds whole megabytes as Int64. AddRow writes at least 1 here, so
                    // this is not an exact byte count.
                    p_dataTable.Columns.Add("Size (MB)", typeof(Int64));
                }
                if (!p_dataTable.Columns.Contains("File_ID"))
                {
                    p_dataTable.Columns.Add("File_ID", typeof(string));
                }
                if (!p_dataTable.Columns.Contains("Reader ID"))
                {
                    p_dataTable.Columns.Add("Reader ID", typeof(string));
                }
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
        }

        /// <summary>
        /// The column named " " is only widened here when it exists. getSelectedIds reads its cells
        /// as the row check state.
        /// </summary>
        internal void DataBindingComplete(ref SysPropertyGridView p_dataGrid)
        {
            try
            {
                foreach (DataGridViewColumn dataGridVwCol in p_dataGrid.Columns)
                {
                    if (" " == dataGridVwCol.Name)
                    {
                        dataGridVwCol.Width = 30;
                    }
                    if ("Type" == dataGridVwCol.Name)
                    {
                        dataGridVwCol.HeaderText = string.Empty;
                        dataGridVwCol.Width = 55;
                    }
                    if ("Deleted" == dataGridVwCol.Name)
                    {
                        dataGridVwCol.Width = 45;
                    }
                    // Hide the file ID and reader ID columns
                    if ("File_ID" == dataGridVwCol.Name || "Reader ID" == dataGridVwCol.Name)
                    {
                        dataGridVwCol.Visible = false;
                    }
                }
                p_dataGrid.Refresh();
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
        }
      
        /// <summary>
        /// The "Reader ID" cell is filled only when the table has that column. Tables built by
        /// initFilesTable always have it.
        /// </summary>
        internal void AddRow(ref DataTable filesTable, SysFile p_objFile, bool p_bSelNodeStatus,string p_strReaderID)
        {
            long iSizeInMB = 0;
            try
            {
                DataRow row = filesTable.NewRow();
                SetIcon(ref row, p_objFile.Name);
                row["Name"] = p_objFile.Name;
                row["Created Date"] = p_objFile.Created;
                row["Modified Date"] = p_objFile.Modified;
                row["Last Access Date"] = p_objFile.LastAccess;
                // The value is whole megabytes, rounded down. 5,000,000
                // bytes gives 4.
                iSizeInMB = p_objFile.ActualSize / 1024 / 1024;

                // Files under 1 MB, including empty ones, are shown as 1 rather than 0.
                if (iSizeInMB == 0)
                    row["Size (MB)"] = 1;
                else
                    row["Size (MB)"] = iSizeInMB;

                row["Deleted"] = p_objFile.Deleted;
                row[" "] = p_bSelNodeStatus;
                row["File_ID"] = p_objFile.FileID.FileNodeNumber;

                if (filesTable.Columns.Contains("Reader ID"))
                {
                    row["Reader ID"] = p_strReaderID;
                }
                
                filesTable.Rows.Add(row);
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
        }

        /// <summary>
        /// The extension is taken from the last dot and lower-cased, so "Report.DOCX" is matched as
        /// ".docx". A name with no dot, or a null name, gets the Others icon.
        /// </summary>
        private void SetIcon(ref DataRow p_Row, string p_strFileName)
        {
            string ext = null;
            try
            {
                if (!string.IsNullOrEmpty(p_strFileName) && p_strFileName.Contains("."))
                {
                    int iIndex = p_strFileName.LastIndexOf(".");
                    ext = p_strFileName.Substring(iIndex);
                }

                if (!string.IsNullOrEmpty(ext))
                {
                    ext = ext.ToLower();
                }
                switch (ext)
                {
                    case ".mdb":
                    case ".accdb":
                        p_Row["Type"] = ResourceIcons.Access;
                        break;
                    case ".doc":
                    case ".docx":
                    case ".rtf":
                        p_Row["Type"] = ResourceIcons.Word;
                        break;
                    case ".ppt":
                    case ".pptx":
                        p_Row["Type"] = ResourceIcons.PowerPoint;
                        break;
                    case ".xls":
                    case ".xlsx":
                    case ".csv":
                        p_Row["Type"] = ResourceIcons.Excel;
                        break;
                    case ".pdf":
                        p_Row["Type"] = ResourceIcons.PDF;
                        break;
                    case ".xml":
                        p_Row["Type"] = ResourceIcons.Xml;
                        break;
                    case ".bat":
                        p_Row["Type"] = ResourceIcons.Bat;
                        break;
                    case ".edb":
                        p_Row["Type"] = ResourceIcons.Edb;
                        break;
                    case ".olm":
                        p_Row["Type"] = ResourceIcons.Olm;
                        break;
                    case ".ost":
                        p_Row["Type"] = ResourceIcons.Ost;
                        break;
                    case ".pst":
                        p_Row["Type"] = ResourceIcons.Pst;
                        break;
                    case ".exe":
                    case ".dll":
                        p_Row["Type"] = ResourceIcons.Exe;
                        break;
                    case ".txt":
                        p_Row["Type"] = ResourceIcons.Text;
                        break;
                    case ".eml":
                        p_Row["Type"] = ResourceIcons.Eml;
                        break;
                    case ".msg":
                        p_Row["Type"] = ResourceIcons.Msg;
                        break;
                    case ".bmp":
                    case ".dib":
                    case ".gif":
                    case ".ico":
                    case ".jfif":
                    case ".jpe":
                    case ".jpeg":
                    case ".jpg":
                    case ".png":
                    case ".tiff":
                        p_Row["Type"] =ResourceIcons.Images;
                        break;
                    default:
                        p_Row["Type"] = ResourceIcons.Others;
                        break;
                }
            }
            catch (Exception objExc)
            {
                LogFile.Error(objExc.Message);
                LogFile.Error(objExc.StackTrace);
            }
        }
        /// <summary>
        /// Same as the overload above, but the "Reader ID" cell is left as DBNull.
        /// </summary>
        internal void AddRow(ref DataTable filesTable, SysFile p_objFile, bool p_bSelNodeStatus)
        {
            long iSizeInMB = 0;
            try
            {
                DataRow row = filesTable.NewRow();
                SetIcon(ref row, p_objFile.Name);

                row["Name"] = p_objFile.Name;
                row["Created Date"] = p_objFile.Created;
                row["Modified Date"] = p_objFile.Modified;
                row["Last Access Date"] = p_objFile.LastAccess;
                iSizeInMB = p_objFile.ActualSize / 1024 / 1024;

                if (iSizeInMB == 0)
                    row["Size (MB)"] = 1;
                else
                    row["Size (MB)"] = iSizeInMB;

                row["Deleted"] = p_objFile.Deleted;
                row[" "] = p_bSelNodeStatus;
                row["File_ID"] = p_objFile.FileID.FileNodeNumber;

                filesTable.Rows.Add(row);
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
        }

        /// <summary>
        /// Every row is cast straight from the " " cell. A null or DBNull value throws, and the
        /// list built so far is returned. Each checked row adds a FileID with the row's file node
        /// number.
        /// </summary>
        internal ArrayList getSelectedIds(ref SysPropertyGridView dataGridView)
        {
            ArrayList arrSelectedfileids = new ArrayList();
            try
            {
                foreach (DataGridViewRow row in dataGridView.Rows)
                {
                    string strFileID =(string)row.Cells["File_ID"].Value;
                    bool bChecked=(bool) row.Cells[" "].Value;
                    if (bChecked)
                    {
                        FileID objFileID=new FileID();
                        objFileID.FileNodeNumber = Convert.ToInt64(strFileID);
                        arrSelectedfileids.Add(objFileID);
                    }
                }
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
            return arrSelectedfileids;
        }
        #region file preivew
        /// <summary>
        /// Returns everything from the last dot onward, lower-cased, for example ".txt" for
        /// "notes.TXT". It returns an empty string when there is no dot or the name is null.
        /// </summary>
        internal string GetExtension(string p_FileName)
        {
            string sExtension = string.Empty;
            try
            {
                string dot = ".";

                //get the file name extension.
                if (p_FileName.Contains(dot))
                {
                    int pIndex = p_FileName.LastIndexOf(dot);
                    sExtension = p_FileName.Substring(pIndex);
                }
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
            return sExtension.ToLower();
        }
       
        /// <summary>
        /// The file is checked against a fixed, lower-case extension list. The name is lower-cased
        /// through GetExtension before the Contains comparison.
        /// </summary>
        internal bool IsPreviewSupported(string FileName)
        {
            bool bSupported = false;

            try
            {
                string sExtension = GetExtension(FileName);

                if (!string.IsNullOrEmpty(sExtension))
                {
                    ArrayList arrExtensions = new ArrayList();
                    arrExtensions.Add(".txt");
                    arrExtensions.Add(".jpg");
                    arrExtensions.Add(".htm");
                    arrExtensions.Add(".ico");
                    arrExtensions.Add(".html");
                    arrExtensions.Add(".log");
                    arrExtensions.Add(".ini");
                    arrExtensions.Add(".xml");
                    arrExtensions.Add(".gif");
                    arrExtensions.Add(".bmp");
                    arrExtensions.Add(".png");

                    // Verify whether the file extension is supported
                    if (arrExtensions.Contains(sExtension))
                    {
                        bSupported = true;
                    }
                }
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
            return bSupported;
        }
        /// <summary>
        /// To show the extracted file for preview.
        /// </summary>
        /// <param Name="ExtractedFilePath">Complete path of the file to be shown.</param>
        internal void ShowSavedFile(string ExtractedFilePath, WebBrowser p_webBrowse)
        {
            try
            {
                if (ExtractedFilePath.EndsWith(".jpg", StringComparison.CurrentCultureIgnoreCase) ||
                    ExtractedFilePath.EndsWith(".gif", StringComparison.CurrentCultureIgnoreCase) ||
                    ExtractedFilePath.EndsWith(".bmp", StringComparison.CurrentCultureIgnoreCase) ||
                    ExtractedFilePath.EndsWith(".ico", StringComparison.CurrentCultureIgnoreCase) ||
                    ExtractedFilePath.EndsWith(".jpeg", StringComparison.CurrentCultureIgnoreCase)||
                    ExtractedFilePath.EndsWith(".png", StringComparison.CurrentCultureIgnoreCase))
                {
                    p_webBrowse.DocumentText = "<html><body><img src= \""  + System.Net.WebUtility.HtmlEncode(ExtractedFilePath) + "\"></body></html>";
                }
                else if (ExtractedFilePath.EndsWith(".xml", StringComparison.CurrentCultureIgnoreCase))
                {
                    p_webBrowse.Navigate(ExtractedFilePath);
                }
                else if (ExtractedFilePath.EndsWith(".htm", StringComparison.CurrentCultureIgnoreCase) ||
                    ExtractedFilePath.EndsWith(".html", StringComparison.CurrentCultureIgnoreCase))
                {
                    p_webBrowse.DocumentText = System.IO.File.ReadAllText(ExtractedFilePath);
                }
                else
                {
                    // Text, log and ini files are shown as text, not read as markup.
                    p_webBrowse.DocumentText = "<html><body><pre>" + System.Net.WebUtility.HtmlEncode(System.IO.File.ReadAllText(ExtractedFilePath)) + "</pre></body></html>";
                }
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
        }

        internal void ShowFile(string ExtractedFilePath, WebBrowser p_webBrowse)
        {
            try
            {
                p_webBrowse.DocumentText = System.IO.File.ReadAllText(ExtractedFilePath);
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
        }

        /// <summary>
        /// Deletes each file in the Previews folder next to the executing assembly. A file that
        /// cannot be deleted is skipped without being logged, so the rest still get removed.
        /// </summary>
        private void RemoveAllFiles()
        {
            System.Reflection.Assembly executingAssembly=null;
            string directoryPath = null;
            string[] filesarray = null;

            try
            {
                executingAssembly = System.Reflection.Assembly.GetExecutingAssembly();
                directoryPath = executingAssembly.Location;
                directoryPath = directoryPath.Substring(0, directoryPath.LastIndexOf(Path.DirectorySeparatorChar));
                directoryPath += Path.DirectorySeparatorChar + "Previews";
                if (Directory.Exists(directoryPath))
                {
                    filesarray = Directory.GetFiles(directoryPath);
                    foreach (string file in filesarray)
                    {
                        try
                        {
                            if (File.Exists(file))
                            {
                                File.Delete(file);
                            }
                        }
                        catch { }
                    }
                }
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
        }
        
        /// <summary>
        /// The reader ID is read from the grid's cached table at the row's display index. This only
        /// finds the right row while the grid's row order matches the table's.
        /// </summary>
        internal bool PreviewSelRows(DataGridViewRow Row, WebBrowser p_webBrowser)
        {
            bool bPreviewed = false;
            string extractedfilePath = null;
            try
            {
                if (Row != null)
                {
                    string strFileID = (string)Row.Cells["File_ID"].Value;
                    string Name = (string)Row.Cells["Name"].Value;
                    string readerID = null;
                    SysDataGridView dataGridView = (SysDataGridView)Row.DataGridView;
                    DataTable Table = dataGridView.m_dtCacheSource;

                    if (Table.Columns.Contains("Reader ID"))
                    {
                        readerID = Table.Rows[Row.Index]["Reader ID"].ToString();
                    }

                    FileID objFileID = new FileID();
                    extractedfilePath = string.Empty;
                    ExtractFileParams objParams = null;
                    objFileID.FileNodeNumber = Convert.ToInt64(strFileID);
                    objParams = new ExtractFileParams();
                    objParams.objFileID = objFileID;
                    objParams.strFileName = Name;
                    if (!string.IsNullOrEmpty(readerID))
                    {
                        objParams.strReaderID = readerID;
                    }
                    // Earlier previews are cleared before extracting, so the Previews folder holds
                    // only what this call produces.
                    RemoveAllFiles();
                    // Check whether the file extension is supported for preview.
                    if (IsPreviewSupported(Name))
                    {
                        if (eExtractFile != null)
                        {
                            eExtractFile(objParams, out extractedfilePath);
                            ShowSavedFile(extractedfilePath, p_webBrowser);
                            
                            bPreviewed = true;
                        }
                    }
                    else if(IsEMailFile(Name))
                    {
                        if (eExtractFile != null)
                        {
                            eExtractFile(objParams, out extractedfilePath);
                        }
                    }
                } 
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
            return bPreviewed;
        }
        /// <summary>
        /// The control is always set to null and false is always returned, even when extraction
        /// runs for a mail file.
        /// </summary>
        internal bool PreviewSelRows(DataGridViewRow Row, out Control p_objControlToView)
        {
            bool bPreviewed = false;
            string extractedfilePath = null;
            p_objControlToView = null;
            try
            {
                if (Row != null)
                {
                    string strFileID = (string)Row.Cells["File_ID"].Value;
                    string Name = (string)Row.Cells["Name"].Value;
                    FileID objFileID = new FileID();
                    extractedfilePath = string.Empty;
                    ExtractFileParams objParams = new ExtractFileParams();
                    objFileID.FileNodeNumber = Convert.ToInt64(strFileID);
                    objParams.objFileID = objFileID;
                    objParams.strFileName = Name;
                    if (IsEMailFile(Name))
                    {
                        if (eExtractFile != null)
                        {
                            eExtractFile(objParams, out extractedfilePath); 
                        }
                    }
               }
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
            return bPreviewed;
        }
        /// <summary>
        /// The comparison is culture-sensitive and case-sensitive, so ".PST" is not matched, while
        /// IsPreviewSupported ignores case.
        /// </summary>
        internal bool IsEMailFile(string p_strFileName)
        {
            bool bIsEmailFile = false;
            if (!string.IsNullOrEmpty(p_strFileName))
            {
                if (p_strFileName.EndsWith(".pst") ||
                    p_strFileName.EndsWith(".ost") ||
                    p_strFileName.EndsWith(".edb") ||
                    p_strFileName.EndsWith(".mbox"))
                {
                    bIsEmailFile = true;
                }
            }
            return bIsEmailFile;
        }
        #endregion

        #region "Getting File system views"
        /// <summary>
        /// Names are returned without backslashes, for example "C:". Drives that GetMountPoint
        /// marks as mapped to another path are left out.
        /// </summary>
        internal ArrayList getFixedDrives()
        {
            ArrayList arrFixedDrives = new ArrayList();
            try
            {
                DriveInfo[] drives = DriveInfo.GetDrives();
                string strDrive=string.Empty;
                foreach (DriveInfo info in drives)
                {
                    strDrive=string.Empty;
                    if (info.DriveType == DriveType.Fixed && !string.IsNullOrEmpty(GetMountPoint(info.Name)))
                    {
                        strDrive =info.Name.Replace("\\",string.Empty);
                        arrFixedDrives.Add(strDrive);
                    }
                }
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
            return arrFixedDrives;
        }
        /// <summary>
        /// QueryDosDevice returns the device target. A target containing "\??\" is a drive letter
        /// mapped onto a path, and these return an empty string. On an exception the result is
        /// null, so callers that test IsNullOrEmpty treat it the same way.
        /// </summary>
        internal string GetMountPoint(string p_MountPath)
        {
            string sMount = null;
            try
            {
                // The 250-character buffer size matches the ucchMax passed to QueryDosDevice.
                StringBuilder sb = new StringBuilder(250);

                string sDrive = Path.GetPathRoot(p_MountPath).Replace("\\", "");
                if (!string.IsNullOrEmpty(sDrive))
                {
                    QueryDosDevice(sDrive, sb, 250);
                }

                if (sb.ToString().Contains("\\??\\"))
                    sMount = string.Empty;
                else
                    sMount = p_MountPath;
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
            return sMount;
        }
        internal void addFixedDrivesToComboBox(ref ComboBox  ComboBoxPartition, ArrayList p_arrFixedDrives)
        {
            try
            {
                foreach (string driveName in p_arrFixedDrives)
                {
                    if (!string.IsNullOrEmpty(GetMountPoint(driveName)) && ComboBoxPartition!=null)
                        ComboBoxPartition.Items.Add(driveName);
                }
               
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
        }

        #endregion

        /// <summary>
        /// Returns the text between the first two double quotes. For example, key = "C:\vm" gives
        /// C:\vm. It returns empty when there are fewer than two quotes.
        /// </summary>
        internal string getDoubleQuottedString(string p_strToParse)
        {
            string strDoubleQuotted=string.Empty;
            try
            {
                if (!string.IsNullOrEmpty(p_strToParse))
                {
                    string sDoubleQuote = "\"";
                    int pDoubleQuote = -1;
                    int lastDoubleQuote = -1;
                    int length = 0;

                    pDoubleQuote = p_strToParse.IndexOf(sDoubleQuote);
                    if (-1 != pDoubleQuote)
                    {
                        pDoubleQuote += 1;
                        lastDoubleQuote = p_strToParse.IndexOf(sDoubleQuote, pDoubleQuote);
                        if (-1 != lastDoubleQuote)
                        {
                            length = lastDoubleQuote - pDoubleQuote;
                            strDoubleQuotted = p_strToParse.Substring(pDoubleQuote, length);
                        }
                    }
                }
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
            return strDoubleQuotted;
        }

        internal string getValueFrmVMX(string p_VMFolderPath, string p_Key)
        {
            return string.Empty;
        }

        /// <summary>
        /// Follows the first child at each level down to p_iNodeLevel and returns the child nodes
        /// of the node at p_iNodeIndex on that level; a node with no children ends the search.
        /// </summary>
        internal TreeNodeCollection GetNodeCollectionAt(int p_iNodeLevel,int p_iNodeIndex, ref SysTreeView p_sysTreeView)
        {
            TreeNodeCollection subNodes = p_sysTreeView.Nodes;
            try
            {
                for (int nIndex = 0; nIndex < subNodes.Count; nIndex = 0)
                {
                    TreeNode treeNode = subNodes[nIndex];
                    if (treeNode.Level == p_iNodeLevel)
                    {
                        subNodes = subNodes[p_iNodeIndex].Nodes;
                        break;
                    }
                    else
                    {
                        subNodes = treeNode.Nodes;
                    }
                }
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
            return subNodes;
        }

        internal ArrayList GetSelectedFolderIds(ref SysTreeView p_sysTreeView)
        {
            ArrayList p_arrFolderIds = new ArrayList();
            try
            {
                findSelectedNodesRecursively(p_sysTreeView.Nodes, ref p_arrFolderIds);

            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
            return p_arrFolderIds;
        }

        /// <summary>
        /// This counts checked nodes with a Tag below the root level. Each one adds a FolderID with
        /// the tag's folder node number, and the whole subtree is searched whether or not the
        /// parent is checked.
        /// </summary>
        private void findSelectedNodesRecursively(TreeNodeCollection SubNodeColl, ref ArrayList arrSelFolderIds)
        {
            try
            {                
                FolderID objFolderId = null;
                foreach (TreeNode treeNode in SubNodeColl)
                {                    
                    if (treeNode.Tag != null && treeNode.Checked && treeNode.Level >= 1)
                    {
                        string strFolderId = (string)treeNode.Tag;
                        objFolderId = new FolderID();
                        objFolderId.FolderNodeNumber = Convert.ToInt64(strFolderId);
                        arrSelFolderIds.Add(objFolderId);
                    }
                    if (treeNode.Nodes != null && treeNode.Nodes.Count > 0)
                    {
                        findSelectedNodesRecursively(treeNode.Nodes, ref arrSelFolderIds);
                    }
                }
            }
            catch (Exception objExc)
            {
                LogError(objExc);// Log Error mesage
            }
        }
        #endregion
    }
}
