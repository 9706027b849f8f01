using System;
using SysFramework.Widgets.BriroNex.TabControls.Presenter;
using SysFramework.Widgets.BriroNex.TabPages.View;

namespace SysFramework.Widgets.BriroNex.TabControls
{
    /// <summary>
    /// Attachment preview: given an item, the list of its attachments; given an Attachment (or a row
    /// double-clicked in the list, fetched through OnRequestItem), the attachment written to the preview
    /// folder and shown (Office files in DSOFramer, PDFs in SysPDFPreview, others in a browser), and its hex.
    /// </summary>
    public class SysAttachmentPreviewTabControl : SysPreviewTabControl
    {
        internal AttachmentView m_attachmentView;
        internal NormalAttachmentView m_attachmentPreviewView;

        public SysAttachmentPreviewTabControl()
        {
            try
            {
                ObjTabControlPresenter = new SysAttachmentPreviewTabControlPresenter();
                m_attachmentView = new AttachmentView { Name = "m_attachmentView" };
                m_attachmentPreviewView = new NormalAttachmentView { Name = "m_attachmentPreviewView" };
                m_hexView.ObjViewPresenter = new TabPages.Presenter.HexViewPresenter();
                AddTabPage("Attachments", m_attachmentView);
                AddTabPage("Preview", m_attachmentPreviewView);
                m_tabControl.TabPages.Remove(m_hexView.Parent as System.Windows.Forms.TabPage);
                AddTabPage("Hex", m_hexView);
                m_attachmentView.AttachmentSelected += new AttachmentView.AttachmentSelectedHandler(m_attachmentView_AttachmentSelected);
                initTabPages();
            }
            catch (Exception ex)
            {
                MainUserControl.LogError("SysAttachmentPreviewTabControl", "Constructor", ex);
            }
        }

        /// <summary>Shows the attachment chosen in the list in the preview tab.</summary>
        private void m_attachmentView_AttachmentSelected(object p_objAttachment)
        {
            if (p_objAttachment == null)
                return;
            m_attachmentPreviewView.SetObjectToView(p_objAttachment);
            m_hexView.SetObjectToView(ObjTabControlPresenter.GetObjectForView(m_hexView, p_objAttachment));
            SelectTab(m_attachmentPreviewView.Name);
        }
    }
}
