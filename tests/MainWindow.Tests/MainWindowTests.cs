using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using TORTEZA.FileSystemUIComponent;
using Xunit;

namespace MainWindow.Tests
{
    /// <summary>
    /// The program's start: the main window as Main runs it, its settings, texts, welcome image and navigation.
    /// </summary>
    public class MainWindowTests
    {
        internal static T Field<T>(object p_obj, string p_strName)
        {
            return (T)p_obj.GetType().GetField(p_strName, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(p_obj);
        }

        /// <summary>
        /// Shows the main window (its Load runs), runs the test, then disposes it without the close prompt.
        /// </summary>
        internal static void WithMainWindow(Action<FileSystemUIComponent> p_actTest)
        {
            FileSystemUIComponent objForm = new FileSystemUIComponent();
            try
            {
                objForm.Show();
                Application.DoEvents();
                p_actTest(objForm);
            }
            finally
            {
                objForm.Dispose();
            }
        }

        [Fact]
        public void MainWindowOpensWithTitleTextsAndWelcomeImage()
        {
            WithMainWindow(objForm =>
            {
                Assert.Equal("Example Software E01 Viewer 1.0", objForm.Text);
                Assert.Equal("File", Field<ToolStripMenuItem>(objForm, "fileToolStripMenuItem").Text);
                Assert.Equal("Scan", Field<ToolStripButton>(objForm, "toolStripBtn_Scan").Text);
                Control objExplore = Field<Control>(objForm, "m_objExploreUsrCntrl");
                SplitContainer objSplit = Field<SplitContainer>(objExplore, "nonFlickerSplitContainer");
                Assert.NotNull(objSplit.Panel2.BackgroundImage);
            });
        }

        [Fact]
        public void NodeCollectionAtFollowsTheIndexOnItsLevel()
        {
            SysFramework.Tools.SysTreeView.SysTreeView objTree = new SysFramework.Tools.SysTreeView.SysTreeView();
            objTree.Nodes.Add("a");
            objTree.Nodes.Add("b").Nodes.Add("c");
            Assert.Equal("c", new Helper().GetNodeCollectionAt(0, 1, ref objTree)[0].Text);
        }

        [Fact]
        public void ClickOnSearchPanelSwapsTheTrees()
        {
            WithMainWindow(objForm =>
            {
                Control objBar = Field<Control>(objForm, "exNavigationBar");
                TreeView objExploreTree = Field<TreeView>(objForm, "sysTreeViewExplore");
                TreeView objSearchTree = Field<TreeView>(objForm, "sysTreeViewSearch");
                // The Search panel's button is the upper of the two at the bar's foot.
                MethodInfo objClick = objBar.GetType().GetMethod("OnMouseClick", BindingFlags.NonPublic | BindingFlags.Instance);
                objClick.Invoke(objBar, new object[] { new MouseEventArgs(MouseButtons.Left, 1, 20, objBar.Height - 40, 0) });
                Assert.True(objSearchTree.Visible);
                Assert.False(objExploreTree.Visible);
                Assert.Contains(Field<Control>(objForm, "m_objSrchUsrCntrl"), Field<SplitContainer>(objForm, "nonFlickerSplitContainer_Navigate").Panel2.Controls.Cast<Control>());

                // The search panel's own label and panel raise MouseMove to their subscribers.
                Control objLabel = Field<Control>(Field<Control>(objForm, "m_objSrchUsrCntrl"), "lblDate");
                Control objPanel = Driver.All(Field<Control>(objForm, "m_objSrchUsrCntrl")).OfType<SysFramework.Tools.SysPanel.SysPanel>().First();
                int intMoves = 0;
                foreach (Control objControl in new[] { objLabel, objPanel })
                {
                    objControl.MouseMove += delegate { intMoves++; };
                    objControl.GetType().GetMethod("OnMouseMove", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(objControl, new object[] { new MouseEventArgs(MouseButtons.None, 0, 1, 1, 0) });
                }
                Assert.Equal(2, intMoves);
            });
        }
    }
}
