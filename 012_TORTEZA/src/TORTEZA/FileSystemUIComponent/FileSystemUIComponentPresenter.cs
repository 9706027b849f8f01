using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using TORTEZA.FileSystemItems;
using SysFramework.Tools;

namespace TORTEZA.FileSystemUIComponent
{
    internal class FileSystemUIComponentPresenter
    {
        #region Private Member

        internal ViewModelManager objViewModelManager;
        private SYSLocalLibrary.ClassResourceManager objResourceManager;
        internal MailFileDataView objMailFileDataView;
        internal FileSystemUIComponent objFileSystemComponent;
        private static FileSystemUIComponentPresenter objFSUICompPresenter;
        /// <summary>
        /// Maps a reader ID, taken from the root node's tag, to the folder objects ticked under
        /// that root. A key is removed once its list becomes empty, so an entry exists only while
        /// at least one folder is ticked.
        /// </summary>
        private Dictionary<string, List<Object>> ReaderIDToSelectedFoldersMap;

        #endregion

        #region Constructor

        /// <summary>
        /// Both constructors load app settings and icons through the shared manager and start with
        /// no ticked folders.
        /// </summary>
        public FileSystemUIComponentPresenter()
        {
            objViewModelManager = ViewModelManager.GetManagerInstance();
            objViewModelManager.ReadAppSettings();
            objViewModelManager.InitializeResourceIcons();
            ReaderIDToSelectedFoldersMap = new Dictionary<string, List<Object>>();
        }

        public FileSystemUIComponentPresenter(FileSystemUIComponent p_objUIComponent)
        {
            this.objFileSystemComponent = p_objUIComponent;
            objViewModelManager = ViewModelManager.GetManagerInstance();
            objViewModelManager.ReadAppSettings();
            objViewModelManager.InitializeResourceIcons();
            ReaderIDToSelectedFoldersMap = new Dictionary<string, List<Object>>();
        }

        #endregion

        #region Internal Functions
        /// <summary>
        /// Creates the shared instance lazily with the parameterless constructor, so it starts with
        /// no UI component until ShowPartitions supplies one.
        /// </summary>
        internal static FileSystemUIComponentPresenter GetPresenterInstance()
        {
            if (objFSUICompPresenter == null)
            {
                objFSUICompPresenter = new FileSystemUIComponentPresenter();
            }
            return FileSystemUIComponentPresenter.objFSUICompPresenter;
        }

        /// <summary>
        /// To get file name from the file ID
        /// </summary>
        /// <param name="p_objID"></param>
        /// <returns></returns>
        internal string GetFileNameFromID(FileID p_objID, string p_objReaderID)
        {
            string strFileName = null;
            SysFile objFile = null;

            if ((null == p_objID) || (string.IsNullOrEmpty(p_objReaderID)))
            {
                return strFileName;
            }
            if (objViewModelManager != null)
            {
                objFile = objViewModelManager.GetFileObjFromFileID(p_objID, p_objReaderID);
                // Throws if the manager returns null for this ID, because Name is read without a
                // check.
                strFileName = objFile.Name;
            }
            return strFileName;
        }

        internal void CloseFile(string p_strReaderID)
        {
            objViewModelManager.CloseFileObject(p_strReaderID);
        }

        /// <summary>
        /// To display dropped file properties in a custom view
        /// </summary>
        /// <param name="p_objMailDataView"></param>
        /// <param name="p_objFileID"></param>
        internal void SetMailDataView(ref MailFileDataView p_objMailDataView, FileID p_objFileID, string p_strReaderID)
        {
            SysFile objFile=null;

            if ((null == p_objFileID) || (null == p_objMailDataView) || (string.IsNullOrEmpty(p_strReaderID)))
            {
                return;
            }
            try
            {
                if (objViewModelManager != null)
                {
                    objFile = objViewModelManager.GetFileObjFromFileID(p_objFileID, p_strReaderID);
                    if (objFile != null)
                    {
                        p_objMailDataView.NameText = objFile.Name;
                        p_objMailDataView.TypeText = GetFileType(objFile.Name);
                        // Only the first entry of FilePath is shown.
                        p_objMailDataView.FilePathText = objFile.FilePath[0].ToString();
                        SetDescription(p_objMailDataView, objFile);
                        
                        // Shows the raw size followed by the size divided by 1024, labelled KB.
                        p_objMailDataView.SizeOnDiskText = objFile.SizeOnDisk.ToString() +
                            " (" + (objFile.SizeOnDisk / 1024).ToString() + "KB)";
                        SetIconImage(ref p_objMailDataView, objFile);
						p_objMailDataView.m_objFile = objFile;
                        // Always true here, since an empty reader ID already returned at the top.
                        if (!(string.IsNullOrEmpty(p_strReaderID)))
                        {
                            p_objMailDataView.m_strReaderID = p_strReaderID;
                        }
                    }
                }
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
        }
        private void SetDescription(MailFileDataView p_objMailDataView, SysFile p_objFile)
        {
            try
            {
                if (!(string.IsNullOrEmpty(p_objFile.Name)))
                {
                    // The names are matched on their last letters without the dot, so "xost"
                    // counts as OST here. The icon choice below requires the dot. MBOX names get
                    // no description, and the existing text is left as it is.
                    if (p_objFile.Name.ToLower().EndsWith("ost"))
                    {
                        p_objMailDataView.FileDescText = objResourceManager.GetString("OST_FILE_DESC",
                            Common.AppSettings.AppLanguage);
                    }
                    else if (p_objFile.Name.ToLower().EndsWith("pst"))
                    {
                        p_objMailDataView.FileDescText = objResourceManager.GetString("PST_FILE_DESC",
                            Common.AppSettings.AppLanguage);
                    }
                    else if (p_objFile.Name.ToLower().EndsWith("edb"))
                    {
                        p_objMailDataView.FileDescText = objResourceManager.GetString("EDB_FILE_DESC",
                            Common.AppSettings.AppLanguage);
                    }
                }
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
        }

        private void SetIconImage(ref MailFileDataView p_objMailDataView, SysFile f_objFile)
        {
            if ((null != f_objFile) && (!(string.IsNullOrEmpty(f_objFile.Name))))
            {
                if (f_objFile.Name.ToLower().EndsWith(".edb"))
                {
                    p_objMailDataView.IconImage = TORTEZA.FileSystemUIComponent.Properties.Resources.edb;
                }
                else if (f_objFile.Name.ToLower().EndsWith(".pst"))
                {
                    p_objMailDataView.IconImage = TORTEZA.FileSystemUIComponent.Properties.Resources.pst;
                }
                else if (f_objFile.Name.ToLower().EndsWith(".ost"))
                {
                    p_objMailDataView.IconImage = TORTEZA.FileSystemUIComponent.Properties.Resources.ost;
                }
            }
        }

        /// <summary>
        /// When the user clicks on the viewer
        /// </summary>
        /// <param name="p_objFile"></param>
        internal void MailFileViewClick(SysFile p_objFile, string p_objReaderID)
        {
            if (objViewModelManager != null)
            {
                objViewModelManager.OpenMailFileInViewer(p_objFile, p_objReaderID);
            }
        }

        /// <summary>
        /// Gets the file type text
        /// </summary>
        /// <param name="p_strName"></param>
        /// <returns></returns>
        private string GetFileType(string p_strName)
        {
            string strFileType = null;
            string strExtn = null;

            if (string.IsNullOrEmpty(p_strName))
            {
                return strFileType;
            }
            try
            {
                // If the name has no '.', LastIndexOf returns -1 and Substring throws. The catch
                // logs it and the method returns null, as it does for an unlisted extension.
                strExtn = p_strName.Substring(p_strName.LastIndexOf('.'));
                strExtn = strExtn.ToLower();
                switch (strExtn)
                {
                    case ".pst":
                        // objResourceManager is null until one of the Read...FromResource methods
                        // has run. Any lookup before that throws and is logged here.
                        strFileType = objResourceManager.GetString("PST_INFO", Common.AppSettings.AppLanguage);
                        break;

                    case ".ost":
                        strFileType = objResourceManager.GetString("OST_INFO", Common.AppSettings.AppLanguage);
                        break;

                    case ".edb":
                        strFileType = objResourceManager.GetString("EDB_INFO", Common.AppSettings.AppLanguage);
                        break;

                    case ".mbox":
                        strFileType = objResourceManager.GetString("MBOX_INFO", Common.AppSettings.AppLanguage);
                        break;
                }
            }
            catch (Exception objException)
            {
                LogError(objException);
            }
            return strFileType;
        }

        internal void StartClick()
        {
            List<string> lstPaths = null;
            if (objViewModelManager != null)
            {
                lstPaths = objViewModelManager.Start();

                // An empty list from Start is reported as success and a non-empty one as failure.
                // A null list shows no alert.
                if (lstPaths != null && lstPaths.Count == 0)
                {
                    SysUtil.ShowAlert(Common.AppSettings.Company + " " + Common.AppSettings.Product,
                        Common.Message.SCAN_SUCCESS, Choice.OK, IconType.Information);
                }
                else if (lstPaths != null && lstPaths.Count > 0)
                {
                    SysUtil.ShowAlert(Common.AppSettings.Company + " " + Common.AppSettings.Product, 
                        Common.Message.SCAN_FAILED, Choice.OK, IconType.Information);
                }
            }
            // Runs even when there is no manager. It requires objFileSystemComponent to be set,
            // which the parameterless constructor does not do.
            objFileSystemComponent.HideTaskLabels();
        }

        private void ScanWorker_DoWork(object sender, System.ComponentModel.DoWorkEventArgs e)
        {
          
        }

        internal void ExportClick()
        {
        }

        internal void CloseClick()
        {

        }

        internal void ExitClick()
        {
        }

        internal void BuyClick()
        {
        }

        internal void HelpClick()
        {
        }

        internal void AboutUsClick()
        {
        }

        /// <summary>
        /// To check for prerequisites.
        /// </summary>
        internal void CheckPreRequisiteClick(bool checkFlag)
        {
            try
            {
                Requisite objRequisite = new Requisite();
                objRequisite.AccessToFileSystem = true;
                // The result is not used. Only exceptions are acted on, and they are logged.
                bool bResult = SysFramework.Tools.SysUtil.CheckPrerequisite(objRequisite, checkFlag);
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
        }

        /// <summary>
        /// Retrieves the root node for any given node.
        /// </summary>
        /// <param name="p_objNode"></param>
        /// <returns></returns>
        internal TreeNode GetRoot(TreeNode p_objNode)
        {
            TreeNode objRootNode = p_objNode;
            if (p_objNode == null)
            {
                return p_objNode;
            }
            // The walk climbs parents until it reaches level 0, the top of the tree that holds
            // this node.
            while (objRootNode.Level != 0)
            {
                objRootNode = objRootNode.Parent;
            }
            return objRootNode;
        }

        /// <summary>
        /// Node change event of Treeview in file browser control
        /// </summary>
        /// <param name="p_objCheckedNode"></param>
        internal void NodeChecked(TreeNode p_objCheckedNode)
        {
            TreeNode objRootNode = null;
            TagProperies tagRootNode = null;
            TagProperies tagSelectedNode = null;
            string strReaderID = null;
            List<Object> result = null;

            if (p_objCheckedNode == null)
            {
                return;
            }
            try
            {
                objRootNode = GetRoot(p_objCheckedNode);
                // The root node's tag holds the reader ID string. Every checked node is grouped
                // under the root of its own tree.
                tagRootNode = (TagProperies)objRootNode.Tag;
                strReaderID = (string)(tagRootNode.objTag);
                tagSelectedNode = (TagProperies)(p_objCheckedNode.Tag);

                if (p_objCheckedNode.Checked)
                {
                    if (!(ReaderIDToSelectedFoldersMap.ContainsKey(strReaderID)))
                    {
                        result = new List<Object>();
                        // The type is matched by its full name, lower-cased, so only objects whose
                        // exact type is SysFolder are recorded. Derived types and file nodes are
                        // ignored, and a new list is never added to the map empty.
                        if (tagSelectedNode.objTag.GetType().ToString().ToLower().Equals
                            ("torteza.filesystemitems.sysfolder"))
                        {
                            result.Add(tagSelectedNode.objTag);
                            ReaderIDToSelectedFoldersMap.Add(strReaderID, result);
                        }
                    }
                    else
                    {
                        result = ReaderIDToSelectedFoldersMap[strReaderID];
                        if (tagSelectedNode.objTag.GetType().ToString().ToLower().Equals
                            ("torteza.filesystemitems.sysfolder"))
                        {
                            result.Add(tagSelectedNode.objTag);
                            ReaderIDToSelectedFoldersMap[strReaderID] = result;
                        }
                    }
                }
                else
                {
                    // Unticking drops only this node's object. The map key goes only when the last
                    // folder for that reader is unticked.
                    result = ReaderIDToSelectedFoldersMap[strReaderID];
                    result.Remove(tagSelectedNode.objTag);
                    ReaderIDToSelectedFoldersMap[strReaderID] = result;
                    if (result.Count == 0)
                    {
                        ReaderIDToSelectedFoldersMap.Remove(strReaderID);
                    }
                }
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
        }

        /// <summary>
        /// Checks if any folder node is selected in the file browser.
        /// </summary>
        /// <returns></returns>
        internal bool CheckIfAnyFolderSelected()
        {
            bool bAnyFolderChecked = false;
            List<Object> result = null;

            // A reader whose list is empty does not count as a selection. The loop looks for the
            // first non-empty list.
            if ((ReaderIDToSelectedFoldersMap == null) || (ReaderIDToSelectedFoldersMap.Count == 0))
            {
                return bAnyFolderChecked;
            }
            try
            {
                foreach (string strKey in ReaderIDToSelectedFoldersMap.Keys)
                {
                    result = ReaderIDToSelectedFoldersMap[strKey];
                    if ((result != null) && (result.Count > 0))
                    {
                        bAnyFolderChecked = true;
                        break;
                    }
                }
            }
            catch (Exception objExc)
            {
                this.LogError(objExc);
            }
            return bAnyFolderChecked;
        }

        /// <summary>
        /// Makes a call to view model manager
        /// </summary>
        /// <param name="p_objSearchParams"></param>
        internal void ProcessSearch(Common.SearchParams p_objSearchParams)
        {
            Common.SearchParams objSearchParams = null;
            // A fresh parameter object is built and only the listed fields are copied. Any other
            // field of the caller's object is not passed on.
            objSearchParams=new Common.SearchParams();
            if (p_objSearchParams == null)
            {
                return;
            }
            try
            {
                objSearchParams.FilterType = p_objSearchParams.FilterType;
                // The search gets the same dictionary instance, not a copy, so later ticks and
                // unticks change what this object refers to.
                objSearchParams.ReaderIDToSelectedFoldersMap = ReaderIDToSelectedFoldersMap;
                objSearchParams.TextToSearch = p_objSearchParams.TextToSearch;
                objSearchParams.To = p_objSearchParams.To;
                objSearchParams.From = p_objSearchParams.From;
                objViewModelManager.Search(objSearchParams);
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
        }

        /// <summary>
        /// Makes a call to view model manager to scan the selected partition.
        /// </summary>
        /// <param name="p_objPartitionToScan"></param>
        internal void ScanClick(PartitionInfo p_objPartitionToScan)
        {
            if (objViewModelManager != null)
            {
                objViewModelManager.Scan(p_objPartitionToScan);
            }
        }

        /// <summary>
        /// If the returned preview model type is partitionview then 
        /// this function is invoked.
        /// </summary>
        /// <param name="p_objPartitions"></param>
        internal void ShowPartitions(PartitionInfo[] p_objPartitions)
        {
            // When no component exists yet, one is created here so the partitions have a tree to
            // go into.
            if (objFileSystemComponent == null)
            {
                objFileSystemComponent = new FileSystemUIComponent();
            }
            objFileSystemComponent.AddPartitionsToTreeView(p_objPartitions);
        }

		/// <summary>
        /// Handles Logging for <c>Exception</c>
        /// </summary>
        /// <param name="p_objExc">Represents errors that occur during application execution.</param>
        /// <returns>void</returns>
        private void LogError(System.Exception p_objExc)
        {
            if (p_objExc != null)
            {
                Common.LogFile.Error(p_objExc.Message);
                Common.LogFile.Error(p_objExc.StackTrace);
            }
        }

        /// <summary>
        /// Adds a file node for the given path to the treeview.
        /// </summary>
        /// <param name="p_strPath"></param>
        internal void AddFileNode(string p_strPath, string p_objReaderID)
        {
            if (objFileSystemComponent != null)
            {
                objFileSystemComponent.AddFileNodeToTreeView(p_strPath, p_objReaderID);
            }
        }

        /// <param name="p_strDefaultNamespace"></param>
        /// <param name="p_objAssembly"></param>
        internal void ReadMailFileDataViewLabelsFromResource(string p_strDefaultNamespace,
            System.Reflection.Assembly p_objAssembly)
        {
            try
            {
                // The first call of either Read...FromResource method creates the resource
                // manager, and later calls reuse it whatever namespace or assembly they pass.
                if (objResourceManager == null)
                {
                    objResourceManager = new SYSLocalLibrary.ClassResourceManager(
                        p_strDefaultNamespace, p_objAssembly);
                }
                // objMailFileDataView must be set before this call, otherwise the failure is only
                // logged.
                this.objMailFileDataView.LabelFileInfo = objResourceManager.GetString("MAILFILEDATAVIEW_TITLE",
                    Common.AppSettings.AppLanguage);
                this.objMailFileDataView.LabelFileDesc = objResourceManager.GetString(
                    "MAILFILEDATAVIEW_LABEL_FILE_DESC", Common.AppSettings.AppLanguage);
                this.objMailFileDataView.LabelFileName = objResourceManager.GetString(
                    "MAILFILEDATAVIEW_LABEL_NAME", Common.AppSettings.AppLanguage);
                this.objMailFileDataView.LabelFileType = objResourceManager.GetString(
                    "MAILFILEDATAVIEW_LABEL_TYPE", Common.AppSettings.AppLanguage);
                this.objMailFileDataView.LabelFilePath = objResourceManager.GetString(
                    "MAILFILEDATAVIEW_LABEL_FILE_PATH", Common.AppSettings.AppLanguage);
                this.objMailFileDataView.LabelSizeOnDisk = objResourceManager.GetString(
                    "MAILFILEDATAVIEW_LABEL_SIZEONDISK", Common.AppSettings.AppLanguage);
                this.objMailFileDataView.LabelView = objResourceManager.GetString(
                    "MAILFILEDATAVIEW_LABEL_VIEWCONTENTS", Common.AppSettings.AppLanguage);
            }
            catch (Exception objExc)
            {
                this.LogError(objExc);
            }
        }

        /// <param name="p_strDefaultNamespace"></param>
        /// <param name="p_objAssembly"></param>
        internal void ReadFormLabelsFromResourceFile(string p_strDefaultNamespace,
            System.Reflection.Assembly p_objAssembly)
        {
            try
            {
                if (objResourceManager == null)
                {
                    objResourceManager = new SYSLocalLibrary.ClassResourceManager(
                        p_strDefaultNamespace, p_objAssembly);
                }
                objFileSystemComponent.FileToolStripMenuItemText = objResourceManager.GetString(
                    "FILESYSTEMUICOMPONENT_TOOLSTRIP_FILE", Common.AppSettings.AppLanguage);
                objFileSystemComponent.HelpToolStripMenuItemText = objResourceManager.GetString(
                    "FILESYSTEMUICOMPONENT_TOOLSTRIP_HELP", Common.AppSettings.AppLanguage);
                objFileSystemComponent.ScanFileToolStripMenuItemText = objResourceManager.GetString(
                    "FILESYSTEMUICOMPONENT_TOOLSTRIP_SCAN", Common.AppSettings.AppLanguage);
                objFileSystemComponent.ExtractToolStripMenuItemText = objResourceManager.GetString(
                    "FILESYSTEMUICOMPONENT_TOOLSTRIP_EXTRACT", Common.AppSettings.AppLanguage);
                objFileSystemComponent.ExtractAsOriginalToolStripMenuItemText = objResourceManager.GetString(
                    "FILESYSTEMUICOMPONENT_TOOLSTRIP_EXTRACTASORGNL", Common.AppSettings.AppLanguage);
                objFileSystemComponent.BuyToolStripMenuItemText = objResourceManager.GetString(
                    "FILESYSTEMUICOMPONENT_TOOLSTRIP_BUY", Common.AppSettings.AppLanguage);
                objFileSystemComponent.ExitToolStripMenuItemText = objResourceManager.GetString(
                    "FILESYSTEMUICOMPONENT_TOOLSTRIP_EXIT", Common.AppSettings.AppLanguage);
                objFileSystemComponent.HelpToolStripMenuItemText = objResourceManager.GetString(
                    "FILESYSTEMUICOMPONENT_TOOLSTRIP_HELP", Common.AppSettings.AppLanguage);
                objFileSystemComponent.AboutUsToolStripMenuItemText = objResourceManager.GetString(
                    "FILESYSTEMUICOMPONENT_TOOLSTRIP_ABOUTUS", Common.AppSettings.AppLanguage);
                objFileSystemComponent.HelpContentsToolStripMenuItemText = objResourceManager.GetString(
                    "FILESYSTEMUICOMPONENT_TOOLSTRIP_HELPCONTENTS", Common.AppSettings.AppLanguage);
                objFileSystemComponent.ActivateToolStripMenuItemText = objResourceManager.GetString(
                    "FILESYSTEMUICOMPONENT_TOOLSTRIP_ACTIVATE", Common.AppSettings.AppLanguage);
                objFileSystemComponent.CheckPreToolStripMenuItemText = objResourceManager.GetString(
                    "FILESYSTEMUICOMPONENT_TOOLSTRIP_CHECKPREREQUISITE", Common.AppSettings.AppLanguage);

                objFileSystemComponent.ScanToolStripButtonText = objResourceManager.GetString(
                    "FILESYSTEMUICOMPONENT_TOOLSTRIP_SCAN", Common.AppSettings.AppLanguage);
                objFileSystemComponent.ExtractToolStripButtonText = objResourceManager.GetString(
                    "FILESYSTEMUICOMPONENT_TOOLSTRIP_EXTRACT", Common.AppSettings.AppLanguage);
                objFileSystemComponent.ExtractAsOriginalToolStripButtonText = objResourceManager.GetString(
                    "FILESYSTEMUICOMPONENT_TOOLSTRIP_EXTRACTASORGNL", Common.AppSettings.AppLanguage);
                objFileSystemComponent.BuyToolStripButtonText = objResourceManager.GetString(
                    "FILESYSTEMUICOMPONENT_TOOLSTRIP_BUY", Common.AppSettings.AppLanguage);
                objFileSystemComponent.ActivateToolStripButtonText = objResourceManager.GetString(
                    "FILESYSTEMUICOMPONENT_TOOLSTRIP_ACTIVATE", Common.AppSettings.AppLanguage);
                objFileSystemComponent.ExitToolStripButtonText = objResourceManager.GetString(
                    "FILESYSTEMUICOMPONENT_TOOLSTRIP_EXIT", Common.AppSettings.AppLanguage);
                
                objFileSystemComponent.LabelDeleted = objResourceManager.GetString(
                    "FILESYSTEMUICOMPONENT_LABEL_DELETED", Common.AppSettings.AppLanguage);
                objFileSystemComponent.LabelScanning = objResourceManager.GetString(
                    "FILESYSTEMUICOMPONENT_LABEL_SCANNING", Common.AppSettings.AppLanguage);
            }
            catch (Exception objExc)
            {
                LogError(objExc);
            }
        }

        /// <summary>
        /// Called when a partition node is clicked.
        /// </summary>
        /// <param name="p_Partition"></param>
        internal void ShowPartitionInfo(PartitionInfo p_Partition)
        {
        }

        /// <summary>
        /// Called when a folder node is clicked.
        /// </summary>
        /// <param name="p_strReaderID"></param>
        /// <param name="p_objFolder"></param>
        internal void ShowFolderItems(string p_strReaderID, SysFolder p_objFolder)
        {
            if (objViewModelManager != null)
            {
                objViewModelManager.GetFolderItems(p_strReaderID, p_objFolder);
            }
        }

        /// <summary>
        /// To display the folder and all its child folders in a treeview
        /// </summary>
        /// <param name="p_strReaderID"></param>
        internal void ShowPartitionItems(string p_strReaderID)
        {
            if (objViewModelManager != null)
            {
                objViewModelManager.GetRootDirectoryItems(p_strReaderID);
            }
        }

        /// <param name="p_objFolder"></param>
        internal void AddFolder(SysFolder p_objFolder)
        {
            if (objFileSystemComponent != null)
            {
                // Throws if p_objFolder is null, since Name is read without a check.
                objFileSystemComponent.LabelCurrentFolder = p_objFolder.Name;
                objFileSystemComponent.AddFolderToTreeView(p_objFolder);
                // Pumps pending window messages so the tree and the current-folder label repaint
                // while folders are still being added.
                Application.DoEvents();
            }
        }
        
        /// <summary>
        /// To check whether the given file is an email file (mailbox file).
        /// </summary>
        /// <param name="p_strFileName"></param>
        /// <returns>True - If the file is an email file, else False.</returns>
        internal bool IsEMailFile(string p_strFileName)
        {
            bool bIsMailFile = false;
            if (!String.IsNullOrEmpty(p_strFileName))
            {
                p_strFileName = p_strFileName.ToLower();
                // The name is lower-cased first, so the extension test ignores case.
                if (p_strFileName.EndsWith(".pst") || p_strFileName.EndsWith(".ost") ||
                    p_strFileName.EndsWith(".edb") || p_strFileName.EndsWith(".mbox"))
                {
                    bIsMailFile = true;
                }
            }
            return bIsMailFile;
        }

        /// <param name="p_objFile"></param>
        internal void AddFile(SysFile p_objFile, string p_strReaderID)
        {
            if (objFileSystemComponent != null)
            {
                objFileSystemComponent.AddFileInfo(p_objFile, p_strReaderID);
            }
        }

        /// <summary>
        /// Called when any file is clicked.
        /// </summary>
        /// <param name="p_objFileID"></param>
        internal void FileClick(FileID p_objFileID, string p_strFileName)
        {

        }

        /// <summary>
        /// To save a specified file in the preview folder
        /// </summary>
        /// <param name="PreViewFolderPath"></param>
        /// <param name="p_FileName"></param>
        /// <param name="p_objSysFileID"></param>
        /// <returns></returns>
        internal string ExtractFileForPreview(string PreViewFolderPath, string p_FileName,
            FileID p_objSysFileID, string p_strReaderID)
        {
            string strFilePath=null;
            // Returns null without saving when the folder, file name or reader ID is empty, or
            // when there is no manager. The file ID itself is not checked here.
            if ((string.IsNullOrEmpty(PreViewFolderPath)) || (string.IsNullOrEmpty(p_FileName)) ||
                (string.IsNullOrEmpty(p_strReaderID)))
            {
                return strFilePath;
            }
            if (objViewModelManager != null)
            {
                strFilePath = objViewModelManager.SaveFile(p_objSysFileID, PreViewFolderPath, p_FileName, p_strReaderID);
            }
            return strFilePath;
        }

        #endregion
    }
}
