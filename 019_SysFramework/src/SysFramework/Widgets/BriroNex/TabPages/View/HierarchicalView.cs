/*
 * Turns a backslash-separated folder path into a single chain of tree nodes, one level per folder,
 * and expands it so the whole path shows at once. LoadViewDetails splits the path and hands the
 * parts to AddAllNodesToTreeView. That method rebuilds the tree on the UI thread, marshalling
 * itself there when called from another thread. ResetControl empties the same tree before the base
 * reset. Every method logs and swallows its own exceptions through MainUserControl.LogError, so
 * callers see a failure only as a false result or an unchanged tree.
 */
namespace SysFramework.Widgets.BriroNex.TabPages.View
{
    using System;
    using System.ComponentModel;
    using System.Windows.Forms;
    using SysFramework.Widgets.BriroNex.TabPages.Presenter;

    /// <summary>
    /// Class to display the folder hierarchy in a tree view
    /// </summary>
    public class HierarchicalView : ViewUserControl
    {
        #region Fields
        /// <summary>
        /// string variable
        /// </summary>
        private string CLASS_NAME;
        #endregion Fields

        #region Constructor
        /// <summary>
        /// Method to create a instance of table Layout Panel
        /// </summary>
        public HierarchicalView()
        {
            // The literal name is set first so that a failure in the lines below is still logged
            // under a readable class name. It is then replaced by the runtime type name, so a
            // derived view logs under its own name.
            CLASS_NAME = "HierarchicalView";
            try
            {
                CLASS_NAME = Convert.ToString(GetType().Name);

                InitializeComponent();

                this.Dock = DockStyle.Fill;
            }
            catch (System.Exception ex)
            {
                //Log File error
                MainUserControl.LogError(CLASS_NAME, "Constructor", ex);
            }
        }

        #endregion Constructor

        #region Methods

        /// <summary>
        /// Method to create the presenter intance corresponding to this view
        /// </summary>
        protected override void createPresenter()
        {
            try
            {
                ObjViewPresenter = new HierarchicalViewPresenter();
            }
            catch (System.Exception ex)
            { // Log file error
                MainUserControl.LogError(CLASS_NAME, "createPresenter", ex);
            }
        }

        /// <summary>
        /// The method is called from the base Class ViewUcerControl.
        /// This method will per form the view specific operation for list. 
        /// and cal the parents's instances to set the common view properties
        /// </summary>
        /// <param name="p_viewDetails"></param>
        internal override bool LoadViewDetails(Object p_viewDetails)
        {
            bool functionReturnValue = false;
            string strViewDetails = string.Empty;
            string[] strFolderStructure = null;
            // Example: "Mailbox\Inbox\Projects" splits into ["Mailbox", "Inbox", "Projects"]. A
            // leading or doubled separator, as in "\Mailbox\\Inbox", gives ["Mailbox", "Inbox"]
            // because empty entries are dropped.
            string[] strSplitter = { @"\" };

            try
            {
                SetNoPreviewImage();

                // A null argument converts to an empty string. That string has no separator, so it
                // becomes a one-element array holding "" and a single root node with no text.
                strViewDetails = Convert.ToString(p_viewDetails);
                // A string made only of separators passes this test but splits to an empty array.
                // AddAllNodesToTreeView then fails on index 0, logs the error and leaves the tree
                // cleared.
                if (strViewDetails.Contains(@"\"))
                { strFolderStructure = strViewDetails.Split(strSplitter, StringSplitOptions.RemoveEmptyEntries); }
                else
                { strFolderStructure = new string[] { strViewDetails }; }

                functionReturnValue = AddAllNodesToTreeView(strFolderStructure);
            }
            catch (System.Exception ex)
            {
                //Log File error
                MainUserControl.LogError(CLASS_NAME, "LoadViewDetails", ex);
            }
            // The result is the success flag from AddAllNodesToTreeView.
            return functionReturnValue;
        }

        /// <summary>
        /// Method to reset the control to Original State
        /// </summary>
        internal override void ResetControl()
        {
            try
            {
                // Nodes are cleared before the base reset, so the old path is already gone even if
                // the base reset throws.
                trvFolderHierarchy.Nodes.Clear();
                base.ResetControl();
            }
            catch (System.Exception ex)
            {
                MainUserControl.LogError(CLASS_NAME, "ResetControl", ex);
            }
        } 
        #endregion

        #region Helper Methods
        /// <summary>
        /// To update the tree view nodes
        /// Invoked for Cross thread call exceptions
        /// </summary>
        /// <param name="p_FolderStructure"></param>
        /// <returns></returns>
        private delegate bool UpdateTreeNode(string[] p_FolderStructure);
        /// <summary>
        /// Method to add all nodes to the Tree view
        /// </summary>
        /// <param name="p_FolderStructure"></param>
        /// <returns></returns>
        private bool AddAllNodesToTreeView(string[] p_FolderStructure)
        {
            bool functionReturnValue = false;

            System.Windows.Forms.TreeNode trNode = null;
            System.Windows.Forms.TreeNode trNodeNext = null;
                       
            try
            {
                if (trvFolderHierarchy.InvokeRequired)
                {
                    // Calls back into this same method through Invoke on the control's thread. The
                    // boxed bool it returns becomes this call's result, so off-thread callers get
                    // the same true/false as UI-thread callers.
                    functionReturnValue = Convert.ToBoolean(this.Invoke(new UpdateTreeNode(AddAllNodesToTreeView), new object[] { p_FolderStructure }));
                }
                else
                {
                    // Each load replaces the tree; without the clear, successive paths would pile
                    // up as extra roots.
                    if (trvFolderHierarchy.Nodes.Count > 0)
                    { //Memory Leaks handling
                        trvFolderHierarchy.Nodes.Clear();
                    }
                    //To add the Parent Node of the tree view
                    trNode = trvFolderHierarchy.Nodes.Add(p_FolderStructure[0], p_FolderStructure[0], 0);
                    //Tto add the Childs, if any , to the parent trNode
                    if (p_FolderStructure.Length > 1)
                    {
                        // Each segment is added under the node made in the step before, so the
                        // tree is one branch: root, its child, that child's child, and so on.
                        for (int counter = 1; counter < p_FolderStructure.Length; counter++)
                        {
                            // If adding one segment fails, trNode keeps pointing at the last node
                            // added. The following segments attach there and the loop goes on.
                            try
                            {
                                trNodeNext = trNode.Nodes.Add(p_FolderStructure[counter], p_FolderStructure[counter], 0);
                                trNode = trNodeNext;
                            }
                            catch (System.Exception ex)
                            {
                                MainUserControl.LogError(CLASS_NAME, "AddAllNodesToTreeView[For Loop]", ex);
                            }
                        }
                    }
                    // Expanding every node shows the full path without the user opening each
                    // level. True is returned even when a child inside the loop failed.
                    trvFolderHierarchy.ExpandAll();
                    functionReturnValue = true;
                }  
            }
            catch (System.Exception ex)
            {
                MainUserControl.LogError(CLASS_NAME, "AddAllNodesToTreeView", ex);
            }
            return functionReturnValue;
        }
        #endregion Helper Methods

        #region WIN Desinger Generated Code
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

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(HierarchicalView));
            this.tblBase = new System.Windows.Forms.TableLayoutPanel();
            this.trvFolderHierarchy = new SysFramework.Tools.SysTreeView.SysTreeView();
            this.imageListTreeView = new System.Windows.Forms.ImageList(this.components);

            this.tblBase.SuspendLayout();

            this.SuspendLayout();
            //
            // tblBase
            //
            this.tblBase.ColumnCount = 1;
            this.tblBase.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100));
            this.tblBase.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20));
            this.tblBase.Controls.Add(this.trvFolderHierarchy, 0, 0);
            this.tblBase.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tblBase.Location = new System.Drawing.Point(0, 0);
            this.tblBase.Margin = new System.Windows.Forms.Padding(0);
            this.tblBase.Name = "tblBase";
            this.tblBase.RowCount = 1;
            this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 303F));
            this.tblBase.Size = new System.Drawing.Size(293, 303);
            this.tblBase.TabIndex = 0;
            //
            // trvFolderHierarchy
            //
            this.trvFolderHierarchy.Dock = System.Windows.Forms.DockStyle.Fill;
            this.trvFolderHierarchy.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.trvFolderHierarchy.ImageIndex = 0;
            this.trvFolderHierarchy.ImageList = this.imageListTreeView;
            this.trvFolderHierarchy.Location = new System.Drawing.Point(0, 0);
            this.trvFolderHierarchy.Margin = new System.Windows.Forms.Padding(0);
            this.trvFolderHierarchy.Name = "trvFolderHierarchy";
            this.trvFolderHierarchy.SelectedImageIndex = 0;
            this.trvFolderHierarchy.ShowLines = false;
            this.trvFolderHierarchy.ShowNodeToolTips = true;
            this.trvFolderHierarchy.Size = new System.Drawing.Size(293, 303);
            this.trvFolderHierarchy.TabIndex = 0;
            //
            // imageListTreeView
            //
            this.imageListTreeView.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageListTreeView.ImageStream")));
            this.imageListTreeView.TransparentColor = System.Drawing.Color.Transparent;
            this.imageListTreeView.Images.SetKeyName(0, "Folder2.ico");
            this.imageListTreeView.Images.SetKeyName(1, "Open.ico");
            //
            // HierarchicalView
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tblBase);
            this.Name = "HierarchicalView";
            this.Size = new System.Drawing.Size(293, 303);

            this.tblBase.ResumeLayout(false);

            this.ResumeLayout(false);
        }
        #endregion WIN Desinger Generated Code
        #region Controls
        /// <summary>
        /// IContainer variable
        /// </summary>
        private System.ComponentModel.IContainer components;
        /// <summary>
        /// TableLayoutPannel - Root Container control
        /// </summary>
        private System.Windows.Forms.TableLayoutPanel tblBase;
        /// <summary>
        /// Image List - To hold image for all nodes in Tree View
        /// </summary>
        private System.Windows.Forms.ImageList imageListTreeView;
        /// <summary>
        /// For Display the F o lder Structures
        /// </summary>
        private SysFramework.Tools.SysTreeView.SysTreeView trvFolderHierarchy;
        #endregion
    }
}
