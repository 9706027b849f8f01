using System;
using System.Drawing;
using System.Windows.Forms;
using SelriVel.UI.MailPreview;
using SysFramework.Widgets.BriroNex.TabPages.Presenter;
using SysFramework.Widgets.SysPreviewControls;

namespace SysFramework.Widgets.BriroNex.TabPages.View
{
    /// <summary>
    /// Mail tab: the header fields (From, To, CC, BCC, Subject, date), the attachment names and the body
    /// (HTML in a browser, RTF or text in a rich text box with the hits marked) of NormalMailViewDetails.
    /// </summary>
    internal class NormalMailView : ViewUserControl
    {
        private TextBox m_txtHeaders;
        private ListBox m_listAttachments;
        private Weldazo.Windows.Forms.RichTextBox m_rtbBody;
        private WebBrowser m_webBrowserBody;

        public NormalMailView()
        {
            m_txtHeaders = new TextBox { Multiline = true, ReadOnly = true, Dock = DockStyle.Top, Height = 96, BackColor = Color.White, BorderStyle = BorderStyle.None };
            m_listAttachments = new ListBox { Dock = DockStyle.Bottom, Height = 48 };
            m_rtbBody = new Weldazo.Windows.Forms.RichTextBox { Dock = DockStyle.Fill, ReadOnly = true, BackColor = Color.White, BorderStyle = BorderStyle.None };
            m_webBrowserBody = new WebBrowser { Dock = DockStyle.Fill, ScriptErrorsSuppressed = true, Visible = false };
            Controls.Add(m_rtbBody);
            Controls.Add(m_webBrowserBody);
            Controls.Add(m_listAttachments);
            Controls.Add(m_txtHeaders);
            SetVisible(false);
        }

        protected override void createPresenter()
        {
            ObjViewPresenter = new NormalMailViewPresenter();
        }

        private void SetVisible(bool p_blnVisible)
        {
            m_txtHeaders.Visible = p_blnVisible;
            m_listAttachments.Visible = p_blnVisible;
            m_rtbBody.Visible = p_blnVisible;
            m_webBrowserBody.Visible = false;
        }

        internal override bool LoadViewDetails(object p_viewDetails)
        {
            NormalMailViewDetails l_objDetails = p_viewDetails as NormalMailViewDetails;
            SetNoPreviewImage();
            if (l_objDetails == null)
                return false;
            try
            {
                SetVisible(true);
                string l_strHeaders = string.Empty;
                foreach (NormalMailViewDetails.HeaderDetails l_objHeader in l_objDetails.Headers)
                    if (!string.IsNullOrEmpty(l_objHeader.Value))
                        l_strHeaders += (l_objHeader.Name == MailControl.AttributeName.SentOn ? "Date" : l_objHeader.Name.ToString()) + ": " + l_objHeader.Value + "\r\n";
                m_txtHeaders.Text = l_strHeaders;
                m_listAttachments.Items.Clear();
                foreach (NormalMailViewDetails.AttachmentDetails l_objAttachment in l_objDetails.Attachments)
                    m_listAttachments.Items.Add(l_objAttachment.Name);
                m_listAttachments.Visible = m_listAttachments.Items.Count > 0;
                if (l_objDetails.BodyType == MailControl.BodyType.HTML && l_objDetails.Body != null)
                {
                    m_rtbBody.Visible = false;
                    m_webBrowserBody.Visible = true;
                    m_webBrowserBody.DocumentText = l_objDetails.Body;
                }
                else
                {
                    if (l_objDetails.BodyType == MailControl.BodyType.RTF)
                        m_rtbBody.Rtf = l_objDetails.Body;
                    else
                        m_rtbBody.Text = l_objDetails.Body ?? string.Empty;
                    MarkTokens(l_objDetails.BodyTokens);
                }
            }
            catch (Exception ex)
            {
                MainUserControl.LogError(GetType().Name, "LoadViewDetails", ex);
            }
            return true;
        }

        /// <summary>Gives every occurrence of each hit a yellow background (the 004 RichTextBox's Highlight).</summary>
        private void MarkTokens(HighlightTokens[] p_tokens)
        {
            if (p_tokens == null)
                return;
            System.Collections.Generic.List<Weldazo.Windows.Forms.SelectionIndex> l_lstHits = new System.Collections.Generic.List<Weldazo.Windows.Forms.SelectionIndex>();
            foreach (HighlightTokens l_objToken in p_tokens)
            {
                string l_strToken = (l_objToken.value ?? string.Empty).Trim('\\').Trim('"');
                if (l_strToken.Length > 0)
                    m_rtbBody.Highlight(l_strToken, Color.Yellow, false, false, ref l_lstHits);
            }
        }

        internal override void ResetControl()
        {
            m_txtHeaders.Text = string.Empty;
            m_rtbBody.Clear();
            m_listAttachments.Items.Clear();
            SetVisible(false);
            base.ResetControl();
        }
    }
}
