using System;
using System.IO;
using System.Data;
using System.Drawing;
using System.Collections;
using System.Windows.Forms;
using System.Reflection;
using TORTEZA.FileSystemItems;
using System.Runtime.InteropServices;
using SysCommon = SysFramework.Tools.SysUtil;
using ApplicationSettings = PrinoVex.UIFramework.Settings;
using SysTableLayoutPanel = SysFramework.Tools.SysTableLayout.SysTableLayoutPanel;

namespace TORTEZA.FileSystemUIComponent
{
    /// <summary>
    /// Main window for exploring and searching the scanned image files.
    /// </summary>
    public class FileSystemUIComponent : System.Windows.Forms.Form
    {
        public const uint SHGFI_ICON = 0x000000100;     // get icon
        public const uint SHGFI_DISPLAYNAME = 0x000000200;     // get display name
        public const uint SHGFI_TYPENAME = 0x000000400;     // get type name
        public const uint SHGFI_ATTRIBUTES = 0x000000800;     // get attributes
        public const uint SHGFI_ICONLOCATION = 0x000001000;     // get icon location
        public const uint SHGFI_EXETYPE = 0x000002000;     // return exe type
        public const uint SHGFI_SYSICONINDEX = 0x000004000;     // get system icon index
        public const uint SHGFI_LINKOVERLAY = 0x000008000;     // put a link overlay on icon
        public const uint SHGFI_SELECTED = 0x000010000;     // show icon in selected state
        public const uint SHGFI_ATTR_SPECIFIED = 0x000020000;     // get only specified attributes
        public const uint SHGFI_LARGEICON = 0x000000000;     // get large icon
        public const uint SHGFI_SMALLICON = 0x000000001;     // get small icon
        public const uint SHGFI_OPENICON = 0x000000002;     // get open icon
        public const uint SHGFI_SHELLICONSIZE = 0x000000004;     // get shell size icon
        public const uint SHGFI_PIDL = 0x000000008;     // pszPath is a pidl
        public const uint SHGFI_USEFILEATTRIBUTES = 0x000000010;     // use passed dwFileAttribute
        public const uint SHGFI_ADDOVERLAYS = 0x000000020;     // apply the appropriate overlays
        public const uint SHGFI_OVERLAYINDEX = 0x000000040;     // Get the index of the overlay
        private uint FILE_ATTRIBUTE_NORMAL = 0x00000080;
        /// <summary>
        /// The value 0x10 is the Win32 directory attribute. It is passed to SHGetFileInfo together
        /// with SHGFI_USEFILEATTRIBUTES, so the shell picks an icon from the attribute alone and
        /// never looks for the path on disk.
        /// </summary>
        private uint FILE_ATTRIBUTE_DIRECTORY = 0x00000010;
        //Set Mailbox node to checked by default
        private bool DEFAULT_NODE_STATE = true;
        #region Member Functions

        #region WIN32-SDK external functions..
        /// <summary>
        /// WIN32-SDK external function - SHGetFileInfol - to retrieve icon.
        /// </summary>
        /// <param name="pszPath"></param>
        /// <param name="dwFileAttributes"></param>
        /// <param name="psfi"></param>
        /// <param name="cbFileInfo"></param>
        /// <param name="uFlags"></param>
        /// <returns></returns>
        [DllImport("shell32.dll", EntryPoint = "SHGetFileInfo", CharSet = CharSet.Auto)]
        public static extern IntPtr SHGetFileInfo(string pszPath, uint dwFileAttributes,
          ref SHFILEINFO psfi, uint cbFileInfo, uint uFlags);

        /// <summary>
        /// WIN32-SDK external function - DestroyIcon - to release memory.
        /// </summary>
        /// <param name="hIcon"></param>
        /// <returns></returns>
        [DllImport("user32.dll", EntryPoint = "DestroyIcon")]
        public static extern bool DestroyIcon(IntPtr hIcon);
        #endregion

        /// <summary>
        /// Get the icon.
        /// </summary>
        /// <param name="name"></param>
        /// <param name="isFolder"></param>
        /// <returns></returns>
        public Icon GetFileIcon(string name, bool isFolder)
        {
            Icon retVal = null;

            
            try
            {
                SHFILEINFO shinfo = new SHFILEINFO();
                // Small icon, handle wanted, and attributes taken from the argument rather than
                // from a real file.
                uint SHGFI_FLAGS = SHGFI_SMALLICON |
                                                        SHGFI_ICON |
                                                        SHGFI_USEFILEATTRIBUTES;

                if (isFolder)
                {
                    // Folders get the open-folder variant of the icon.
                    SHGFI_FLAGS = SHGFI_FLAGS | SHGFI_OPENICON;
                    SHGetFileInfo(name, FILE_ATTRIBUTE_DIRECTORY, ref shinfo, (uint)Marshal.SizeOf(shinfo), SHGFI_FLAGS);
                }
                else
                {
                    SHGetFileInfo(name, FILE_ATTRIBUTE_NORMAL, ref shinfo, (uint)Marshal.SizeOf(shinfo), SHGFI_FLAGS);
                }
              
                // The handle is cloned before DestroyIcon releases it, so the returned Icon owns
                // its own copy. Reversing these two lines would hand back an icon built on a
                // destroyed handle. If SHGetFileInfo fills no icon, hIcon stays zero, FromHandle
                // throws, the error is logged and null is returned.
                retVal = (Icon)Icon.FromHandle(shinfo.hIcon).Clone();
                DestroyIcon(shinfo.hIcon);
            }
            catch (Exception ex)
            {
                LogError(ex);
            }
            return retVal;
        }

        /// <summary>
        /// Writes error messages for the exceptions into log file
        /// </summary>
        /// <param name="p_objExc">Exception object</param>
        private void LogError(Exception p_objExc)
        {

            if (p_objExc != null)
            {
                // The message and the stack trace are logged as two separate entries. A null
                // exception logs nothing.
                Common.LogFile.Error(p_objExc.Message);
                Common.LogFile.Error(p_objExc.StackTrace);
            }

        }

        #endregion

        #region Member Variables
        private Helper m_objHelper = new Helper();

        private ImageList m_imgList = new ImageList();
        private DataTable m_dataTable;
        private bool m_bIsGetFldItemsInProgress;
        private bool m_blIsScanning = false;
        private string m_strSelPartition = string.Empty;
        private static FileSystemUIComponentPresenter objFSUICompPresenter;
        private ExploreUsrCntrl m_objExploreUsrCntrl;
        private SearchUsrCntrl m_objSrchUsrCntrl;
        PromotingView objPromotingView;
        #endregion

        #region Properties..
        uint m_uiFileCount = 0;

        internal string FileToolStripMenuItemText
        {
            set
            {
                this.fileToolStripMenuItem.Text = value;
            }
        }

        internal string ScanFileToolStripMenuItemText
        {
            set
            {
                this.scanFileToolStripMenuItem.Text = value;
            }
        }

        internal string ExtractToolStripMenuItemText
        {
            set
            {
                this.ExtractToolStripMenuItem.Text = value;
            }
        }

        internal string ExtractAsOriginalToolStripMenuItemText
        {
            set
            {
                this.Extract_as_orig_toolStripMnuItem.Text = value;
            }
        }

        internal string BuyToolStripMenuItemText
        {
            set
            {
                this.BuyToolStripMenuItem.Text = value;
            }
        }

        internal string ExitToolStripMenuItemText
        {
            set
            {
                this.exitToolStripMenuItem.Text = value;
            }
        }

        internal string HelpToolStripMenuItemText
        {
            set
            {
                this.helpToolStripMenuItem.Text = value;
            }
        }

        internal string AboutUsToolStripMenuItemText
        {
            set
            {
                this.aboutUsToolStripMenuItem.Text = value;
            }
        }

        internal string HelpContentsToolStripMenuItemText
        {
            set
            {
                this.helpContentsToolStripMenuItem.Text = value;
            }
        }

        internal string ActivateToolStripMenuItemText
        {
            set
            {
                this.activateToolStripMenuItem.Text = value;
            }
        }

        internal string CheckPreToolStripMenuItemText
        {
            set
            {
                this.checkPrerequisiteToolStripMenuItem.Text = value;
            }
        }

        internal string ScanToolStripButtonText
        {
            set
            {
                this.toolStripBtn_Scan.Text = value;
            }
        }

        internal string ExtractToolStripButtonText
        {
            set
            {
                this.toolStripBtn_Extract.Text = value;
            }
        }

        internal string ExtractAsOriginalToolStripButtonText
        {
            set
            {
                this.toolStripBtn_ExtractAsOrig.Text = value;
            }
        }

        internal string BuyToolStripButtonText
        {
            set
            {
                this.toolStrpBtn_Buy.Text = value;
            }
        }

        internal string ActivateToolStripButtonText
        {
            set
            {
                this.toolStripBtn_Activate.Text = value;
            }
        }

        internal string ExitToolStripButtonText
        {
            set
            {
                this.toolStripBtn_Exit.Text = value;
            }
        }

        internal string LabelScanning
        {
            set
            {
                this.sysLabelScanning.Text = value;
                // The scanning label has a fixed width of 97 in the designer. The tooltip repeats
                // the full text so a long folder name can still be read.
                m_objToolTip.SetToolTip(sysLabelScanning, sysLabelScanning.Text);
            }
        }

        internal string LabelCurrentFolder
        {
            set
            {
                this.sysLabelCurrentFolder.Text = value;
            }
        }

        internal string LabelDeleted
        {
            set
            {
                this.sysLabelDeleted.Text = value;
            }
        }

        #endregion

        #region Reader resources
        private string ReaderID = string.Empty;
        private int m_intXAxis = 0, m_intYAxis = 0;
        #endregion
        private System.Windows.Forms.ToolTip m_objToolTip;

        #region ctor()
        public FileSystemUIComponent()
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();
            //create a new instance of the data table
            m_dataTable = new DataTable();
            objFSUICompPresenter = FileSystemUIComponentPresenter.GetPresenterInstance();
            objFSUICompPresenter.objFileSystemComponent = this;

            // The name does not need to exist because GetFileIcon uses the attribute flags only.
            // This folder icon becomes index 0 of m_imgList, and AddPathComponents relies on that
            // index through ImageIndex = 0.
            Icon objIcon = GetFileIcon("hi", true);

            // Where the shell gives no icon (no shell32 under Mono) the resource folder icon stands in.
            m_imgList.Images.Add(objIcon ?? Properties.Resources.folder24);
            //Remove checkboxes for the treeview..
            sysTreeViewExplore.CheckBoxes = false;
            // The tooltip is created only after InitializeComponent. The LabelScanning setter uses
            // it, so that setter must not run before the constructor ends.
            m_objToolTip = new ToolTip();
        }
        #endregion 

        #region Event handling Functions

        [Obfuscation]
        private void FileSystemUIComponent_Load(object sender, System.EventArgs e)
        {
            string strPath = null;

            try
            {
                //Read resource string file content and update UI
                string strProdAndVersionInfo = ApplicationSettings.GetSettingValue("Company") + " " + ApplicationSettings.GetSettingValue("Product") + " " + ApplicationSettings.GetSettingValue("Version");
                
                this.Move += new EventHandler(FileSystemUIComponent_Move);

                this.Text = strProdAndVersionInfo;               
                // Form labels are read from the resource named after this type's full name in its
                // own assembly.
                objFSUICompPresenter.ReadFormLabelsFromResourceFile(this.GetType().Namespace + ".FileSystemUIComponent", typeof(FileSystemUIComponent).Assembly);
                // This runs before ShowImage below because the click handler is what creates
                // m_objExploreUsrCntrl. Without it the welcome image call would hit a null
                // control.
                exNavigationBar_Click(sender, e);

                //Load Welcome image
                strPath = System.Reflection.Assembly.GetExecutingAssembly().Location;
                // Strips the assembly file name so that only its folder remains. The Images
                // subfolder is looked up beside the executable.
                strPath = strPath.Substring(0, strPath.LastIndexOf(Path.DirectorySeparatorChar));
                strPath += Path.DirectorySeparatorChar + "Images" + Path.DirectorySeparatorChar + Common.WelcomeImageName;
                m_objExploreUsrCntrl.ShowImage(strPath);
                InitializeTreeView();
                this.SetFormBounds();
                // Passes true on the startup check. The menu item passes false.
                objFSUICompPresenter.CheckPreRequisiteClick(true);
            }
            catch (Exception ex)
            {
                LogError(ex);
            }         
        }

        private void SetFormBounds()
        {
            System.Drawing.Rectangle virtualScreenSize = System.Windows.Forms.SystemInformation.VirtualScreen;
            if (virtualScreenSize.Width >= 1280)
            {
                // Every division is integer division and truncates at each step. Example for a
                // virtual screen width of 1920: 960 + 120 + 60 = 1140 wide, 570 + 142 = 712 high,
                // left 240, top 1920x1080 gives 135.
                this.Width = SystemInformation.VirtualScreen.Width / 2 + (SystemInformation.VirtualScreen.Width / 2) / 2 / 2 + ((SystemInformation.VirtualScreen.Width / 2) / 2) / 2 / 2;
                this.Height = this.Width / 2 + (this.Width / 2) / 2 / 2;
                this.Left = SystemInformation.VirtualScreen.Width / 2 / 2 / 2;
                this.Top = SystemInformation.VirtualScreen.Height / 2 / 2 / 2;
            }
            else
            {
                // Example for a 1024x768 screen: 512 + 64 + 32 = 608 wide, 304 + 152 + 76 = 532
                // high, left 64 + 32 = 96, top 48.
                this.Width = SystemInformation.VirtualScreen.Width / 2 + (SystemInformation.VirtualScreen.Width / 2) / 2 / 2 + ((SystemInformation.VirtualScreen.Width / 2) / 2) / 2 / 2;
                this.Height = this.Width / 2 + (this.Width / 2) / 2 + (this.Width / 2) / 2 / 2;
                this.Left = SystemInformation.VirtualScreen.Width / 2 / 2 / 2 / 2 + (SystemInformation.VirtualScreen.Width / 2) / 2 / 2 / 2 / 2;
                this.Top = SystemInformation.VirtualScreen.Height / 2 / 2 / 2 / 2;

            }
        }

        void FileSystemUIComponent_Move(object sender, EventArgs e)
        {
            try
            {
                if (objPromotingView != null)
                {
                    // Keeps the side window docked to the right edge when the form is dragged. It
                    // is null until Shown has run.
                    objPromotingView.Left = this.Left + this.Width;
                    objPromotingView.Top = this.Top;
                }
            }
            catch (Exception ex)
            {
                LogError(ex);
            }

        }

        /// <summary>
        /// Initializes the tree views with image list
        /// </summary>
        private void InitializeTreeView()
        {
            ImageList objImgList = null;
            try
            {
                objImgList = new ImageList();
                objImgList.Images.Add(Common.IconKeys.FileNodeIcon, Properties.Resources.Mailbox);
                objImgList.Images.Add(Common.IconKeys.FolderIcon, Properties.Resources.folder24);
                objImgList.Images.Add(Common.IconKeys.PartitionIcon, Properties.Resources.Drive);

                sysTreeViewExplore.ImageList = objImgList;
                sysTreeViewSearch.ImageList = objImgList;
            }
            catch (Exception er)
            {
                LogError(er);
            }
        }

        /// <summary>
        /// Adds the VM folder nodes to the tree-view
        /// </summary>
        /// <param name="p_ReaderId">Reader id</param>
        /// <param name="p_VMFolderPath">Virtual Machine Folder path</param>
        internal void AddMachineNodes(string p_ReaderId, string p_VMFolderPath)
        {
            try
            {
                //Add nodes in both tree-views
                string[] arrPaths = p_VMFolderPath.Split("\\".ToCharArray());
                // The folder name is the last piece split on backslashes. A path ending in a
                // backslash yields an empty last piece here, and addNodeToTreeView derives its own
                // name from the path instead.
                string sFolderName = arrPaths[arrPaths.Length - 1];
                addNodeToTreeView(p_ReaderId, p_VMFolderPath, sFolderName, sysTreeViewExplore);
                addNodeToTreeView(p_ReaderId, p_VMFolderPath, sFolderName, sysTreeViewSearch);
            }
            catch (Exception ex)
            {
                LogError(ex);
            }
        }

        /// <summary>
        /// Adds the nodes to the tree view specified.
        /// </summary>
        /// <param name="p_ReaderId">Reader Id</param>
        /// <param name="p_VMFolderPath">Folder path associated with reader id</param>
        /// <param name="FolderName">Folder name (last component of the path)</param>
        /// <param name="p_treeView">Treeview</param>
        private void addNodeToTreeView(string p_ReaderId, string p_VMFolderPath, string FolderName, TreeView p_treeView)
        {
            try
            {
                string[] folderPath = null;
                string strFolderName = "";
                // strFolderName starts empty, so this branch always runs. The node text is the last
                // non-empty path component, so for example "C:\img\" gives "img".
                if (string.IsNullOrEmpty(strFolderName))
                {
                    {
                        folderPath = p_VMFolderPath.Split("\\".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                        strFolderName = folderPath[folderPath.Length - 1].Replace("\\", "");
                    }
                }
               
                TreeNode nodeToAdd = null;
                nodeToAdd = setMachineNodeProps(p_ReaderId, p_VMFolderPath, strFolderName);
                // A node without a tag, or with a reader id that is already listed, is not added
                // again. The tree's image list is switched to m_imgList only when a node is added.
                if (nodeToAdd.Tag != null && !this.NodeExists((string)nodeToAdd.Tag, p_treeView))
                {
                   
                    p_treeView.ImageList = m_imgList;
                    p_treeView.Nodes.Add(nodeToAdd);
                }
            }
            catch (Exception er)
            {
                LogError(er);
            }
        }

        /// <summary>
        /// Checks if the node exists
        /// </summary>
        /// <param name="tagValue">Tag value </param>
        /// <returns>True if exists, else false</returns>
        private bool NodeExists(string tagValue, TreeView p_TreeView)
        {
            bool retVal = false;
            try
            {
                for (int iNodeCnt = 0; iNodeCnt < p_TreeView.Nodes.Count; iNodeCnt++)
                {
                    TreeNode T = p_TreeView.Nodes[iNodeCnt];
                    // Tags are compared as strings with an ordinal-free CompareTo, and nodes
                    // without a tag are skipped.
                    if (T.Tag != null && ((string)T.Tag).CompareTo(tagValue) == 0)
                    {
                        retVal = true;
                        break;
                    }
                }
            }
            catch (Exception er)
            {
                LogError(er);
            }
            return retVal;
        }

        /// <summary>
        /// Sets the machine node properties.
        /// </summary>
        /// <param name="p_ReaderId">Reader Id</param>
        /// <param name="p_VMFolderPath">Virtual Machine folder path</param>
        /// <param name="FolderName">Folder name (last component in folder path)</param>
        /// <returns>The node associated with the Id</returns>
        private TreeNode setMachineNodeProps(string p_ReaderId, string p_VMFolderPath, string FolderName)
        {
            TreeNode machineNode = null;
            try
            {
                machineNode = new TreeNode();

                machineNode.Tag = p_ReaderId;
                machineNode.Text = FolderName;
                // New machine nodes start checked because of DEFAULT_NODE_STATE.
                machineNode.Checked = DEFAULT_NODE_STATE;
                machineNode.ToolTipText = p_VMFolderPath;
            }
            catch (Exception er)
            {
                LogError(er);
            }
            return machineNode;
        }


        /// <summary>
        /// Adds the path components as nodes where first level of
        /// hierarchy under the root node is a vm node.
        /// </summary>
        /// <param name="PathComponents">Components comprising the path.</param>
        private TreeNode AddPathComponents(string[] PathComponents, TreeView p_TreeView, int p_iRootNodeIndex, string p_NodeTag)
        {
            TreeNode childNode = null;
            try
            {

                // An existing tree reuses the root at the given index. An empty tree gets a new
                // root named after the first component, and the loop then also nests that first
                // component beneath it.
                if (p_TreeView.Nodes != null && p_TreeView.Nodes.Count > 0)
                {
                    childNode = p_TreeView.Nodes[p_iRootNodeIndex];
                }
                else
                {
                    ///Add vm node to the root node
                    childNode = new TreeNode(PathComponents[0]);
                    childNode.Checked = DEFAULT_NODE_STATE;
                    childNode.ImageIndex = 0;
                    if (!p_TreeView.Nodes.Contains(childNode))
                    {
                        p_TreeView.Nodes.Add(childNode);
                    }
                }

                TreeNode tempNode = null;
                for (int i = 0; i < PathComponents.Length; i++)
                {
                    string component = PathComponents[i];
                    // Empty components are skipped, so doubled or trailing separators create no
                    // blank nodes.
                    if (string.Empty == component) continue;
                    // Children are keyed by Name, so a component that already exists is walked
                    // into rather than duplicated.
                    if (!childNode.Nodes.ContainsKey(component))
                    {
                        tempNode = new TreeNode(component);
                        tempNode.ImageIndex = 0;
                        tempNode.Name = component;
                        tempNode.Checked = DEFAULT_NODE_STATE;
                        childNode.Nodes.Add(tempNode);
                        childNode = tempNode;
                    }
                    else
                    {
                        childNode = childNode.Nodes[component];
                    }

                    // Only the deepest node of the path receives the tag.
                    if ((i + 1) == PathComponents.Length)
                    {
                        childNode.Tag = p_NodeTag;
                    }
                }
            }
            catch (Exception er)
            {
                LogError(er);
            }
            return childNode;
        }

        /// <summary>
        /// Gets the root node index for folder specified
        /// </summary>
        /// <param name="p_folderID">folder ID</param>
        ///<returns>Returns the root node index from the treeview</returns> 
        private int getRootNodeIndex(FolderID p_folderID,TreeView p_TreeView)
        {
            // Returns -1 when no top-level node's tag matches the folder node number.
            int retIndex = -1;
            try
            {
                //get the index of the node associated with the root folder 
                int nodeCounter = 0;
                foreach (TreeNode visTreeNode in p_TreeView.Nodes)
                {
                    if (visTreeNode.Tag != null && ((string)visTreeNode.Tag).CompareTo(p_folderID.FolderNodeNumber) == 0)
                    {
                        retIndex = nodeCounter;
                        break;
                    }
                    nodeCounter++;
                }
            }
            catch (Exception er)
            {
                LogError(er);
            }
            return retIndex;

        }
        /// <summary>
        /// Scanning started..
        /// </summary>
        [Obfuscation]
        private void toolStripBtn_Scan_Click(object sender, System.EventArgs e)
        {
            try
            {
                DateTime dtStart = DateTime.Now;
                // Timings are written through the error logger, so they appear whenever error
                // logging is enabled.
                Common.LogFile.Error("Start time : " + DateTime.Now.ToString());
                // While this flag is set, AddFileInfo skips grid rows and only counts files.
                m_blIsScanning = true;
                this.toolStripBtn_Scan.Enabled = false;
                this.scanFileToolStripMenuItem.Enabled = false;

                // StartClick runs inside this handler: the end time is logged only after it
                // returns, and the Scan controls are disabled until then. If it throws, the
                // controls stay disabled and the flag stays set.
                objFSUICompPresenter.StartClick();

                DateTime dtEnd = DateTime.Now;
                Common.LogFile.Error("End time : " + DateTime.Now.ToString());
                Common.LogFile.Error("Total time for scanning : " + (dtEnd - dtStart));
                this.toolStripBtn_Scan.Enabled = true;
                this.scanFileToolStripMenuItem.Enabled = true;
                m_blIsScanning = false;
            }
            catch (Exception ex)
            {
                LogError(ex);
            }
        }

        /// <summary>
        /// Adds the folder details to tree-view
        /// </summary>
        /// <param name="p_objFolder">System folder object</param>
        internal void AddFolderToTreeView(SysFolder p_objFolder)
        {
            TreeNode[] foundNodes = null;
            TreeNode newNode = null;
            TreeNode currentNode = null;
            TreeNode Root = null;
            TagProperies nodeTag = null;

            TreeNode searchNode = null;

            try
            {
                
                if (p_objFolder != null)
                {
                    // A folder named "." is not added to either tree.
                    if (
                        !string.IsNullOrEmpty(p_objFolder.Name)
                        &&
                        p_objFolder.Name.Equals(".")
                        )
                    {
                        return;
                    }
                    
                    newNode = new TreeNode(p_objFolder.Name);
                    // The node name is the folder node number, which is the key that AddNode later
                    // searches for when children arrive.
                    newNode.Name = p_objFolder.FolderID.FolderNodeNumber.ToString();
                    nodeTag = new TagProperies();
                    nodeTag.objTag = p_objFolder;
                    newNode.Tag = nodeTag;
                    newNode.ImageKey = Common.IconKeys.FolderIcon;

                    // A TreeNode can belong to only one tree, so the search tree gets a clone. The
                    // clone shares the same TagProperies instance.
                    searchNode = (TreeNode)newNode.Clone();
                    AddNode(p_objFolder, ref foundNodes, ref currentNode, newNode, ref Root, ref sysTreeViewExplore);                    
                    AddNode(p_objFolder, ref foundNodes, ref currentNode, searchNode, ref Root, ref sysTreeViewSearch);                    
                }
                // Both trees are expanded on every folder added, even when the folder was skipped
                // or null.
                this.sysTreeViewExplore.ExpandAll();
                this.sysTreeViewSearch.ExpandAll();

                // Lets the window repaint while folders are added during a scan.
                Application.DoEvents();
            }
            catch (Exception er)
            {
                LogError(er);
            }
        }
        [Obfuscation]
        private void AddNode(SysFolder p_objFolder, ref TreeNode[] f_objNodesCollection, ref TreeNode f_objParent, TreeNode f_objNodeToAdd, ref TreeNode f_objRoot,ref SysFramework.Tools.SysTreeView.SysTreeView p_objTreeView)
        {
            try
            {
                // The root is always the last top-level node, so the image added most recently
                // must receive its folders and partitions before another image is added.
                f_objRoot = p_objTreeView.Nodes[p_objTreeView.Nodes.Count - 1];
                ///Get the parent node to which this node has to be added onto..
                f_objNodesCollection = f_objRoot.Nodes.Find(p_objFolder.ParentFolderID.ToString(), true);

                if (f_objNodesCollection != null && f_objNodesCollection.Length > 0)
                {
                    f_objParent = f_objNodesCollection[0];
                }
                else
                {
                    // The fallback parent is the node named after the first path component.
                    // Partition nodes are named by their label, so a top-level folder lands under
                    // its partition. A FolderPath without a backslash makes IndexOf return -1 and
                    // Substring throw; the throw is logged and the node is not added.
                    f_objNodesCollection = f_objRoot.Nodes.Find(p_objFolder.FolderPath.Substring(0, p_objFolder.FolderPath.IndexOf('\\')), true);
                    if (f_objNodesCollection != null && f_objNodesCollection.Length > 0)
                    {
                        f_objParent = f_objNodesCollection[0];
                    }
                }

                // If neither search matched, the node is added under whatever f_objParent held on
                // entry.
                f_objParent.Nodes.Add(f_objNodeToAdd);
            }
            catch (Exception er)
            {
                LogError(er);
            }
        }
        [Obfuscation]
        internal void AddFileNodeToTreeView(string p_strPath, string p_objReaderID)
        {
            // A file node is a top-level node. Its tag holds the reader id as a string, and the
            // Close menu and the root lookups rely on that tag.
            TreeNode fileNode = new TreeNode(p_strPath);
            TagProperies nodeTag = new TagProperies();
            TreeNode searchNode = null;
            try
            {
                fileNode.Text = p_strPath;
                fileNode.Name = p_strPath;
                nodeTag.objTag = p_objReaderID;
                fileNode.Tag = nodeTag;
                fileNode.ImageKey = Common.IconKeys.FileNodeIcon;
                // The search tree gets its own clone because a node cannot sit in two trees.
                searchNode = (TreeNode)fileNode.Clone();
                sysTreeViewExplore.Nodes.Add(fileNode);
                sysTreeViewSearch.Nodes.Add(searchNode);
                if (m_objSrchUsrCntrl == null)
                {
                    InitSearchControl();
                }
                // Search controls are enabled only when the first image appears. Later images find
                // them already enabled.
                if (sysTreeViewSearch.Nodes.Count == 1)
                {
                    m_objSrchUsrCntrl.EnabledUserControls();
                }
            }
            catch (Exception er)
            {
                LogError(er);
            }
        }

        /// <summary>
        /// Add the partitions to tree-view.
        /// </summary>
        /// <param name="p_objPartitions">partitions list</param>
        /// <returns></returns>
        internal void AddPartitionsToTreeView(PartitionInfo[] p_objPartitions)
        {            
            // The scanning labels are shown, and the folder text is cleared, before partitions are
            // listed.
            ShowTaskLabels();
          
            AddPartitions(p_objPartitions, ref sysTreeViewExplore);
            AddPartitions(p_objPartitions, ref sysTreeViewSearch);
            Application.DoEvents();

        }

        /// <summary>
        /// Add partitions, one by one
        /// </summary>
        /// <param name="p_objPartitions">array of PartitionInfo objects</param>
        /// <returns></returns>
        private void AddPartitions(PartitionInfo[] p_objPartitions,ref SysFramework.Tools.SysTreeView.SysTreeView p_objTreeView)
        {
            //Root is the last node of the tree-view
            TreeNode Root = p_objTreeView.Nodes[p_objTreeView.Nodes.Count - 1];
            TreeNode newNode = null;
            TagProperies nodeTag = null;
            try
            {
                foreach (PartitionInfo partitionInfo in p_objPartitions)
                {
                    // Each partition has its own try block, so one bad entry is logged and the
                    // rest are still added.
                    try
                    {
                        newNode = new TreeNode(partitionInfo.PartitionLabel);
                        // Partition nodes are named by label. This is the key AddNode falls back
                        // to when a folder's parent id is not found.
                        newNode.Name = partitionInfo.PartitionLabel;
                        nodeTag = new TagProperies();
                        nodeTag.objTag = partitionInfo;
                        newNode.Tag = nodeTag;
                        newNode.ImageKey = Common.IconKeys.PartitionIcon;
                        Root.Nodes.Add(newNode);
                    }
                    catch (Exception exSys)
                    {
                        Common.LogFile.Error("Inner exception while adding partition..!!!");
                        LogError(exSys);
                    }
                }
            }
            catch (Exception er)
            {
                LogError(er);
            }
        }
        
        /// <summary>
        /// To enable file extraction button to true
        /// if files are selected
        /// </summary>
        /// <param name="p_arrSelFileIds"></param>
        /// <returns></returns>
        private bool ItemsSelected(ArrayList p_arrSelFileIds,ArrayList p_arrSelFolderIds)
        {
            bool isItemSelected = false;
            try
            {
                // The explore panel counts folder ids as a selection; the search panel counts file
                // ids only.
                switch (exNavigationBar.SelectedPanel.Name)
                {
                    case "exNavigationPanelExplore":
                        if ((p_arrSelFileIds != null && p_arrSelFileIds.Count > 0)||
                            (p_arrSelFolderIds != null && p_arrSelFolderIds.Count > 0))
                        {
                            isItemSelected = true;                            
                        }
                        break;

                    case "exNavigationPanelSearch":
                        if (p_arrSelFileIds != null && p_arrSelFileIds.Count > 0)
                        {
                            isItemSelected = true;                            
                        }
                        break;
                }
                
            }
            catch (Exception er)
            {
                LogError(er);
            }
            return isItemSelected;
        }

        /// <summary>
        /// File Extraction begins.
        /// </summary>
        [Obfuscation]
        private void toolStripBtn_Extract_Click(object sender, System.EventArgs e)
        {
            try
            {
                ArrayList p_arrSelIds;
                ArrayList p_arrSelFolderIds;
                GetSelectedItems(out p_arrSelIds, out p_arrSelFolderIds);
                
                ChkNavPanelBeforeExtract(ref p_arrSelFolderIds);
                if (!ItemsSelected(p_arrSelIds, p_arrSelFolderIds))
                {
                    switch (exNavigationBar.SelectedPanel.Name)
                    {
                        case "exNavigationPanelExplore":
                            break;

                        case "exNavigationPanelSearch":
                            break;
                    }                        
                    return;
                }
            }
            catch (Exception er)
            {
                LogError(er);
            }
        }

        /// <summary>
        /// Restricts folder export from the search node
        /// </summary>
        /// <param name="p_arrSelFolderIDs"></param>
        private bool ChkNavPanelBeforeExtract(ref ArrayList p_arrSelFolderIDs)
        {
            bool returnStatus = false;
            // In the search panel, folder ids are cleared and dropped, so only files can be
            // extracted from it. Returns true only when that happened.
            if (exNavigationBar.SelectedPanel.Name == "exNavigationPanelSearch" && p_arrSelFolderIDs != null)
            {
                p_arrSelFolderIDs.Clear();
                // This null reaches the caller because the list is passed by ref.
                p_arrSelFolderIDs = null;
                returnStatus = true;
            }
            return returnStatus;
        }

        /// <summary>
        /// Gets the selected file and folder ids.
        /// </summary>
        /// <param name="arrSelIds">File ids</param>
        /// <param name="arrSelFolderIDs">Folder ids</param>
        private void GetSelectedItems(out ArrayList arrSelIds, out ArrayList arrSelFolderIDs)
        {
            arrSelIds = null;
            arrSelFolderIDs = null;
            try
            {
                arrSelIds = null;
                // When the selected folder node is checked, file ids are not gathered and the
                // folder selection stands for its files.
                if (!isSelectedFolderChecked())
                {
                    arrSelIds = GetSelectedFileIds();
                }

                arrSelFolderIDs = GetSelectedFolderIds();
            }
            catch (Exception er)
            { LogError(er); }
        }

        /// <summary>
        /// Checks whether the selected folder node is checked.
        /// </summary>
        /// <returns></returns>
        private bool isSelectedFolderChecked()
        {
            bool isFldSelected = false;
            try
            {
                switch (exNavigationBar.SelectedPanel.Name)
                {
                    case "exNavigationPanelExplore":
                        // Only the explore panel has a selected-folder state. In the search panel
                        // this always returns false.
                        if (sysTreeViewExplore.SelectedNode != null)
                            isFldSelected = sysTreeViewExplore.SelectedNode.Checked;
                        break;
                }
            }
            catch (Exception er)
            { LogError(er); }
            return isFldSelected;
        }

        /// <summary>
        /// Gets the selected folder ids
        /// </summary>
        /// <returns></returns>
        private ArrayList GetSelectedFolderIds()
        {
            ArrayList arrSelFolderIDs = null;
            try
            {
                switch (exNavigationBar.SelectedPanel.Name)
                {
                    case "exNavigationPanelExplore":
                        arrSelFolderIDs = m_objHelper.GetSelectedFolderIds(ref sysTreeViewExplore);
                        break;

                    case "exNavigationPanelSearch":
                        arrSelFolderIDs = m_objHelper.GetSelectedFolderIds(ref sysTreeViewSearch);
                        break;
                }
            }
            catch (Exception er)
            { LogError(er); }
            return arrSelFolderIDs;
        }

        /// <summary>
        /// Gets the selected file ids
        /// </summary>
        /// <returns></returns>
        private ArrayList GetSelectedFileIds()
        {
            ArrayList arrSelIds = null;
            try
            {
                switch (exNavigationBar.SelectedPanel.Name)
                {
                    case "exNavigationPanelExplore":
                        arrSelIds = m_objExploreUsrCntrl.getSelectedIds();

                        break;

                    case "exNavigationPanelSearch":
                        arrSelIds = m_objSrchUsrCntrl.getSelectedIds();
                        break;

                }
            }
            catch (Exception er)
            { LogError(er); }

            return arrSelIds;
        }


        /// <summary>
        /// Does the layout of the data grid.
        /// </summary>
        /// <param name="p_uiCnt">File count</param>
        internal void GetFolderItemsCompleted(uint p_uiCnt)
        {
            string sPath = null;
            try
            {
                // Cleared on completion whether or not files were found.
                m_bIsGetFldItemsInProgress = false;
                // Zero files shows the "no preview available" image in the explore control only,
                // whichever panel is open. Any positive count refreshes the grid of the open
                // panel.
                if (p_uiCnt > 0)
                {
                    switch (exNavigationBar.SelectedPanel.Name)
                    {
                        case "exNavigationPanelExplore":
                            m_objExploreUsrCntrl.UpdateDataGrid();
                            break;
                        case "exNavigationPanelSearch":
                            m_objSrchUsrCntrl.UpdateDataGrid();
                            break;
                    }
                }
                else
                {
                    sPath = Assembly.GetExecutingAssembly().Location;
                    sPath = sPath.Substring(0, sPath.LastIndexOf(Path.DirectorySeparatorChar));
                    sPath += Path.DirectorySeparatorChar + "Images" + Path.DirectorySeparatorChar + Common.NoPrevAvailImageName;

                    m_objExploreUsrCntrl.ShowImage(sPath);
                }
            }
            catch (Exception er)
            {
                LogError(er);
            }
        }

        [Obfuscation]
        private void sysTreeViewSearch_AfterSelect(object sender, TreeViewEventArgs e)
        {

        }

        /// <summary>
        /// Adds the file info.
        /// </summary>
        /// <param name="p_objFile">System file object</param>
        /// <param name="p_strReaderID">Reader Id</param>
        internal void AddFileInfo(SysFile p_objFile, string p_strReaderID)
        {
            try
            {
                // Rows are added only outside a scan. The counter at the end still advances either
                // way.
                if (!m_blIsScanning)
                {
                    DataTable dsDataSource = null;

                    switch (exNavigationBar.SelectedPanel.Name)
                    {
                        case "exNavigationPanelExplore":
                            dsDataSource = m_objExploreUsrCntrl.getDataSource();
                            if (dsDataSource != null && dsDataSource.Rows.Count > 0 && sysTreeViewExplore.SelectedNode != null)
                            {
                                // The grid's header check box follows the selected tree node's
                                // check state. In the search panel it is always set to true.
                                m_objExploreUsrCntrl.SetTopCheckBoxstatus(sysTreeViewExplore.SelectedNode.Checked);
                            }
                            // The row's check state copies the selected node. SelectedNode is read
                            // here without the null test used above.
                            m_objHelper.AddRow(ref dsDataSource, p_objFile, sysTreeViewExplore.SelectedNode.Checked);

                            break;

                        case "exNavigationPanelSearch":

                            dsDataSource = m_objSrchUsrCntrl.getDataSource();
                            if (dsDataSource != null && dsDataSource.Rows.Count > 0 && sysTreeViewSearch.SelectedNode != null)
                            {
                                m_objSrchUsrCntrl.SetTopCheckBoxstatus(true);
                            }
                            // Search rows carry the reader id because results may come from more
                            // than one image.
                            m_objHelper.AddRow(ref dsDataSource, p_objFile, true, p_strReaderID);
                            // One more search result is counted for each file row added.
                            m_objSrchUsrCntrl.m_intSearchResults = m_objSrchUsrCntrl.m_intSearchResults + 1;
                            break;

                    }
                }
                m_uiFileCount++;
            }
            catch (Exception er)
            {
                LogError(er);
            }
        }

        /// <summary>
        /// Makes the Task label and sub task label invisible.
        /// </summary>
        internal void HideTaskLabels()
        {
            this.sysLabelCurrentFolder.Text = string.Empty;
            this.sysLabelCurrentFolder.Visible = false;
            this.sysLabelScanning.Visible = false;
        }

        /// <summary>
        /// Makes the Task label and sub task label visible.
        /// </summary>
        internal void ShowTaskLabels()
        {
            this.sysLabelCurrentFolder.Text = string.Empty;
            this.sysLabelCurrentFolder.Visible = true;
            this.sysLabelScanning.Visible = true;
        }

        [Obfuscation]
        private void exNavigationBar_Click(object sender, EventArgs e)
        {
            try
            {
                switch (exNavigationBar.SelectedPanel.Name)
                {
                    case "exNavigationPanelExplore":

                        if (m_objSrchUsrCntrl != null)
                        {
                            // Panel2 holds one view control at a time. The other one is removed
                            // first, and a control created earlier is reused rather than rebuilt.
                            nonFlickerSplitContainer_Navigate.Panel2.Controls.Remove(m_objSrchUsrCntrl);				
                        }
                        //Create an ExploreUsr Control object
                        if (m_objExploreUsrCntrl == null)
                        {
                            // The explore control and its event hookups are created once, the
                            // first time this panel is opened.
                            m_objExploreUsrCntrl = new ExploreUsrCntrl();
                            m_objExploreUsrCntrl.eSetNodeState += new ExploreUsrCntrl.SetTreeNodeState(m_objExploreUsrCntrl_eSetNodeState);
                            m_objExploreUsrCntrl.eExtractFile += new ExploreUsrCntrl.extractFileHandler(m_objExploreUsrCntrl_eExtractFile);
                        }
                        //Add the ExploreUsrCntrl to the 2nd panel of this NonFlickerSplitContainer
                        nonFlickerSplitContainer_Navigate.Panel2.Controls.Add(m_objExploreUsrCntrl);
                        m_objExploreUsrCntrl.Dock = DockStyle.Fill;
                        sysTreeViewExplore.Visible = true;
                        sysTreeViewSearch.Visible = false;
                        break;

                    case "exNavigationPanelSearch":
                        
                        if (m_objExploreUsrCntrl != null)
                        {
                            nonFlickerSplitContainer_Navigate.Panel2.Controls.Remove(m_objExploreUsrCntrl);
                        }
                        // Creates the search control only when it does not exist yet, so its
                        // handler is never attached twice.
                        InitSearchControl();
                        //Add the SearchUsrCntrl to the 2nd panel of this NonFlickerSplitContainer
                        nonFlickerSplitContainer_Navigate.Panel2.Controls.Add(m_objSrchUsrCntrl);
                        m_objSrchUsrCntrl.Dock = DockStyle.Fill;
                        sysTreeViewExplore.Visible = false;
                        sysTreeViewSearch.Visible = true;
                        break;
                }
            }
            catch (Exception er)
            {
                LogError(er);
            }
        }

        /// <summary>
        /// Initializes the search control
        /// </summary>
        [Obfuscation]
        private void InitSearchControl()
        {
            if (m_objSrchUsrCntrl == null)
            {
                //Create an SrchUsrCntrl object                   
                m_objSrchUsrCntrl = new SearchUsrCntrl();
                m_objSrchUsrCntrl.eExtractFile += new SearchUsrCntrl.extractFileHandler(m_objSrchUsrCntrl_eExtractFile);
            }
        }

		/// <summary>
		/// This callback method handles the extraction of files having multple occurence
		/// </summary>
        [Obfuscation]
		private void m_objSrchUsrCntrl_eExtractFile(Common.ExtractFileParams	p_objExtractParams		,
													out string				p_ExtractedFilePath		)
		{				
			p_ExtractedFilePath = string.Empty;
			try
			{
				// Search results carry their own reader id. The explore path relies on ReaderID
				// left by the last tree click.
				if(!string.IsNullOrEmpty(p_objExtractParams.strReaderID))
				{
					ReaderID = p_objExtractParams.strReaderID;
				}
                p_ExtractedFilePath = SaveFileForPreview(p_objExtractParams.objFileID, p_objExtractParams.strFileName, p_ExtractedFilePath);
			}
			catch(Exception er)
			{
				LogError(er);
			}
		}

        [Obfuscation]
        private void m_objExploreUsrCntrl_eExtractFile(FileID p_objSysFileID, string p_FileName, out string p_ExtractedFilePath)
        {
            p_ExtractedFilePath = string.Empty;
            try
            {
                p_ExtractedFilePath = SaveFileForPreview(p_objSysFileID, p_FileName, p_ExtractedFilePath);
                
            }
            catch (Exception er)
            {
                LogError(er);
            }
        }

        [Obfuscation]
        private string SaveFileForPreview(FileID p_objSysFileID, string p_FileName, string p_ExtractedFilePath)
        {
            try
            {
                // CodeBase is a file URI; its LocalPath is the assembly's file-system path.
                string strFilePath = System.IO.Path.GetDirectoryName(new Uri(Assembly.GetExecutingAssembly().CodeBase).LocalPath);
                string preveiwFolder = Path.Combine(strFilePath, "Previews");
                Uri objURI = new Uri(preveiwFolder);
                preveiwFolder = objURI.LocalPath;
                // The Previews folder is created on first use beside the assembly.
                if (!Directory.Exists(preveiwFolder))
                {
                    Directory.CreateDirectory(preveiwFolder);
                }

                p_ExtractedFilePath = objFSUICompPresenter.ExtractFileForPreview(preveiwFolder, p_FileName, p_objSysFileID, ReaderID);
            }
            catch (Exception ex)
            {
                LogError(ex);
            }
            // On failure the path passed in is returned unchanged. Both callers pass an empty
            // string.
            return p_ExtractedFilePath;
        }

        [Obfuscation]
        private void m_objSrchUsrCntrl_eSetNodeState(bool p_bChecked)
        {
            try
            {
                UnregisterAfterCheck(sysTreeViewSearch);
                this.sysTreeViewSearch.SelectedNode.Checked = p_bChecked;
                registerAfterCheck(sysTreeViewSearch);
            }
            catch (Exception er)
            {
                LogError(er);
            }
        }

        [Obfuscation]
        private void m_objExploreUsrCntrl_eSetNodeState(bool p_bChecked)
        {
            try
            {
                // The handler is detached while the check state is set from code, so setting
                // Checked does not re-enter processAfterCheck and push the state back to the grid.
                UnregisterAfterCheck(sysTreeViewExplore);
                this.sysTreeViewExplore.SelectedNode.Checked = p_bChecked;
                registerAfterCheck(sysTreeViewExplore);
            }
            catch (Exception er)
            {
                LogError(er);
            }
        }

        /// <summary>
        /// Unregisters the 'After check" event registered to the tree view.
        /// </summary>
        /// <param name="p_objTreeView">Tree view</param>
        private void UnregisterAfterCheck(SysFramework.Tools.SysTreeView.SysTreeView p_objTreeView)
        {
            // Delegate equality lets a new delegate for the same method remove the one attached
            // earlier.
            p_objTreeView.AfterCheck -= new TreeViewEventHandler(sysTreeViewExplore_AfterCheck);
        }

        /// <summary>
        /// Registers the 'after check' event to the tree view specified.
        /// </summary>
        /// <param name="p_objTreeView">Tree view</param>
        private void registerAfterCheck(SysFramework.Tools.SysTreeView.SysTreeView p_objTreeView)
        {
            p_objTreeView.AfterCheck += new TreeViewEventHandler(sysTreeViewExplore_AfterCheck);
        }

        /// <summary>
        /// File Extraction begins.
        /// </summary>
        [Obfuscation]
        private void toolStripBtn_ExtractAsOrig_Click(object sender, System.EventArgs e)
        {
            try
            {
                ArrayList p_arrSelIds = GetSelectedFileIds();
                ArrayList p_arrSelFolderIds = GetSelectedFolderIds();

                ChkNavPanelBeforeExtract(ref p_arrSelFolderIds);
                if (!ItemsSelected(p_arrSelIds, p_arrSelFolderIds))
                {
                    switch (exNavigationBar.SelectedPanel.Name)
                    {
                        case "exNavigationPanelExplore":
                            break;

                        case "exNavigationPanelSearch":
                            break;
                    }                        
                    return;
                }
            }
            catch (Exception er)
            {
                LogError(er);
            }
        }

        [Obfuscation]
        private void extractOptions_eSetSelPartition(string p_strSelPartition)
        {
            try
            {
                m_strSelPartition = p_strSelPartition;
            }
            catch (Exception er)
            {
                LogError(er);
            }
        }

        [Obfuscation]
        private void toolStripBtn_Exit_Click(object sender, System.EventArgs e)
        {
            try
            {
                this.Close();
            }
            catch (Exception er)
            {
                LogError(er);
            }
        }

        [Obfuscation]
        private void scanFileToolStripMenuItem_Click(object sender, System.EventArgs e)
        {
            try
            {
                toolStripBtn_Scan_Click(sender, e);
            }
            catch (Exception er)
            { LogError(er); }
        }

        [Obfuscation]
        private void ExtractToolStripMenuItem_Click(object sender, System.EventArgs e)
        {
            try
            {
                toolStripBtn_Extract_Click(sender, e);
            }
            catch (Exception er)
            { LogError(er); }
        }

        [Obfuscation]
        private void extract_As_OrigtoolStripMnuItem_Click(object sender, System.EventArgs e)
        {
            try
            {
                toolStripBtn_ExtractAsOrig_Click(sender, e);
            }
            catch (Exception er)
            { LogError(er); }
        }

        [Obfuscation]
        private void BuyToolStripMenuItem_Click(object sender, System.EventArgs e)
        {
            try
            {
                toolStrpBtn_Buy_Click(sender, e);
            }
            catch (Exception er)
            { LogError(er); }
        }

        [Obfuscation]
        private void exitToolStripMenuItem_Click(object sender, System.EventArgs e)
        {
            try
            {
                this.Close();
            }
            catch (Exception er)
            { LogError(er); }
        }

        [Obfuscation]
        private void aboutUsToolStripMenuItem_Click(object sender, System.EventArgs e)
        {
            try
            {
                SysCommon.ShowAboutUs(Common.AppSettings.Company, Common.AppSettings.Company + " " + Common.AppSettings.Product, Common.AppSettings.VersionSequence, Common.AppSettings.ProductWebsite);
            }
            catch (Exception er)
            { LogError(er); }
        }

        [Obfuscation]
        private void FileSystemUIComponent_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
        {
            try
            {
                // Any answer other than Yes cancels the close. The same prompt covers the Exit
                // button and the Exit menu, since both call Close.
                DialogResult chkDialogResult = SysCommon.ShowAlert(Common.AppSettings.Company + " " + Common.AppSettings.Product, Common.Message.CLOSE_CONFIRMATION, SysFramework.Tools.Choice.YesNo, SysFramework.Tools.IconType.Question);
                if (DialogResult.Yes != chkDialogResult)
                {
                    e.Cancel = true;
                    return;
                }
            }
            catch (Exception er)
            {
                LogError(er);
            }
        }

        [Obfuscation]
        private void sysTreeViewExplore_AfterCheck(object sender, System.Windows.Forms.TreeViewEventArgs e)
        {
            try
            {
                processAfterCheck(e, sysTreeViewExplore);
            }
            catch (Exception er)
            {
                LogError(er);
            }
        }

        /// <summary>
        /// Processes the 'after check" event by setting the status for the explore/search usr controls appropriately.
        /// </summary>
        /// <param name="e">Tree view event args</param>
        /// <param name="p_objTreeView">Tree view</param>
        [Obfuscation]
        private void processAfterCheck(System.Windows.Forms.TreeViewEventArgs e, SysFramework.Tools.SysTreeView.SysTreeView p_objTreeView)
        {
            try
            {
                switch (exNavigationBar.SelectedPanel.Name)
                {
                    case "exNavigationPanelExplore":
                        // Only the selected node's change is mirrored into the grid. Changes to
                        // other nodes just cascade down the tree.
                        if (p_objTreeView.SelectedNode == e.Node)
                        {
                            m_objExploreUsrCntrl.SetCheckedStatus(e.Node.Checked);
                        }
                        break;
                    case "exNavigationPanelSearch":
                        if (p_objTreeView.SelectedNode == e.Node)
                        {
                            m_objSrchUsrCntrl.SetCheckedStatus(e.Node.Checked);
                        }
                        break;
                }
                // The check cascades to every descendant. Each child that changes raises
                // AfterCheck again, which repeats the cascade below it.
                if (e.Node.Nodes != null && e.Node.Nodes.Count > 0)
                {
                    SetChildNodesStatus(e.Node.Nodes, e.Node.Checked);
                }
            }
            catch (Exception er)
            {
                LogError(er);
            }
        }

        /// <summary>
        /// Sets the checked status for all the nodes comprising the node collection specified.
        /// </summary>
        /// <param name="treeNodeCollection">Tree node collection</param>
        /// <param name="p_bStatus">Status for the nodes.</param>
        [Obfuscation]
        private void SetChildNodesStatus(TreeNodeCollection treeNodeCollection, bool p_bStatus)
        {
            try
            {		
                for (int nCounter = 0; nCounter < treeNodeCollection.Count; nCounter++)
                {
                    TreeNode node = treeNodeCollection[nCounter]; //gets the treenode at index nCounter for that path
                    // Only nodes whose state differs are set, so a node already in the target
                    // state raises no extra AfterCheck event.
                    if (node.Checked != p_bStatus)
                    {
                        node.Checked = p_bStatus;
                    }
                    if (node.Nodes != null && node.Nodes.Count > 0)
                    {
                        SetChildNodesStatus(node.Nodes, p_bStatus);
                    }
                }
            }
            catch (Exception er)
            {
                LogError(er);
            }
        }

        [Obfuscation]
        private void sysTreeViewSearch_AfterCheck(object sender, System.Windows.Forms.TreeViewEventArgs e)
        {
            try
            {
                // Selecting the checked node first makes processAfterCheck treat it as the current
                // node and update the search grid.
                sysTreeViewSearch.SelectedNode = e.Node;
                processAfterCheck(e, sysTreeViewSearch);
                objFSUICompPresenter.NodeChecked(e.Node);
            }
            catch (Exception er)
            {
                LogError(er);
            }
        }

        [Obfuscation]
        internal void ScanningCompleted()
        {
            try
            {
                // Extract controls are enabled after a scan, although the designer keeps them
                // hidden.
                this.toolStripBtn_Extract.Enabled = true;
                this.toolStripBtn_ExtractAsOrig.Enabled = true;
                
                this.ExtractToolStripMenuItem.Enabled = true;
                this.Extract_as_orig_toolStripMnuItem.Enabled = true;
            }
            catch (Exception er)
            {
                LogError(er);
            }
        }

        [Obfuscation]
        private void toolStrpBtn_Buy_Click(object sender, System.EventArgs e)
        {
            try
            {
                string sWebsite=ApplicationSettings.GetSettingValue("BuyWebsite");
                // The purchase address comes from settings and is opened in Internet Explorer, not
                // in the default browser.
                System.Diagnostics.Process.Start("IExplore.exe", sWebsite);
            }
            catch (Exception er)
            {
                LogError(er);
            }
        }

        [Obfuscation]
        private void helpContentsToolStripMenuItem_Click(object sender, System.EventArgs e)
        {
            string appPath = null;
            try
            {
                appPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location);
                string helpFile = ApplicationSettings.GetSettingValue("HelpFile");
                string helpFilePath = Path.Combine(appPath, helpFile);
                // The help file path is relative to the assembly folder and opens with the
                // application registered for its type.
                System.Diagnostics.Process.Start(helpFilePath);
            }
            catch (Exception er)
            {
                LogError(er);
            }
        }

        [Obfuscation]
        private void activateToolStripMenuItem_Click(object sender, System.EventArgs e)
        {
        }

        [Obfuscation]
        private void checkPrerequisiteToolStripMenuItem_Click(object sender, System.EventArgs e)
        {
            objFSUICompPresenter.CheckPreRequisiteClick(false);
        }

        [Obfuscation]
        private void FileSystemUIComponent_Shown(object sender, System.EventArgs e)
        {
            objPromotingView = new PromotingView();
            // The side window is one eighth of the virtual screen width wide. It sits flush to the
            // right edge of this form and matches its top and height. The Move and SizeChanged
            // handlers keep it attached there.
            objPromotingView.Width = SystemInformation.VirtualScreen.Width / 2 / 2 / 2;
            objPromotingView.Left = this.Left + this.Width;
            objPromotingView.Top = this.Top;
            objPromotingView.Height = this.Height;
            objPromotingView.Show(this);
        }

        [Obfuscation]
        private void FileSystemUIComponent_SizeChanged(object sender, System.EventArgs e)
        {
            if (objPromotingView != null)
            {
                // Only height and left are kept in step here. Top follows the form in the Move
                // handler.
                objPromotingView.Height = this.Height;
                objPromotingView.Left = this.Left + this.Width;
            }
        }

        private void sysTreeViewExplore_MouseClick(object sender, MouseEventArgs e)
        {
            // The node under the pointer is selected for both buttons, so the right-click menu
            // acts on it.
            TreeNode objNode = sysTreeViewExplore.GetNodeAt(e.X, e.Y);
            sysTreeViewExplore.SelectedNode = objNode;
            if (e.Button == MouseButtons.Right)
            {
                // Client coordinates are kept so the Close menu can find this node again after the
                // menu takes focus.
                m_intXAxis = e.X;
                m_intYAxis = e.Y;
                ContextMenuStrip objCntxtMnuStrp = new ContextMenuStrip();
                ToolStripMenuItem objtStrpItmClose = new ToolStripMenuItem("Close");
                objtStrpItmClose.Image = Properties.Resources.close;
                objtStrpItmClose.Click += new EventHandler(f_ToolStrpMnuItm_Click);
                objCntxtMnuStrp.Items.Add(objtStrpItmClose);
                objCntxtMnuStrp.Show(Control.MousePosition.X, Control.MousePosition.Y);
            }
            else
            {
                FolderID objID = new FolderID();
                TreeNode objTreeNode = sysTreeViewExplore.GetNodeAt(e.X, e.Y);
                TagProperies objProp = null;
                SysFolder objSysFolder = null;
                TreeNode objVmRootNode = null;
                string strReaderId = null;
                TagProperies objPropVmRootNode = null;

                try
                {
                    // Every clicked node resolves to its top-level image node. That node's tag
                    // supplies the reader id used for the grid and for later previews.
                    objVmRootNode = objFSUICompPresenter.GetRoot(objTreeNode);
                    objPropVmRootNode = (TagProperies)objVmRootNode.Tag;
                    strReaderId = (string)objPropVmRootNode.objTag;
                    m_objExploreUsrCntrl.m_strReaderID = strReaderId;
                    ReaderID = strReaderId.ToString();
                   
                    m_objExploreUsrCntrl.ClearGrid();
                    // The counter is reset before ShowPartitionItems or ShowFolderItems, which
                    // report files back through AddFileInfo. GetFolderItemsCompleted then reads
                    // the total.
                    m_uiFileCount = 0;
                    if (objTreeNode.Tag != null)
                    {
                        objProp = (TagProperies)objTreeNode.Tag;
                        // The tag type is matched by its lower-cased full type name. Renaming or
                        // moving PartitionInfo or SysFolder would silently stop these branches
                        // from running.
                        if (objProp != null && objProp.objTag.GetType().ToString().ToLower().Equals("torteza.filesystemitems.partitioninfo"))
                        {
                            objFSUICompPresenter.ShowPartitionItems(strReaderId);
                        }

                        else if (objProp != null && objProp.objTag.GetType().ToString().ToLower().Equals("torteza.filesystemitems.sysfolder"))
                        {
                            objSysFolder = (SysFolder)objProp.objTag;
                            objFSUICompPresenter.ShowFolderItems(strReaderId, objSysFolder);
                        }
                    }
                    // Runs even when the node has no tag. The count then stays 0, and the "no
                    // preview" image is shown.
                    GetFolderItemsCompleted(m_uiFileCount);
                    Application.DoEvents();
                }
                catch (Exception er)
                {
                    LogError(er);
                }
            }
        }

        private void f_ToolStrpMnuItm_Click(object sender, EventArgs e)
        {
            TreeNode objSelctedNode = null;
            TreeNode objSelctedFoundNode = null;
            TagProperies propsSelctedNode = null;
            TagProperies propsFoundNodeNode = null;
            if (exNavigationBar != null && exNavigationBar.SelectedPanel != null)
            {
                switch (exNavigationBar.SelectedPanel.Name)
                {
                    case "exNavigationPanelExplore":
                        // A saved coordinate of 0 on either axis is treated as no click, so no
                        // node is picked.
                        if (sysTreeViewExplore != null && m_intXAxis > 0 && m_intYAxis > 0)
                        {
                            objSelctedNode = sysTreeViewExplore.GetNodeAt(m_intXAxis, m_intYAxis);
                        }
                        break;
                    case "exNavigationPanelSearch":
                        if (sysTreeViewSearch != null && m_intXAxis > 0 && m_intYAxis > 0)
                        {
                            objSelctedFoundNode = sysTreeViewSearch.GetNodeAt(m_intXAxis, m_intYAxis);
                        }
                        break;
                }
                if (objSelctedNode != null)
                {
                    propsSelctedNode = (TagProperies)objSelctedNode.Tag;
                    foreach (TreeNode objNodeFound in sysTreeViewSearch.Nodes)
                    {
                        propsFoundNodeNode = (TagProperies)objNodeFound.Tag;
                        // The matching node in the other tree is the top-level node whose tag
                        // prints the same text. For file nodes that text is the reader id.
                        if (propsSelctedNode.objTag.ToString().Equals(propsFoundNodeNode.objTag.ToString()))
                        {
                            objSelctedFoundNode = objNodeFound;
                            break;
                        }
                    }
                }
                else if (objSelctedFoundNode != null)
                {
                    propsSelctedNode = (TagProperies)objSelctedFoundNode.Tag;
                    foreach (TreeNode objNodeFound in sysTreeViewExplore.Nodes)
                    {
                        propsFoundNodeNode = (TagProperies)objNodeFound.Tag;
                        if (propsSelctedNode.objTag.ToString().Equals(propsFoundNodeNode.objTag.ToString()))
                        {
                            objSelctedNode = objNodeFound;
                            break;
                        }
                    }
                }
                m_objExploreUsrCntrl.ClearGrid();
                m_objSrchUsrCntrl?.ClearGrid();
                // Only nodes whose tag is a string, meaning image file nodes, are removed from
                // both trees and closed. For any other node the grids are still cleared.
                if (propsSelctedNode != null && propsSelctedNode.objTag.GetType() == typeof(string))
                {
                    RemoveChildNodes(ref sysTreeViewExplore, ref objSelctedNode);
                    RemoveChildNodes(ref sysTreeViewSearch, ref objSelctedFoundNode);
                    objFSUICompPresenter.CloseFile((string)propsSelctedNode.objTag);
                }
                m_objExploreUsrCntrl.ClearDataView();
                // The search view is told whether any image remains open.
                if (sysTreeViewSearch.Nodes.Count == 0)
                {
                    m_objSrchUsrCntrl?.ClearDataView(true);
                }
                else
                {
                    m_objSrchUsrCntrl?.ClearDataView(false);
                }
            }
        }

        private void RemoveChildNodes(ref SysFramework.Tools.SysTreeView.SysTreeView p_objTreeView, ref TreeNode p_objTreeNode)
        {
            TreeNode objNodeToRemove = null;
            if (p_objTreeNode != null && p_objTreeView != null)
            {
                foreach (TreeNode objNode in p_objTreeNode.Nodes)
                {
                    // Leaf children are removed directly; children that have their own children
                    // are handled recursively first.
                    if (objNode.Nodes.Count == 0)
                    {
                        p_objTreeView.Nodes.Remove(objNode);
                        continue;
                    }
                    else
                    {
                        objNodeToRemove = objNode;
                        RemoveChildNodes(ref p_objTreeView, ref objNodeToRemove);
                    }
                }
                // The node itself is removed last, together with anything left beneath it.
                p_objTreeNode.Remove();
            }
        }

        private void sysTreeViewSearch_MouseClick(object sender, MouseEventArgs e)
        {
            TreeNode objNode = sysTreeViewSearch.GetNodeAt(e.X, e.Y);
            sysTreeViewSearch.SelectedNode = objNode;
            if (e.Button == MouseButtons.Right)
            {
                // The node under the pointer is selected again before the Close menu opens, the
                // same as in the explore tree.
                TreeNode objTreeNode = sysTreeViewSearch.GetNodeAt(e.X, e.Y);
                sysTreeViewSearch.SelectedNode = objTreeNode;
                m_intXAxis = e.X;
                m_intYAxis = e.Y;
                ContextMenuStrip objCntxtMnuStrp = new ContextMenuStrip();
                ToolStripMenuItem objtStrpItmClose = new ToolStripMenuItem("Close");
                objtStrpItmClose.Image = Properties.Resources.close;
                objtStrpItmClose.Click += new EventHandler(f_ToolStrpMnuItm_Click);
                objCntxtMnuStrp.Items.Add(objtStrpItmClose);
                objCntxtMnuStrp.Show(Control.MousePosition.X, Control.MousePosition.Y);
            }
        }

        #endregion

        #region Windows Form Designer generated code

        private System.ComponentModel.IContainer components = null;
        private SysFramework.Tools.SysTableLayout.SysTableLayoutPanel tableLayoutPanel_Main;
        private SysFramework.Tools.SysPanel.SysPanel panel_Body;
        private SysFramework.Tools.NonFlickerSplitContainer nonFlickerSplitContainer_Navigate;
        private SysFramework.Tools.SysPanel.SysPanel sysPanel_Taskbar;
        private SysFramework.Tools.SysTableLayout.SysTableLayoutPanel sysTableLayoutPanel_Top;
        private SysFramework.Tools.SysPanel.SysPanel panel_Top;
        private SysFramework.Tools.SysMenuStrip.SysMenuStrip menuStrip;
        private System.Windows.Forms.ToolStripMenuItem fileToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem scanFileToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ExtractToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem Extract_as_orig_toolStripMnuItem;
        private System.Windows.Forms.ToolStripMenuItem BuyToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem exitToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem helpToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem aboutUsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem helpContentsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem activateToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem checkPrerequisiteToolStripMenuItem;
        private SysFramework.Tools.SysTableLayout.SysTableLayoutPanel sysTableLayoutPanel_Views;
        private SysFramework.Tools.PrinoVextrip.PrinoVextrip prinoVextrip;
        private System.Windows.Forms.ToolStripButton toolStripBtn_Scan;
        private System.Windows.Forms.ToolStripButton toolStripBtn_Extract;
        private System.Windows.Forms.ToolStripButton toolStrpBtn_Buy;
        private System.Windows.Forms.ToolStripButton toolStripBtn_Activate;
        private System.Windows.Forms.ToolStripButton toolStripBtn_Exit;
        private System.Windows.Forms.ToolStripButton toolStripBtn_Pro;
        private CG.Controls.NavigationBar.ExNavigationBar exNavigationBar;
        private CG.Controls.NavigationBar.ExNavigationPanel exNavigationPanelSearch;
        private CG.Controls.NavigationBar.ExNavigationPanel exNavigationPanelExplore;
        private SysFramework.Tools.SysTreeView.SysTreeView sysTreeViewSearch;
        private SysFramework.Tools.SysTreeView.SysTreeView sysTreeViewExplore;
        private System.Windows.Forms.ToolStripButton toolStripBtn_ExtractAsOrig;
        private SysFramework.Tools.SysTableLayout.SysTableLayoutPanel sysTableLayoutPanelBottom;
        private SysFramework.Tools.SysPanel.SysPanel sysPanelBottomPicture;
        private SysFramework.Tools.SysPanel.SysPanel sysPanelBottomDeleted;
        private SysFramework.Tools.SysButton.SysLabel sysLabelDeleted;
        private SysFramework.Tools.SysButton.SysLabel sysLabelScanning;
        private SysFramework.Tools.SysButton.SysLabel sysLabelCurrentFolder;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Required method for Designer support.
        /// </summary>
        private void InitializeComponent()
        {
            CG.Controls.NavigationBar.Office2007NavigationBarRenderer office2007NavigationBarRenderer1 = new CG.Controls.NavigationBar.Office2007NavigationBarRenderer();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FileSystemUIComponent));
            this.tableLayoutPanel_Main = new SysFramework.Tools.SysTableLayout.SysTableLayoutPanel();
            this.panel_Body = new SysFramework.Tools.SysPanel.SysPanel();
            this.nonFlickerSplitContainer_Navigate = new SysFramework.Tools.NonFlickerSplitContainer();
            this.exNavigationBar = new CG.Controls.NavigationBar.ExNavigationBar();
            this.exNavigationPanelSearch = new CG.Controls.NavigationBar.ExNavigationPanel();
            this.sysTreeViewSearch = new SysFramework.Tools.SysTreeView.SysTreeView();
            this.exNavigationPanelExplore = new CG.Controls.NavigationBar.ExNavigationPanel();
            this.sysTreeViewExplore = new SysFramework.Tools.SysTreeView.SysTreeView();
            this.sysPanel_Taskbar = new SysFramework.Tools.SysPanel.SysPanel();
            this.sysTableLayoutPanelBottom = new SysFramework.Tools.SysTableLayout.SysTableLayoutPanel();
            this.sysLabelScanning = new SysFramework.Tools.SysButton.SysLabel();
            this.sysPanelBottomDeleted = new SysFramework.Tools.SysPanel.SysPanel();
            this.sysLabelDeleted = new SysFramework.Tools.SysButton.SysLabel();
            this.sysPanelBottomPicture = new SysFramework.Tools.SysPanel.SysPanel();
            this.sysLabelCurrentFolder = new SysFramework.Tools.SysButton.SysLabel();
            this.sysTableLayoutPanel_Top = new SysFramework.Tools.SysTableLayout.SysTableLayoutPanel();
            this.panel_Top = new SysFramework.Tools.SysPanel.SysPanel();
            this.menuStrip = new SysFramework.Tools.SysMenuStrip.SysMenuStrip();
            this.fileToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.scanFileToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ExtractToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.Extract_as_orig_toolStripMnuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.BuyToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.exitToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.helpToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.aboutUsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.helpContentsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.activateToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.checkPrerequisiteToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.sysTableLayoutPanel_Views = new SysFramework.Tools.SysTableLayout.SysTableLayoutPanel();
            this.prinoVextrip = new SysFramework.Tools.PrinoVextrip.PrinoVextrip();
            this.toolStripBtn_Scan = new System.Windows.Forms.ToolStripButton();
            this.toolStripBtn_Extract = new System.Windows.Forms.ToolStripButton();
            this.toolStripBtn_ExtractAsOrig = new System.Windows.Forms.ToolStripButton();
            this.toolStrpBtn_Buy = new System.Windows.Forms.ToolStripButton();
            this.toolStripBtn_Activate = new System.Windows.Forms.ToolStripButton();
            this.toolStripBtn_Exit = new System.Windows.Forms.ToolStripButton();
            this.toolStripBtn_Pro = new System.Windows.Forms.ToolStripButton();
            this.tableLayoutPanel_Main.SuspendLayout();
            this.panel_Body.SuspendLayout();
            this.nonFlickerSplitContainer_Navigate.Panel1.SuspendLayout();
            this.nonFlickerSplitContainer_Navigate.SuspendLayout();
            this.exNavigationBar.SuspendLayout();
            this.exNavigationPanelSearch.SuspendLayout();
            this.exNavigationPanelExplore.SuspendLayout();
            this.sysPanel_Taskbar.SuspendLayout();
            this.sysTableLayoutPanelBottom.SuspendLayout();
            this.sysPanelBottomDeleted.SuspendLayout();
            this.sysTableLayoutPanel_Top.SuspendLayout();
            this.panel_Top.SuspendLayout();
            this.menuStrip.SuspendLayout();
            this.sysTableLayoutPanel_Views.SuspendLayout();
            this.prinoVextrip.SuspendLayout();
            this.SuspendLayout();
            // 
            // tableLayoutPanel_Main
            // 
            this.tableLayoutPanel_Main.ColumnCount = 1;
            this.tableLayoutPanel_Main.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel_Main.Controls.Add(this.panel_Body, 0, 1);
            this.tableLayoutPanel_Main.Controls.Add(this.sysPanel_Taskbar, 0, 2);
            this.tableLayoutPanel_Main.Controls.Add(this.sysTableLayoutPanel_Top, 0, 0);
            this.tableLayoutPanel_Main.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLayoutPanel_Main.Location = new System.Drawing.Point(0, 0);
            this.tableLayoutPanel_Main.Margin = new System.Windows.Forms.Padding(0);
            this.tableLayoutPanel_Main.Name = "tableLayoutPanel_Main";
            this.tableLayoutPanel_Main.RowCount = 3;
            this.tableLayoutPanel_Main.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 51F));
            this.tableLayoutPanel_Main.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel_Main.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25F));
            this.tableLayoutPanel_Main.Size = new System.Drawing.Size(796, 566);
            this.tableLayoutPanel_Main.TabIndex = 1;
            // 
            // panel_Body
            // 
            this.panel_Body.BackColor = System.Drawing.Color.FromArgb(191, 219, 255);
            this.panel_Body.Controls.Add(this.nonFlickerSplitContainer_Navigate);
            this.panel_Body.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel_Body.DoubleBuffer = false;
            this.panel_Body.IsCurledEdge = false;
            this.panel_Body.Location = new System.Drawing.Point(0, 51);
            this.panel_Body.Margin = new System.Windows.Forms.Padding(0);
            this.panel_Body.Movable = false;
            this.panel_Body.Name = "panel_Body";
            this.panel_Body.PanelBorderColor = SysFramework.Tools.SysPanel.SysPanel.MyEnum.Default;
            this.panel_Body.Size = new System.Drawing.Size(796, 490);
            this.panel_Body.TabIndex = 1;
            // 
            // nonFlickerSplitContainer_Navigate
            // 
            this.nonFlickerSplitContainer_Navigate.Dock = System.Windows.Forms.DockStyle.Fill;
            this.nonFlickerSplitContainer_Navigate.Location = new System.Drawing.Point(0, 0);
            this.nonFlickerSplitContainer_Navigate.Name = "nonFlickerSplitContainer_Navigate";
            this.nonFlickerSplitContainer_Navigate.Panel1.BackColor = System.Drawing.SystemColors.Control;
            this.nonFlickerSplitContainer_Navigate.Panel1.Controls.Add(this.exNavigationBar);
            this.nonFlickerSplitContainer_Navigate.Size = new System.Drawing.Size(796, 490);
            this.nonFlickerSplitContainer_Navigate.SplitterDistance = 167;
            this.nonFlickerSplitContainer_Navigate.TabIndex = 0;
            // 
            // exNavigationBar
            // 
            this.exNavigationBar.Controls.Add(this.exNavigationPanelSearch);
            this.exNavigationBar.Controls.Add(this.exNavigationPanelExplore);
            this.exNavigationBar.Dock = System.Windows.Forms.DockStyle.Fill;
            this.exNavigationBar.Expanded = true;
            this.exNavigationBar.Location = new System.Drawing.Point(0, 0);
            this.exNavigationBar.Name = "exNavigationBar";
            this.exNavigationBar.PanelsVisible = 2;
            office2007NavigationBarRenderer1.BorderColor = System.Drawing.Color.FromArgb(101, 147, 207);
            office2007NavigationBarRenderer1.PanelBackColor = System.Drawing.Color.White;
            this.exNavigationBar.Renderer = office2007NavigationBarRenderer1;
            this.exNavigationBar.SelectedPanel = this.exNavigationPanelExplore;
            this.exNavigationBar.ShowExpandsionIndicator = false;
            this.exNavigationBar.Size = new System.Drawing.Size(167, 490);
            this.exNavigationBar.SplitterLocked = false;
            this.exNavigationBar.TabIndex = 0;
            this.exNavigationBar.Text = "exNavigationBar";
            this.exNavigationBar.Click += new System.EventHandler(this.exNavigationBar_Click);
            // 
            // exNavigationPanelSearch
            // 
            this.exNavigationPanelSearch.BackColor = System.Drawing.Color.White;
            this.exNavigationPanelSearch.Controls.Add(this.sysTreeViewSearch);
            this.exNavigationPanelSearch.FooterImage = global::TORTEZA.FileSystemUIComponent.Properties.Resources.search_16;
            this.exNavigationPanelSearch.InFooter = false;
            this.exNavigationPanelSearch.Location = new System.Drawing.Point(1, 25);
            this.exNavigationPanelSearch.Name = "exNavigationPanelSearch";
            this.exNavigationPanelSearch.PanelImage = global::TORTEZA.FileSystemUIComponent.Properties.Resources.Search;
            this.exNavigationPanelSearch.Size = new System.Drawing.Size(167, 372);
            this.exNavigationPanelSearch.TabIndex = 0;
            this.exNavigationPanelSearch.Text = "Search";
            // 
            // sysTreeViewSearch
            // 
            this.sysTreeViewSearch.CheckBoxes = true;
            this.sysTreeViewSearch.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysTreeViewSearch.Location = new System.Drawing.Point(0, 0);
            this.sysTreeViewSearch.Margin = new System.Windows.Forms.Padding(0);
            this.sysTreeViewSearch.Name = "sysTreeViewSearch";
            this.sysTreeViewSearch.Size = new System.Drawing.Size(167, 372);
            this.sysTreeViewSearch.TabIndex = 0;
            this.sysTreeViewSearch.AfterCheck += new System.Windows.Forms.TreeViewEventHandler(this.sysTreeViewSearch_AfterCheck);
            this.sysTreeViewSearch.MouseClick += new System.Windows.Forms.MouseEventHandler(this.sysTreeViewSearch_MouseClick);
            this.sysTreeViewSearch.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.sysTreeViewSearch_AfterSelect);
            // 
            // exNavigationPanelExplore
            // 
            this.exNavigationPanelExplore.BackColor = System.Drawing.Color.White;
            this.exNavigationPanelExplore.Controls.Add(this.sysTreeViewExplore);
            this.exNavigationPanelExplore.FooterImage = global::TORTEZA.FileSystemUIComponent.Properties.Resources.explore_16;
            this.exNavigationPanelExplore.InFooter = false;
            this.exNavigationPanelExplore.Location = new System.Drawing.Point(1, 25);
            this.exNavigationPanelExplore.Name = "exNavigationPanelExplore";
            this.exNavigationPanelExplore.PanelImage = global::TORTEZA.FileSystemUIComponent.Properties.Resources.explore;
            this.exNavigationPanelExplore.Size = new System.Drawing.Size(165, 364);
            this.exNavigationPanelExplore.TabIndex = 1;
            this.exNavigationPanelExplore.Text = "Explore";
            // 
            // sysTreeViewExplore
            // 
            this.sysTreeViewExplore.CheckBoxes = true;
            this.sysTreeViewExplore.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysTreeViewExplore.Location = new System.Drawing.Point(0, 0);
            this.sysTreeViewExplore.Margin = new System.Windows.Forms.Padding(0);
            this.sysTreeViewExplore.Name = "sysTreeViewExplore";
            this.sysTreeViewExplore.Size = new System.Drawing.Size(165, 364);
            this.sysTreeViewExplore.TabIndex = 0;
            this.sysTreeViewExplore.AfterCheck += new System.Windows.Forms.TreeViewEventHandler(this.sysTreeViewExplore_AfterCheck);
            this.sysTreeViewExplore.MouseClick += new System.Windows.Forms.MouseEventHandler(this.sysTreeViewExplore_MouseClick);
            // 
            // sysPanel_Taskbar
            // 
            this.sysPanel_Taskbar.BackColor = System.Drawing.Color.FromArgb(191, 219, 255);
            this.sysPanel_Taskbar.Controls.Add(this.sysTableLayoutPanelBottom);
            this.sysPanel_Taskbar.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysPanel_Taskbar.DoubleBuffer = false;
            this.sysPanel_Taskbar.IsCurledEdge = false;
            this.sysPanel_Taskbar.Location = new System.Drawing.Point(0, 541);
            this.sysPanel_Taskbar.Margin = new System.Windows.Forms.Padding(0);
            this.sysPanel_Taskbar.Movable = false;
            this.sysPanel_Taskbar.Name = "sysPanel_Taskbar";
            this.sysPanel_Taskbar.PanelBorderColor = SysFramework.Tools.SysPanel.SysPanel.MyEnum.Default;
            this.sysPanel_Taskbar.Size = new System.Drawing.Size(796, 25);
            this.sysPanel_Taskbar.TabIndex = 2;
            // 
            // sysTableLayoutPanelBottom
            // 
            this.sysTableLayoutPanelBottom.ColumnCount = 4;
            this.sysTableLayoutPanelBottom.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.18593F));
            this.sysTableLayoutPanelBottom.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 72.23618F));
            this.sysTableLayoutPanelBottom.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 4.147031F));
            this.sysTableLayoutPanelBottom.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 11.31009F));
            this.sysTableLayoutPanelBottom.Controls.Add(this.sysLabelScanning, 0, 0);
            this.sysTableLayoutPanelBottom.Controls.Add(this.sysPanelBottomDeleted, 3, 0);
            this.sysTableLayoutPanelBottom.Controls.Add(this.sysPanelBottomPicture, 2, 0);
            this.sysTableLayoutPanelBottom.Controls.Add(this.sysLabelCurrentFolder, 1, 0);
            this.sysTableLayoutPanelBottom.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysTableLayoutPanelBottom.Location = new System.Drawing.Point(0, 0);
            this.sysTableLayoutPanelBottom.Margin = new System.Windows.Forms.Padding(0);
            this.sysTableLayoutPanelBottom.Name = "sysTableLayoutPanelBottom";
            this.sysTableLayoutPanelBottom.RowCount = 1;
            this.sysTableLayoutPanelBottom.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.sysTableLayoutPanelBottom.Size = new System.Drawing.Size(796, 25);
            this.sysTableLayoutPanelBottom.TabIndex = 0;
            // 
            // sysLabelScanning
            // 
            this.sysLabelScanning.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.sysLabelScanning.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.sysLabelScanning.Location = new System.Drawing.Point(0, 4);
            this.sysLabelScanning.Margin = new System.Windows.Forms.Padding(0);
            this.sysLabelScanning.Movable = false;
            this.sysLabelScanning.Name = "sysLabelScanning";
            this.sysLabelScanning.Size = new System.Drawing.Size(97, 17);
            this.sysLabelScanning.TabIndex = 4;
            this.sysLabelScanning.Text = "Scanning Folder : ";
            this.sysLabelScanning.TextAlign = System.Drawing.ContentAlignment.BottomLeft;
            this.sysLabelScanning.UseCompatibleTextRendering = true;
            this.sysLabelScanning.Visible = false;
            // 
            // sysPanelBottomDeleted
            // 
            this.sysPanelBottomDeleted.Controls.Add(this.sysLabelDeleted);
            this.sysPanelBottomDeleted.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysPanelBottomDeleted.DoubleBuffer = false;
            this.sysPanelBottomDeleted.IsCurledEdge = false;
            this.sysPanelBottomDeleted.Location = new System.Drawing.Point(705, 0);
            this.sysPanelBottomDeleted.Margin = new System.Windows.Forms.Padding(0);
            this.sysPanelBottomDeleted.Movable = false;
            this.sysPanelBottomDeleted.Name = "sysPanelBottomDeleted";
            this.sysPanelBottomDeleted.PanelBorderColor = SysFramework.Tools.SysPanel.SysPanel.MyEnum.Default;
            this.sysPanelBottomDeleted.Size = new System.Drawing.Size(91, 25);
            this.sysPanelBottomDeleted.TabIndex = 3;
            // 
            // sysLabelDeleted
            // 
            this.sysLabelDeleted.AutoSize = true;
            this.sysLabelDeleted.Font = new System.Drawing.Font("Segoe UI", 7.8F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.sysLabelDeleted.Location = new System.Drawing.Point(2, 4);
            this.sysLabelDeleted.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.sysLabelDeleted.Movable = false;
            this.sysLabelDeleted.Name = "sysLabelDeleted";
            this.sysLabelDeleted.Size = new System.Drawing.Size(0, 13);
            this.sysLabelDeleted.TabIndex = 0;
            // 
            // sysPanelBottomPicture
            // 
            this.sysPanelBottomPicture.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.sysPanelBottomPicture.BackColor = System.Drawing.Color.Red;
            this.sysPanelBottomPicture.DoubleBuffer = false;
            this.sysPanelBottomPicture.IsCurledEdge = false;
            this.sysPanelBottomPicture.Location = new System.Drawing.Point(676, 4);
            this.sysPanelBottomPicture.Margin = new System.Windows.Forms.Padding(0);
            this.sysPanelBottomPicture.Movable = false;
            this.sysPanelBottomPicture.Name = "sysPanelBottomPicture";
            this.sysPanelBottomPicture.PanelBorderColor = SysFramework.Tools.SysPanel.SysPanel.MyEnum.Default;
            this.sysPanelBottomPicture.Size = new System.Drawing.Size(24, 17);
            this.sysPanelBottomPicture.TabIndex = 2;
            // 
            // sysLabelCurrentFolder
            // 
            this.sysLabelCurrentFolder.AutoSize = true;
            this.sysLabelCurrentFolder.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysLabelCurrentFolder.Location = new System.Drawing.Point(99, 0);
            this.sysLabelCurrentFolder.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.sysLabelCurrentFolder.Movable = false;
            this.sysLabelCurrentFolder.Name = "sysLabelCurrentFolder";
            this.sysLabelCurrentFolder.Size = new System.Drawing.Size(571, 25);
            this.sysLabelCurrentFolder.TabIndex = 5;
            this.sysLabelCurrentFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // sysTableLayoutPanel_Top
            // 
            this.sysTableLayoutPanel_Top.ColumnCount = 1;
            this.sysTableLayoutPanel_Top.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.sysTableLayoutPanel_Top.Controls.Add(this.panel_Top, 0, 0);
            this.sysTableLayoutPanel_Top.Controls.Add(this.sysTableLayoutPanel_Views, 0, 1);
            this.sysTableLayoutPanel_Top.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysTableLayoutPanel_Top.Location = new System.Drawing.Point(0, 0);
            this.sysTableLayoutPanel_Top.Margin = new System.Windows.Forms.Padding(0);
            this.sysTableLayoutPanel_Top.Name = "sysTableLayoutPanel_Top";
            this.sysTableLayoutPanel_Top.RowCount = 2;
            this.sysTableLayoutPanel_Top.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 48.93617F));
            this.sysTableLayoutPanel_Top.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 51.06383F));
            this.sysTableLayoutPanel_Top.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.sysTableLayoutPanel_Top.Size = new System.Drawing.Size(796, 51);
            this.sysTableLayoutPanel_Top.TabIndex = 3;
            // 
            // panel_Top
            // 
            this.panel_Top.BackColor = System.Drawing.Color.FromArgb(191, 219, 255);
            this.panel_Top.Controls.Add(this.menuStrip);
            this.panel_Top.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel_Top.DoubleBuffer = false;
            this.panel_Top.IsCurledEdge = false;
            this.panel_Top.Location = new System.Drawing.Point(0, 0);
            this.panel_Top.Margin = new System.Windows.Forms.Padding(0);
            this.panel_Top.Movable = false;
            this.panel_Top.Name = "panel_Top";
            this.panel_Top.PanelBorderColor = SysFramework.Tools.SysPanel.SysPanel.MyEnum.Default;
            this.panel_Top.Size = new System.Drawing.Size(796, 24);
            this.panel_Top.TabIndex = 0;
            // 
            // menuStrip
            // 
            this.menuStrip.BackColor = System.Drawing.Color.Transparent;
            this.menuStrip.Dock = System.Windows.Forms.DockStyle.Fill;
            this.menuStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.fileToolStripMenuItem,
            this.helpToolStripMenuItem});
            this.menuStrip.Location = new System.Drawing.Point(0, 0);
            this.menuStrip.Name = "menuStrip";
            this.menuStrip.Size = new System.Drawing.Size(796, 24);
            this.menuStrip.TabIndex = 1;
            this.menuStrip.Text = "menuStrip";
            // 
            // fileToolStripMenuItem
            // 
            this.fileToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.scanFileToolStripMenuItem,
            this.ExtractToolStripMenuItem,
            this.Extract_as_orig_toolStripMnuItem,
            this.BuyToolStripMenuItem,
            this.exitToolStripMenuItem});
            this.fileToolStripMenuItem.Name = "fileToolStripMenuItem";
            this.fileToolStripMenuItem.Size = new System.Drawing.Size(37, 20);
            this.fileToolStripMenuItem.Text = "File";
            // 
            // scanFileToolStripMenuItem
            // 
            this.scanFileToolStripMenuItem.Image = global::TORTEZA.FileSystemUIComponent.Properties.Resources.scan;
            this.scanFileToolStripMenuItem.Name = "scanFileToolStripMenuItem";
            this.scanFileToolStripMenuItem.Size = new System.Drawing.Size(170, 22);
            this.scanFileToolStripMenuItem.Text = "Scan";
            this.scanFileToolStripMenuItem.Click += new System.EventHandler(this.scanFileToolStripMenuItem_Click);
            // 
            // ExtractToolStripMenuItem
            // 
            this.ExtractToolStripMenuItem.Enabled = false;
            this.ExtractToolStripMenuItem.Image = global::TORTEZA.FileSystemUIComponent.Properties.Resources.extract_16;
            this.ExtractToolStripMenuItem.Name = "ExtractToolStripMenuItem";
            this.ExtractToolStripMenuItem.Size = new System.Drawing.Size(170, 22);
            this.ExtractToolStripMenuItem.Text = "Extract";
            this.ExtractToolStripMenuItem.Visible = false;
            this.ExtractToolStripMenuItem.Click += new System.EventHandler(this.ExtractToolStripMenuItem_Click);
            // 
            // Extract_as_orig_toolStripMnuItem
            // 
            this.Extract_as_orig_toolStripMnuItem.Enabled = false;
            this.Extract_as_orig_toolStripMnuItem.Image = global::TORTEZA.FileSystemUIComponent.Properties.Resources.extact_as_original_161;
            this.Extract_as_orig_toolStripMnuItem.Name = "Extract_as_orig_toolStripMnuItem";
            this.Extract_as_orig_toolStripMnuItem.Size = new System.Drawing.Size(170, 22);
            this.Extract_as_orig_toolStripMnuItem.Text = "Extract As Original";
            this.Extract_as_orig_toolStripMnuItem.Visible = false;
            this.Extract_as_orig_toolStripMnuItem.Click += new System.EventHandler(this.extract_As_OrigtoolStripMnuItem_Click);
            // 
            // BuyToolStripMenuItem
            // 
            this.BuyToolStripMenuItem.Image = global::TORTEZA.FileSystemUIComponent.Properties.Resources.buy1;
            this.BuyToolStripMenuItem.Name = "BuyToolStripMenuItem";
            this.BuyToolStripMenuItem.Size = new System.Drawing.Size(170, 22);
            this.BuyToolStripMenuItem.Text = "Buy";
            this.BuyToolStripMenuItem.Visible = false;
            this.BuyToolStripMenuItem.Click += new System.EventHandler(this.BuyToolStripMenuItem_Click);
            // 
            // exitToolStripMenuItem
            // 
            this.exitToolStripMenuItem.Image = global::TORTEZA.FileSystemUIComponent.Properties.Resources.Exit;
            this.exitToolStripMenuItem.Name = "exitToolStripMenuItem";
            this.exitToolStripMenuItem.Size = new System.Drawing.Size(170, 22);
            this.exitToolStripMenuItem.Text = "Exit";
            this.exitToolStripMenuItem.Click += new System.EventHandler(this.exitToolStripMenuItem_Click);
            // 
            // helpToolStripMenuItem
            // 
            this.helpToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.aboutUsToolStripMenuItem,
            this.helpContentsToolStripMenuItem,
            this.activateToolStripMenuItem,
            this.checkPrerequisiteToolStripMenuItem});
            this.helpToolStripMenuItem.Name = "helpToolStripMenuItem";
            this.helpToolStripMenuItem.Size = new System.Drawing.Size(44, 20);
            this.helpToolStripMenuItem.Text = "Help";
            // 
            // aboutUsToolStripMenuItem
            // 
            this.aboutUsToolStripMenuItem.Image = global::TORTEZA.FileSystemUIComponent.Properties.Resources.About;
            this.aboutUsToolStripMenuItem.Name = "aboutUsToolStripMenuItem";
            this.aboutUsToolStripMenuItem.Size = new System.Drawing.Size(177, 22);
            this.aboutUsToolStripMenuItem.Text = "About Us";
            this.aboutUsToolStripMenuItem.Click += new System.EventHandler(this.aboutUsToolStripMenuItem_Click);
            // 
            // helpContentsToolStripMenuItem
            // 
            this.helpContentsToolStripMenuItem.Image = global::TORTEZA.FileSystemUIComponent.Properties.Resources.Help;
            this.helpContentsToolStripMenuItem.Name = "helpContentsToolStripMenuItem";
            this.helpContentsToolStripMenuItem.Size = new System.Drawing.Size(177, 22);
            this.helpContentsToolStripMenuItem.Text = "Help Contents";
            this.helpContentsToolStripMenuItem.Visible = false;
            this.helpContentsToolStripMenuItem.Click += new System.EventHandler(this.helpContentsToolStripMenuItem_Click);
            // 
            // activateToolStripMenuItem
            // 
            this.activateToolStripMenuItem.Image = global::TORTEZA.FileSystemUIComponent.Properties.Resources.keychain;
            this.activateToolStripMenuItem.Name = "activateToolStripMenuItem";
            this.activateToolStripMenuItem.Size = new System.Drawing.Size(177, 22);
            this.activateToolStripMenuItem.Text = "Activate";
            this.activateToolStripMenuItem.Visible = false;
            this.activateToolStripMenuItem.Click += new System.EventHandler(this.activateToolStripMenuItem_Click);
            // 
            // checkPrerequisiteToolStripMenuItem
            // 
            this.checkPrerequisiteToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("checkPrerequisiteToolStripMenuItem.Image")));
            this.checkPrerequisiteToolStripMenuItem.Name = "checkPrerequisiteToolStripMenuItem";
            this.checkPrerequisiteToolStripMenuItem.Size = new System.Drawing.Size(177, 22);
            this.checkPrerequisiteToolStripMenuItem.Text = "Check Pre-requisite";
            this.checkPrerequisiteToolStripMenuItem.Click += new System.EventHandler(this.checkPrerequisiteToolStripMenuItem_Click);
            // 
            // sysTableLayoutPanel_Views
            // 
            this.sysTableLayoutPanel_Views.BackColor = System.Drawing.Color.FromArgb(191, 219, 255);
            this.sysTableLayoutPanel_Views.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.Single;
            this.sysTableLayoutPanel_Views.ColumnCount = 1;
            this.sysTableLayoutPanel_Views.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.sysTableLayoutPanel_Views.Controls.Add(this.prinoVextrip, 0, 0);
            this.sysTableLayoutPanel_Views.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sysTableLayoutPanel_Views.Location = new System.Drawing.Point(0, 24);
            this.sysTableLayoutPanel_Views.Margin = new System.Windows.Forms.Padding(0);
            this.sysTableLayoutPanel_Views.Name = "sysTableLayoutPanel_Views";
            this.sysTableLayoutPanel_Views.RowCount = 1;
            this.sysTableLayoutPanel_Views.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.sysTableLayoutPanel_Views.Size = new System.Drawing.Size(796, 27);
            this.sysTableLayoutPanel_Views.TabIndex = 1;
            // 
            // prinoVextrip
            // 
            this.prinoVextrip.BackColor = System.Drawing.Color.Transparent;
            this.prinoVextrip.Dock = System.Windows.Forms.DockStyle.Fill;
            this.prinoVextrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.prinoVextrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripBtn_Scan,
            this.toolStripBtn_Extract,
            this.toolStripBtn_ExtractAsOrig,
            this.toolStrpBtn_Buy,
            this.toolStripBtn_Activate,
            this.toolStripBtn_Exit,
            this.toolStripBtn_Pro});
            this.prinoVextrip.Location = new System.Drawing.Point(1, 1);
            this.prinoVextrip.Name = "prinoVextrip";
            this.prinoVextrip.Size = new System.Drawing.Size(794, 25);
            this.prinoVextrip.TabIndex = 2;
            // 
            // toolStripBtn_Scan
            // 
            this.toolStripBtn_Scan.Image = global::TORTEZA.FileSystemUIComponent.Properties.Resources.scan;
            this.toolStripBtn_Scan.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripBtn_Scan.Name = "toolStripBtn_Scan";
            this.toolStripBtn_Scan.Size = new System.Drawing.Size(52, 22);
            this.toolStripBtn_Scan.Text = "Scan";
            this.toolStripBtn_Scan.Click += new System.EventHandler(this.toolStripBtn_Scan_Click);
            // 
            // toolStripBtn_Extract
            // 
            this.toolStripBtn_Extract.Enabled = false;
            this.toolStripBtn_Extract.Image = global::TORTEZA.FileSystemUIComponent.Properties.Resources.extract_16;
            this.toolStripBtn_Extract.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripBtn_Extract.Name = "toolStripBtn_Extract";
            this.toolStripBtn_Extract.Size = new System.Drawing.Size(62, 22);
            this.toolStripBtn_Extract.Text = "Extract";
            this.toolStripBtn_Extract.Visible = false;
            this.toolStripBtn_Extract.Click += new System.EventHandler(this.toolStripBtn_Extract_Click);
            // 
            // toolStripBtn_ExtractAsOrig
            // 
            this.toolStripBtn_ExtractAsOrig.Enabled = false;
            this.toolStripBtn_ExtractAsOrig.Image = global::TORTEZA.FileSystemUIComponent.Properties.Resources.extact_as_original_161;
            this.toolStripBtn_ExtractAsOrig.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripBtn_ExtractAsOrig.Name = "toolStripBtn_ExtractAsOrig";
            this.toolStripBtn_ExtractAsOrig.Size = new System.Drawing.Size(123, 22);
            this.toolStripBtn_ExtractAsOrig.Text = "Extract As Original";
            this.toolStripBtn_ExtractAsOrig.Visible = false;
            this.toolStripBtn_ExtractAsOrig.Click += new System.EventHandler(this.toolStripBtn_ExtractAsOrig_Click);
            // 
            // toolStrpBtn_Buy
            // 
            this.toolStrpBtn_Buy.Image = ((System.Drawing.Image)(resources.GetObject("toolStrpBtn_Buy.Image")));
            this.toolStrpBtn_Buy.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStrpBtn_Buy.Name = "toolStrpBtn_Buy";
            this.toolStrpBtn_Buy.Size = new System.Drawing.Size(47, 22);
            this.toolStrpBtn_Buy.Text = "Buy";
            this.toolStrpBtn_Buy.Visible = false;
            this.toolStrpBtn_Buy.Click += new System.EventHandler(this.toolStrpBtn_Buy_Click);
            // 
            // toolStripBtn_Activate
            // 
            this.toolStripBtn_Activate.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripBtn_Activate.Name = "toolStripBtn_Activate";
            this.toolStripBtn_Activate.Size = new System.Drawing.Size(54, 22);
            this.toolStripBtn_Activate.Text = "Activate";
            this.toolStripBtn_Activate.Visible = false;
            // 
            // toolStripBtn_Exit
            // 
            this.toolStripBtn_Exit.Image = global::TORTEZA.FileSystemUIComponent.Properties.Resources.Exit;
            this.toolStripBtn_Exit.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripBtn_Exit.Name = "toolStripBtn_Exit";
            this.toolStripBtn_Exit.Size = new System.Drawing.Size(45, 22);
            this.toolStripBtn_Exit.Text = "Exit";
            this.toolStripBtn_Exit.Click += new System.EventHandler(this.toolStripBtn_Exit_Click);
            // 
            // toolStripBtn_Pro
            // 
            this.toolStripBtn_Pro.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.toolStripBtn_Pro.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripBtn_Pro.Name = "toolStripBtn_Pro";
            this.toolStripBtn_Pro.Size = new System.Drawing.Size(91, 22);
            this.toolStripBtn_Pro.Tag = "http://www.productvendor.example/exchange-edb-viewer-pro.html ";
            this.toolStripBtn_Pro.Text = "Upgrade to Pro";
            this.toolStripBtn_Pro.Visible = false;
            // 
            // FileSystemUIComponent
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(796, 566);
            this.Controls.Add(this.tableLayoutPanel_Main);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.Name = "FileSystemUIComponent";
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Load += new System.EventHandler(this.FileSystemUIComponent_Load);
            this.SizeChanged += new System.EventHandler(this.FileSystemUIComponent_SizeChanged);
            this.Shown += new System.EventHandler(this.FileSystemUIComponent_Shown);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.FileSystemUIComponent_FormClosing);
            this.tableLayoutPanel_Main.ResumeLayout(false);
            this.panel_Body.ResumeLayout(false);
            this.nonFlickerSplitContainer_Navigate.Panel1.ResumeLayout(false);
            this.nonFlickerSplitContainer_Navigate.ResumeLayout(false);
            this.exNavigationBar.ResumeLayout(false);
            this.exNavigationPanelSearch.ResumeLayout(false);
            this.exNavigationPanelExplore.ResumeLayout(false);
            this.sysPanel_Taskbar.ResumeLayout(false);
            this.sysTableLayoutPanelBottom.ResumeLayout(false);
            this.sysTableLayoutPanelBottom.PerformLayout();
            this.sysPanelBottomDeleted.ResumeLayout(false);
            this.sysPanelBottomDeleted.PerformLayout();
            this.sysTableLayoutPanel_Top.ResumeLayout(false);
            this.panel_Top.ResumeLayout(false);
            this.panel_Top.PerformLayout();
            this.menuStrip.ResumeLayout(false);
            this.menuStrip.PerformLayout();
            this.sysTableLayoutPanel_Views.ResumeLayout(false);
            this.sysTableLayoutPanel_Views.PerformLayout();
            this.prinoVextrip.ResumeLayout(false);
            this.prinoVextrip.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

    }
}
