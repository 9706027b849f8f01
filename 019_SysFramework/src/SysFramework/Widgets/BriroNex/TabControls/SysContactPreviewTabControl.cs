using System;
using System.Windows.Forms;

using SysFramework.Widgets.BriroNex.TabPages.Presenter;
using SysFramework.Widgets.BriroNex.TabPages.View;

namespace SysFramework.Widgets.BriroNex.TabControls
{
    public partial class SysContactPreviewTabControl : SysPreviewTabControl
    {
        #region Variables
        /// <summary>
        /// This is replaced with the runtime type name in init. The literal covers failures before
        /// that point.
        /// </summary>
        private String CLASS_NAME;

        private TabsVisibilityDetails m_TabsVisibility = new TabsVisibilityDetails { ContactView = true, ContactPropertyView = true, AttachmentView = true };

        #endregion

        #region Constructor

        public SysContactPreviewTabControl()
        {
            CLASS_NAME = "SysContactPreviewTabControl";
            InitializeComponent();
            this.init();
        }

        #endregion

        #region Methods

        /// <summary>
        /// Installs the contact tab presenter and the contact property presenter before
        /// initTabPages. Any failure is logged, leaving the control partly set up rather than
        /// throwing from the constructor.
        /// </summary>
        private void init()
        {
            try
            {
                this.CLASS_NAME = System.Convert.ToString(this.GetType().Name);

                this.ObjTabControlPresenter = new SysFramework.Widgets.BriroNex.TabControls.Presenter.SysContactPreviewTabControlPresenter();
                this.m_ContactPropertyView.ObjViewPresenter = new ContactPropertyViewPresenter();
                this.initTabPages();
            }
            catch (Exception ex)
            {
                MainUserControl.LogError(CLASS_NAME, "init", ex);
            }
        }        

        public void ShowAllContactTabs()
        {
            this.ClearAllTabs();
            this.SetTabVisiblity(normalContactView1.Name, true);
            this.SetTabVisiblity(this.m_ContactPropertyView.Name, true);
            this.SetTabVisiblity(this.m_ObjAttachmentView.Name, true);            
        }

        public void ShowAllContactTabsWithComments()
        {
            this.ClearAllTabs();
            this.SetTabVisiblity(normalContactView1.Name, true);
            this.SetTabVisiblity(this.m_ContactPropertyView.Name, true);
            this.SetTabVisiblity(this.m_ObjAttachmentView.Name, true);
            this.SetTabVisiblity(this.m_commentsView.Name, true);
        }

        /// <summary>
        /// The mail tabs and the contact tabs are both toggled from the same flags, after first
        /// clearing every tab. p_TabsVisibility must not be null. A null throws and is logged, and
        /// all tabs stay hidden.
        /// </summary>
        public void ShowTabs(TabsVisibilityDetails p_TabsVisibility)
        {
            try
            {
                this.ClearAllTabs();
                this.SetTabVisiblity(m_normalMailView.Name, p_TabsVisibility.NormalMailView);
                this.SetTabVisiblity(this.m_hexView.Name, p_TabsVisibility.HexView);
                this.SetTabVisiblity(this.m_mailPropertiesView.Name, p_TabsVisibility.MailPropertiesView);
                this.SetTabVisiblity(this.m_ObjAttachmentView.Name, p_TabsVisibility.AttachmentView);
                this.SetTabVisiblity(this.m_commentsView.Name, p_TabsVisibility.CommentsView);

                this.SetTabVisiblity(normalContactView1.Name, p_TabsVisibility.ContactView);
                this.SetTabVisiblity(this.m_ContactPropertyView.Name, p_TabsVisibility.ContactPropertyView);
            }
            catch (Exception ex)
            {
                MainUserControl.LogError(CLASS_NAME, "ShowTabs", ex);
            }

        }

        private void SysContactPreviewTabControl_Load(object sender, EventArgs e)
        {
            String methodName = "SysContactPreviewTabControl_Load";
            try
            {            
               
                // m_TabsVisibility starts with the contact, contact property and attachment tabs.
                this.ShowTabs(m_TabsVisibility);
            }
            catch (Exception ex)
            {
                MainUserControl.LogError(CLASS_NAME, methodName, ex);
            }
        }

        #endregion
    }
}
