using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using SelriVel.UI.MailPreview;
using SysFramework.Widgets.BriroNex.TabControls.Presenter;
using SysFramework.Widgets.BriroNex.TabPages.Presenter;
using SysFramework.Widgets.BriroNex.TabPages.View;

namespace SysFramework.Widgets.BriroNex.TabControls
{
    /// <summary>
    /// Base of the preview tab controls: a tab control whose pages each hold one view. SetObjectToView
    /// gives the item to the views; a view is filled when its tab is selected (IsViewAlreadyLoaded
    /// false). TabsVisibility, SetTabVisiblity and ClearAllTabs choose the tabs shown. Items the views
    /// need by id (attachments) are asked of the host through OnRequestItem. The statics hold the
    /// folders and files every preview control shares.
    /// </summary>
    public partial class SysPreviewTabControl : UserControl
    {
        /// <summary>Which tabs to show.</summary>
        public class TabsVisibilityDetails
        {
            public bool NormalMailView;
            public bool HexView;
            public bool MailPropertiesView;
            public bool AttachmentView;
            public bool AttachmentPropertiesView;
            public bool CommentsView;
            public bool ContactView;
            public bool ContactPropertyView;
            public bool EmailHopView;
            public bool MessageHeaderView;
            public bool MIMEView;
            public bool RTFView;
            public bool HTMLView;
            public bool HierarchicalView;
        }

        public delegate object RequestItem(object p_itemID);

        /// <summary>Asked for an item (e.g. an Attachment by its AttachmentID); answer null when there is none.</summary>
        public event RequestItem OnRequestItem;

        protected TabControl m_tabControl;
        internal NormalMailView m_normalMailView;
        internal HexView m_hexView;
        internal PropertiesView m_mailPropertiesView;
        internal ViewUserControl m_commentsView;

        private List<TabPage> m_allTabPages = new List<TabPage>();
        private TabsVisibilityDetails m_objTabsVisibility;
        private object m_objItemToView;

        internal SysPreviewTabControlPresenter ObjTabControlPresenter { get; set; }

        public SysPreviewTabControl()
        {
            ObjTabControlPresenter = new SysPreviewTabControlPresenter();
            m_tabControl = new TabControl();
            m_tabControl.Dock = DockStyle.Fill;
            m_tabControl.Name = "m_tabControl";
            m_normalMailView = new NormalMailView { Name = "m_normalMailView" };
            m_hexView = new HexView { Name = "m_hexView" };
            m_mailPropertiesView = new PropertiesView { Name = "m_mailPropertiesView" };
            m_mailPropertiesView.ObjViewPresenter = new MailPropertyViewPresenter();
            m_commentsView = new ViewUserControl { Name = "m_commentsView" };
            AddTabPage("Mail", m_normalMailView);
            AddTabPage("Properties", m_mailPropertiesView);
            AddTabPage("Hex", m_hexView);
            AddTabPage("Comments", m_commentsView);
            m_tabControl.SelectedIndexChanged += new EventHandler(m_tabControl_SelectedIndexChanged);
            Controls.Add(m_tabControl);
        }

        #region Static paths

        /// <summary>Folder the host saves items to.</summary>
        public static string AppDestinationPath { get; set; }

        /// <summary>Folder attachments and mails are written to for preview; created when set.</summary>
        public static string PreviewFolderPath
        {
            get { return MessageClass.str_AppFilePreviewPath; }
            set
            {
                MessageClass.str_AppFilePreviewPath = value;
                MailControl.m_strPreViewFolderPath = value;
                if (!string.IsNullOrEmpty(value))
                    Directory.CreateDirectory(value);
            }
        }

        /// <summary>Image a view shows when it has nothing to preview.</summary>
        public static string Image_NoPreviewAvailableFilePath
        {
            get { return MessageClass.str_Image_NoPreviewAvailableFilePath; }
            set { MessageClass.str_Image_NoPreviewAvailableFilePath = value; }
        }

        /// <summary>Path of dsoframer.ocx.</summary>
        public static string DSOFramerDllPath
        {
            get { return MessageClass.str_DSOFramerDllPath; }
            set { MessageClass.str_DSOFramerDllPath = value; }
        }

        #endregion

        /// <summary>Tabs to show; setting it shows just those.</summary>
        public TabsVisibilityDetails TabsVisibility
        {
            get { return m_objTabsVisibility; }
            set
            {
                m_objTabsVisibility = value;
                ClearAllTabs();
                if (value != null)
                    foreach (TabPage l_objPage in m_allTabPages)
                        SetTabVisiblity(GetView(l_objPage).Name, IsTabVisible(GetView(l_objPage).Name, value));
            }
        }

        /// <summary>The flag of TabsVisibilityDetails that stands for a view.</summary>
        private static bool IsTabVisible(string p_strViewName, TabsVisibilityDetails p_objVisibility)
        {
            switch (p_strViewName)
            {
                case "m_normalMailView": return p_objVisibility.NormalMailView;
                case "m_hexView": return p_objVisibility.HexView;
                case "m_mailPropertiesView": return p_objVisibility.MailPropertiesView;
                case "m_commentsView": return p_objVisibility.CommentsView;
                case "m_messageHeaderView": return p_objVisibility.MessageHeaderView;
                case "m_emailHopView": return p_objVisibility.EmailHopView;
                case "m_hierarchicalView": return p_objVisibility.HierarchicalView;
                case "normalContactView1": return p_objVisibility.ContactView;
                case "m_ContactPropertyView": return p_objVisibility.ContactPropertyView;
                case "m_attachmentView":
                case "m_ObjAttachmentView":
                case "m_attachmentPreviewView": return p_objVisibility.AttachmentView;
            }
            return false;
        }

        /// <summary>Adds a page holding the view (subclasses, before initTabPages).</summary>
        internal void AddTabPage(string p_strText, ViewUserControl p_objView)
        {
            TabPage l_objPage = new TabPage(p_strText);
            l_objPage.Name = "tabPage_" + p_objView.Name;
            p_objView.Dock = DockStyle.Fill;
            l_objPage.Controls.Add(p_objView);
            m_tabControl.TabPages.Add(l_objPage);
        }

        private static ViewUserControl GetView(TabPage p_objPage)
        {
            foreach (Control l_objControl in p_objPage.Controls)
                if (l_objControl is ViewUserControl)
                    return (ViewUserControl)l_objControl;
            return null;
        }

        /// <summary>Takes the pages present as the control's tabs, in their order, and joins their presenters to this control.</summary>
        protected void initTabPages()
        {
            m_allTabPages.Clear();
            foreach (TabPage l_objPage in m_tabControl.TabPages)
            {
                ViewUserControl l_objView = GetView(l_objPage);
                if (l_objView == null)
                    continue;
                m_allTabPages.Add(l_objPage);
                if (l_objView.ObjViewPresenter != null)
                {
                    l_objView.ObjViewPresenter.m_OnRequestItem = RaiseRequestItem;
                    if (l_objView.ObjViewPresenter is MailViewPresenter)
                        InitMailViewPresenter((MailViewPresenter)l_objView.ObjViewPresenter);
                }
            }
        }

        /// <summary>Joins a mail presenter's highlighting to this control (see SysMailPreviewTabControl).</summary>
        internal virtual void InitMailViewPresenter(MailViewPresenter p_objPresenter)
        {
        }

        private object RaiseRequestItem(object p_itemID)
        {
            return OnRequestItem == null ? null : OnRequestItem(p_itemID);
        }

        /// <summary>Hides every tab.</summary>
        public void ClearAllTabs()
        {
            m_tabControl.TabPages.Clear();
        }

        /// <summary>Shows or hides the tab of the view of that name; shown tabs keep their first order.</summary>
        public void SetTabVisiblity(string p_strViewName, bool p_blnVisible)
        {
            TabPage l_objPage = m_allTabPages.Find(delegate (TabPage p) { return GetView(p).Name == p_strViewName; });
            if (l_objPage == null || m_tabControl.TabPages.Contains(l_objPage) == p_blnVisible)
                return;
            List<TabPage> l_lstShown = new List<TabPage>();
            foreach (TabPage l_objTab in m_allTabPages)
                if (l_objTab == l_objPage ? p_blnVisible : m_tabControl.TabPages.Contains(l_objTab))
                    l_lstShown.Add(l_objTab);
            m_tabControl.TabPages.Clear();
            m_tabControl.TabPages.AddRange(l_lstShown.ToArray());
            LoadSelectedView();
        }

        /// <summary>Shows an item (null empties every tab); the selected tab is filled now, the others when selected.</summary>
        public void SetObjectToView(object p_objItemToView)
        {
            m_objItemToView = p_objItemToView;
            foreach (TabPage l_objPage in m_allTabPages)
                GetView(l_objPage).ResetControl();
            LoadSelectedView();
        }

        /// <summary>Selects the tab of the view of that name, if shown.</summary>
        public void SelectTab(string p_strViewName)
        {
            foreach (TabPage l_objPage in m_tabControl.TabPages)
                if (GetView(l_objPage).Name == p_strViewName)
                    m_tabControl.SelectedTab = l_objPage;
            LoadSelectedView();
        }

        private void LoadSelectedView()
        {
            try
            {
                if (m_tabControl.SelectedTab == null)
                    return;
                ViewUserControl l_objView = GetView(m_tabControl.SelectedTab);
                if (l_objView != null && !l_objView.IsViewAlreadyLoaded)
                    l_objView.SetObjectToView(ObjTabControlPresenter.GetObjectForView(l_objView, m_objItemToView));
            }
            catch (Exception ex)
            {
                MainUserControl.LogError(GetType().Name, "LoadSelectedView", ex);
            }
        }

        private void m_tabControl_SelectedIndexChanged(object sender, EventArgs e)
        {
            LoadSelectedView();
        }
    }
}
