using System;
using System.Collections.Generic;
using SelriVel.UI.MailPreview;
using SysFramework.Widgets.BriroNex.TabPages.View;

namespace SysFramework.Widgets.BriroNex.TabControls
{
    /// <summary>
    /// Mail preview: the mail (body, header fields, attachment names), its properties, the message
    /// header, the hex of the mail as .eml, the e-mail hops, the folder and the attachment list. The host
    /// may give the search hits to mark (OnGetHighlightTokens, OnGetHighlightedHtmlBody).
    /// </summary>
    public class SysMailPreviewTabControl : SysPreviewTabControl
    {
        public delegate Dictionary<string, HighlightTokens[]> GetHighlightTokens();
        public delegate string GetHighlightedHtmlBody(string p_strBody);

        /// <summary>Asked for the hit tokens by field name ("" for every field).</summary>
        public event GetHighlightTokens OnGetHighlightTokens;

        /// <summary>Asked to mark the hits in an HTML body (or a body prefix).</summary>
        public event GetHighlightedHtmlBody OnGetHighlightedHtmlBody;

        internal MessageHeaderView m_messageHeaderView;
        internal EmailHopView m_emailHopView;
        internal HierarchicalView m_hierarchicalView;
        internal AttachmentView m_attachmentView;

        /// <summary>XML file of the attachment categories and icons.</summary>
        public static string AttachmentIconPathXML
        {
            get { return MessageClass.m_AttachIconPathXML; }
            set { MessageClass.m_AttachIconPathXML = value; }
        }

        public SysMailPreviewTabControl()
        {
            try
            {
                m_messageHeaderView = new MessageHeaderView { Name = "m_messageHeaderView" };
                m_emailHopView = new EmailHopView { Name = "m_emailHopView" };
                m_hierarchicalView = new HierarchicalView { Name = "m_hierarchicalView" };
                m_attachmentView = new AttachmentView { Name = "m_attachmentView" };
                AddTabPage("Message Header", m_messageHeaderView);
                AddTabPage("E-mail Hops", m_emailHopView);
                AddTabPage("Folder", m_hierarchicalView);
                AddTabPage("Attachments", m_attachmentView);
                initTabPages();
            }
            catch (Exception ex)
            {
                MainUserControl.LogError("SysMailPreviewTabControl", "Constructor", ex);
            }
        }

        internal override void InitMailViewPresenter(MailViewPresenter p_objPresenter)
        {
            p_objPresenter.m_OnGetHighlightTokens = delegate () { return OnGetHighlightTokens == null ? null : OnGetHighlightTokens(); };
            p_objPresenter.m_GetHighlightedHtmlBody = delegate (string p_strBody) { return OnGetHighlightedHtmlBody == null ? p_strBody : OnGetHighlightedHtmlBody(p_strBody); };
        }
    }
}
