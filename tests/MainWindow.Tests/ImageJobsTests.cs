using System;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using TORTEZA.FileSystemUIComponent;
using Xunit;
using static MainWindow.Tests.MainWindowTests;

namespace MainWindow.Tests
{
    /// <summary>
    /// The main window's jobs on a scanned E01 image, each through its own handlers as a user reaches them.
    /// </summary>
    public class ImageJobsTests : IClassFixture<Fat32Image>
    {
        private readonly Fat32Image m_objImage;
        // Each test scans its own copy: the Add File dialog refuses a path it has scanned before.
        private readonly string m_strPath;
        private static readonly string s_strBin = Path.GetDirectoryName(typeof(FileSystemUIComponent).Assembly.Location);

        public ImageJobsTests(Fat32Image p_objImage)
        {
            m_objImage = p_objImage;
            // A comma is legal in a file name; the viewer's argument must keep the whole path.
            m_strPath = Path.Combine(Path.GetDirectoryName(p_objImage.Path), Guid.NewGuid().ToString("N") + ",copy.E01");
            File.Copy(p_objImage.Path, m_strPath);
        }

        private static object Call(object p_obj, string p_strName, params object[] p_arrArgs)
        {
            MethodInfo objMethod = p_obj.GetType().GetMethods(BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance)
                .First(m => m.Name == p_strName && m.GetParameters().Length == p_arrArgs.Length);
            return objMethod.Invoke(p_obj, p_arrArgs);
        }

        /// <summary>
        /// This test's image node, or the node of that text beneath it (the trees also hold earlier tests' images).
        /// </summary>
        private TreeNode Node(TreeView p_objTree, string p_strText)
        {
            TreeNode objImage = p_objTree.Nodes.Cast<TreeNode>().Last(n => n.Text == m_strPath);
            return p_strText == m_strPath ? objImage : Flatten(objImage.Nodes).First(n => n.Text == p_strText);
        }

        private static System.Collections.Generic.IEnumerable<TreeNode> Flatten(TreeNodeCollection p_colNodes)
        {
            foreach (TreeNode objNode in p_colNodes)
            {
                yield return objNode;
                foreach (TreeNode objChild in Flatten(objNode.Nodes))
                    yield return objChild;
            }
        }

        /// <summary>
        /// A mouse click on a tree node, raised through the tree's own MouseClick.
        /// </summary>
        private void ClickNode(TreeView p_objTree, string p_strText, MouseButtons p_enumButton = MouseButtons.Left)
        {
            TreeNode objNode = Node(p_objTree, p_strText);
            Call(p_objTree, "OnMouseClick", new MouseEventArgs(p_enumButton, 1, objNode.Bounds.X + 2, objNode.Bounds.Y + 2, 0));
        }

        /// <summary>
        /// The files this process holds open (the links in /proc/PID/fd).
        /// </summary>
        private static string OpenFiles()
        {
            ProcessStartInfo objStart = new ProcessStartInfo("ls", "-l /proc/" + System.Diagnostics.Process.GetCurrentProcess().Id + "/fd") { UseShellExecute = false, RedirectStandardOutput = true };
            using (System.Diagnostics.Process objProcess = System.Diagnostics.Process.Start(objStart))
                return objProcess.StandardOutput.ReadToEnd();
        }

        private static DataGridView Grid(Control p_objView)
        {
            return Field<DataGridView>(p_objView, "dataGridView");
        }

        private static void ClickRow(Control p_objView, string p_strName)
        {
            DataGridView objGrid = Grid(p_objView);
            int intRow = objGrid.Rows.Cast<DataGridViewRow>().First(r => (string)r.Cells["Name"].Value == p_strName).Index;
            Call(objGrid, "OnCellClick", new DataGridViewCellEventArgs(2, intRow));
        }

        private static string[] Names(Control p_objView)
        {
            return Grid(p_objView).Rows.Cast<DataGridViewRow>().Select(r => (string)r.Cells["Name"].Value).ToArray();
        }

        /// <summary>
        /// Scan as the user does it: the Scan button, the image path (or each given path in turn, while the
        /// dialog refuses them) typed into Add File, OK, the alert answered.
        /// </summary>
        private void Scan(FileSystemUIComponent p_objForm, Driver p_objDriver, params string[] p_arrPaths)
        {
            if (p_arrPaths.Length == 0)
                p_arrPaths = new[] { m_strPath };
            int intSeen = 0;
            p_objDriver.OnDialog = objDialog =>
            {
                AddFileView objAdd = objDialog as AddFileView;
                if (objAdd == null)
                    return;
                // Seen again after the last path, the dialog refused it (its alert is recorded): cancel it.
                if (intSeen == p_arrPaths.Length)
                {
                    objAdd.sysButtonCancel.PerformClick();
                    return;
                }
                objAdd.sysTextBoxPath.Text = p_arrPaths[intSeen++];
                // Clicked once the timer tick has returned, so the timer can answer the alerts OK raises.
                objAdd.BeginInvoke(new Action(objAdd.sysButtonOK.PerformClick));
            };
            Field<ToolStripButton>(p_objForm, "toolStripBtn_Scan").PerformClick();
            p_objDriver.OnDialog = null;
        }

        private void WithScannedImage(Action<FileSystemUIComponent, Driver> p_actTest)
        {
            WithMainWindow(objForm =>
            {
                using (Driver objDriver = new Driver())
                {
                    Scan(objForm, objDriver);
                    Assert.Equal(new[] { "The scan completed successfully." }, objDriver.Alerts);
                    objDriver.Alerts.Clear();
                    p_actTest(objForm, objDriver);
                }
            });
        }

        [Fact]
        public void AddFileRefusesAnEmptyOrMissingPathWithItsAlert()
        {
            WithMainWindow(objForm =>
            {
                using (Driver objDriver = new Driver())
                {
                    Scan(objForm, objDriver, "", m_strPath + ".missing");
                    Assert.Equal(new[] { "Please select an input type: File or Folder.", "The selected file path is not valid." }, objDriver.Alerts);
                    // A click on the filter grid's column header (row -1) is ignored.
                    Exception objHeaderClick = null;
                    objDriver.OnDialog = objDialog =>
                    {
                        if (!(objDialog is AddFileView))
                            return;
                        try { Call(objDialog, "sysDataGridViewFilters_CellClick", null, new DataGridViewCellEventArgs(0, -1)); }
                        catch (Exception objExc) { objHeaderClick = objExc; }
                        ((AddFileView)objDialog).sysButtonCancel.PerformClick();
                    };
                    Field<ToolStripButton>(objForm, "toolStripBtn_Scan").PerformClick();
                    Assert.Null(objHeaderClick);
                    // A path typed after an earlier scan is scanned alone: the earlier image gets no second node.
                    string strSecond = m_strPath.Replace(".E01", "b.E01");
                    File.Copy(m_strPath, strSecond);
                    Scan(objForm, objDriver);
                    Scan(objForm, objDriver, strSecond);
                    TreeNodeCollection colRoots = Field<TreeView>(objForm, "sysTreeViewExplore").Nodes;
                    Assert.Equal(1, colRoots.Cast<TreeNode>().Count(n => n.Text == m_strPath));
                    Assert.Equal(1, colRoots.Cast<TreeNode>().Count(n => n.Text == strSecond));
                }
            });
        }

        [Fact]
        public void ExploreListsFolderAndPartitionFilesWithDeletedMarked()
        {
            WithScannedImage((objForm, objDriver) =>
            {
                TreeView objTree = Field<TreeView>(objForm, "sysTreeViewExplore");
                Control objExplore = Field<Control>(objForm, "m_objExploreUsrCntrl");
                ClickNode(objTree, "DOCS");
                Assert.Equal(new[] { "NOTE.TXT", "PIC.PNG", "?ONE.TXT" }, Names(objExplore));
                Assert.Equal(new object[] { false, false, true }, Grid(objExplore).Rows.Cast<DataGridViewRow>().Select(r => r.Cells["Deleted"].Value).ToArray());
                ClickNode(objTree, "Partition0");
                Assert.Equal(new[] { "MAIL.PST", "README.TXT" }, Names(objExplore));
                // Ticked rows (the header box ticks them all) are selected by their file ids.
                Field<CheckBox>(objExplore, "m_objChkBox").Checked = true;
                System.Collections.ArrayList colIds = (System.Collections.ArrayList)Call(objExplore, "getSelectedIds");
                Assert.Equal(Grid(objExplore).Rows.Cast<DataGridViewRow>().Select(r => Convert.ToInt64(r.Cells["File_ID"].Value)),
                    colIds.Cast<TORTEZA.FileSystemItems.FileID>().Select(f => f.FileNodeNumber));
            });
        }

        [Fact]
        public void RowClickSavesTextForPreviewAndShowsMailFileData()
        {
            WithScannedImage((objForm, objDriver) =>
            {
                TreeView objTree = Field<TreeView>(objForm, "sysTreeViewExplore");
                Control objExplore = Field<Control>(objForm, "m_objExploreUsrCntrl");
                ClickNode(objTree, "DOCS");
                ClickRow(objExplore, "NOTE.TXT");
                Assert.Equal("hello text file\n", File.ReadAllText(Path.Combine(s_strBin, "Previews", "NOTE.TXT")));
                // A save over an older, longer file of that name replaces it; a save whose write fails (a full
                // disk) gives no path.
                FileSystemUIComponentPresenter objPresenter = (FileSystemUIComponentPresenter)typeof(FileSystemUIComponent)
                    .GetField("objFSUICompPresenter", BindingFlags.NonPublic | BindingFlags.Static).GetValue(null);
                TORTEZA.FileSystemItems.FileID objPic = new TORTEZA.FileSystemItems.FileID();
                objPic.FileNodeNumber = Convert.ToInt64(Grid(objExplore).Rows.Cast<DataGridViewRow>().First(r => (string)r.Cells["Name"].Value == "PIC.PNG").Cells["File_ID"].Value);
                string strFolder = Path.GetDirectoryName(m_strPath);
                File.WriteAllBytes(Path.Combine(strFolder, "PIC.PNG"), new byte[30000]);
                Assert.Equal(Path.Combine(strFolder, "PIC.PNG"), objPresenter.ExtractFileForPreview(strFolder, "PIC.PNG", objPic, Field<string>(objForm, "ReaderID")));
                Assert.Equal(20000, new FileInfo(Path.Combine(strFolder, "PIC.PNG")).Length);
                Assert.Null(objPresenter.ExtractFileForPreview("/dev", "full", objPic, Field<string>(objForm, "ReaderID")));
                ClickNode(objTree, "Partition0");
                ClickRow(objExplore, "MAIL.PST");
                Control objMailView = Field<Control>(objExplore, "m_objFileDataView");
                Assert.True(objMailView.Visible);
                Assert.Equal("MAIL.PST", Field<Label>(objMailView, "sysLabelNameVal").Text);
            });
        }

        [Fact]
        public void ViewContentStartsTheViewerWithTheFileOfTheImage()
        {
            string strLog = Path.Combine(s_strBin, "Logs", "MailViewer.log");
            File.Delete(strLog);
            WithScannedImage((objForm, objDriver) =>
            {
                Control objExplore = Field<Control>(objForm, "m_objExploreUsrCntrl");
                ClickNode(Field<TreeView>(objForm, "sysTreeViewExplore"), "Partition0");
                ClickRow(objExplore, "MAIL.PST");
                Call(Field<Control>(Field<Control>(objExplore, "m_objFileDataView"), "sysLabelView"), "OnClick", EventArgs.Empty);
                for (int intWait = 0; intWait < 300 && !File.Exists(strLog); intWait++)
                    Thread.Sleep(100);
                Assert.Equal("OutlookViewer asked to open MAIL.PST (Partition0\\MAIL.PST, 3000 bytes) of image " + m_strPath, File.ReadAllText(strLog).Trim());
                // The viewer's argument gives back the file system items only, no other type.
                TORTEZA.FileSystemItems.ObjectConverter objConverter = new TORTEZA.FileSystemItems.ObjectConverter();
                Assert.Null(objConverter.StringToObject(objConverter.ObjectToString(m_strPath, new System.Text.StringBuilder("x"))));
            });
            // The viewer's window stays open until closed; end this test's viewer (its argument names this image).
            foreach (string strProc in Directory.GetDirectories("/proc").Where(d => File.Exists(d + "/cmdline")))
                try { if (File.ReadAllText(strProc + "/cmdline").Contains(m_strPath)) System.Diagnostics.Process.GetProcessById(int.Parse(Path.GetFileName(strProc))).Kill(); } catch (Exception) { }
        }

        [Fact]
        public void SearchFindsTickedFolderFilesByNameOrDateWithItsAlerts()
        {
            WithScannedImage((objForm, objDriver) =>
            {
                Control objBar = Field<Control>(objForm, "exNavigationBar");
                Call(objBar, "OnMouseClick", new MouseEventArgs(MouseButtons.Left, 1, 20, objBar.Height - 40, 0));
                Control objSearch = Field<Control>(objForm, "m_objSrchUsrCntrl");
                Button objButton = Field<Button>(objSearch, "btnSearch");
                objButton.PerformClick();
                Assert.Equal(new[] { "Please tick the folders to search in." }, objDriver.Alerts);

                TreeView objTree = Field<TreeView>(objForm, "sysTreeViewSearch");
                Node(objTree, m_strPath).Checked = true;
                Assert.True(Node(objTree, "DOCS").Checked);
                objButton.PerformClick();
                Assert.Equal("Please enter a file name or choose a date filter to search.", objDriver.Alerts.Last());

                TextBox objText = Field<TextBox>(objSearch, "txtBxSearch");
                Call(objText, "OnClick", EventArgs.Empty);
                objText.Text = "NOTE";
                objButton.PerformClick();
                Assert.Equal(new[] { "NOTE.TXT" }, Names(objSearch));

                // By date: files modified today (the image was made today); a range ending tomorrow is refused.
                objText.Text = string.Empty;
                Field<ComboBox>(objSearch, "comboBxFilterType").SelectedItem = "Modified";
                objButton.PerformClick();
                Assert.Equal(new[] { "NOTE.TXT", "PIC.PNG", "?ONE.TXT" }, Names(objSearch));
                Field<DateTimePicker>(objSearch, "dateTimePickerTo").Value = DateTime.Now.AddDays(1);
                objButton.PerformClick();
                Assert.Equal("Please enter a proper date range.", objDriver.Alerts.Last());
                Field<DateTimePicker>(objSearch, "dateTimePickerTo").Value = DateTime.Now;
                objButton.PerformClick();
                // Ticking the node again ticks the result rows with it.
                Node(objTree, m_strPath).Checked = false;
                Assert.False(Node(objTree, "DOCS").Checked);
                Assert.Equal(false, Grid(objSearch).Rows[0].Cells[" "].Value);
            });
        }

        [Fact]
        public void CloseRemovesTheImageFromBothTrees()
        {
            WithMainWindow(objForm =>
            {
                // Before any image is open, Close does nothing.
                Call(objForm, "f_ToolStrpMnuItm_Click", null, EventArgs.Empty);
            });
            WithScannedImage((objForm, objDriver) =>
            {
                TreeView objTree = Field<TreeView>(objForm, "sysTreeViewExplore");
                Assert.Contains(m_strPath, OpenFiles());
                ClickNode(objTree, m_strPath, MouseButtons.Right);
                Call(objForm, "f_ToolStrpMnuItm_Click", null, EventArgs.Empty);
                // The reader is closed: its segment file is no longer held open.
                Assert.DoesNotContain(m_strPath, OpenFiles());
                Assert.DoesNotContain(m_strPath, objTree.Nodes.Cast<TreeNode>().Select(n => n.Text));
                Assert.DoesNotContain(m_strPath, Field<TreeView>(objForm, "sysTreeViewSearch").Nodes.Cast<TreeNode>().Select(n => n.Text));
                // A closed image can be scanned again.
                Scan(objForm, objDriver);
                Assert.Equal(new[] { "The scan completed successfully." }, objDriver.Alerts);
            });
        }

        [Fact]
        public void ExitAsksAndOnlyYesCloses()
        {
            WithMainWindow(objForm =>
            {
                using (Driver objDriver = new Driver())
                {
                    objDriver.Answer = "No";
                    Field<ToolStripMenuItem>(objForm, "exitToolStripMenuItem").PerformClick();
                    Assert.Equal(new[] { "Do you want to close the application?" }, objDriver.Alerts);
                    Assert.True(objForm.Visible);
                    objDriver.Answer = "Yes";
                    Field<ToolStripMenuItem>(objForm, "exitToolStripMenuItem").PerformClick();
                    Assert.False(objForm.Visible);
                }
            });
        }

        [Fact]
        public void AboutShowsProductVersionAndWebsite()
        {
            WithMainWindow(objForm =>
            {
                using (Driver objDriver = new Driver())
                {
                    string strAbout = null;
                    objDriver.OnDialog = objDialog =>
                    {
                        strAbout = string.Join("|", Driver.All(objDialog).OfType<Label>().Select(l => l.Text));
                        objDialog.Close();
                    };
                    Field<ToolStripMenuItem>(objForm, "aboutUsToolStripMenuItem").PerformClick();
                    Assert.Equal("Example Software E01 Viewer\r\nVersion 1.0.0.0\r\n\u00a9 Example Software|https://www.example.com/e01-viewer".Replace("\r\n", Environment.NewLine), strAbout);
                }
            });
        }

        [Fact]
        public void CheckPrerequisiteReportsFileSystemAccess()
        {
            WithMainWindow(objForm =>
            {
                using (Driver objDriver = new Driver())
                {
                    Field<ToolStripMenuItem>(objForm, "checkPrerequisiteToolStripMenuItem").PerformClick();
                    Assert.Equal(new[] { "All pre-requisites are met." }, objDriver.Alerts);
                }
            });
        }

        [Fact]
        public void PromotingViewStaysAtTheRightEdge()
        {
            WithMainWindow(objForm =>
            {
                Form objPromoting = Field<Form>(objForm, "objPromotingView");
                Assert.Equal(objForm.Left + objForm.Width, objPromoting.Left);
                objForm.Left += 40;
                Application.DoEvents();
                Assert.Equal(objForm.Left + objForm.Width, objPromoting.Left);
                Assert.Equal(objForm.Top, objPromoting.Top);
            });
        }
    }
}
