using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using SelriVel.UI.MailPreview;
using SelriVel.UI.MailPreview.Forms;
using SysFramework.Widgets.BriroNex.TabPages.Presenter;
using SysFramework.Widgets.SysPreviewControls;

namespace SysFramework.Widgets.BriroNex.TabPages.View
{
    /// <summary>
    /// Mail tab: the header fields (From, To, CC, BCC, Subject, date) with their hits marked, the attachment
    /// names (a double-click opens the attachment in 009's AttachmentPreview) and the body (HTML in a browser,
    /// RTF or text in a rich text box with the hits marked) of NormalMailViewDetails.
    /// </summary>
    internal class NormalMailView : ViewUserControl
    {
        private Weldazo.Windows.Forms.RichTextBox m_rtbHeaders;
        private ListBox m_listAttachments;
        private Weldazo.Windows.Forms.RichTextBox m_rtbBody;
        private WebBrowser m_webBrowserBody;
        private NormalMailViewDetails m_objDetails;
        /// <summary>The header hits marked (offset in the header text, length, colour).</summary>
        private List<Weldazo.Windows.Forms.SelectionIndex> m_lstHeaderHits = new List<Weldazo.Windows.Forms.SelectionIndex>();

        public NormalMailView()
        {
            m_rtbHeaders = new Weldazo.Windows.Forms.RichTextBox { ReadOnly = true, Dock = DockStyle.Top, Height = 96, BackColor = Color.White, BorderStyle = BorderStyle.None };
            m_listAttachments = new ListBox { Dock = DockStyle.Bottom, Height = 48 };
            m_listAttachments.DoubleClick += m_listAttachments_DoubleClick;
            m_rtbBody = new Weldazo.Windows.Forms.RichTextBox { Dock = DockStyle.Fill, ReadOnly = true, BackColor = Color.White, BorderStyle = BorderStyle.None };
            m_webBrowserBody = new WebBrowser { Dock = DockStyle.Fill, ScriptErrorsSuppressed = true, Visible = false };
            Controls.Add(m_rtbBody);
            Controls.Add(m_webBrowserBody);
            Controls.Add(m_listAttachments);
            Controls.Add(m_rtbHeaders);
            SetVisible(false);
        }

        protected override void createPresenter()
        {
            ObjViewPresenter = new NormalMailViewPresenter();
        }

        private void SetVisible(bool p_blnVisible)
        {
            m_rtbHeaders.Visible = p_blnVisible;
            m_listAttachments.Visible = p_blnVisible;
            m_rtbBody.Visible = p_blnVisible;
            m_webBrowserBody.Visible = false;
        }

        internal override bool LoadViewDetails(object p_viewDetails)
        {
            NormalMailViewDetails l_objDetails = p_viewDetails as NormalMailViewDetails;
            m_objDetails = l_objDetails;
            SetNoPreviewImage();
            if (l_objDetails == null)
                return false;
            try
            {
                SetVisible(true);
                // One "Name: value" line per header; each header's hits are marked within its own value.
                string l_strHeaders = string.Empty;
                m_lstHeaderHits.Clear();
                foreach (NormalMailViewDetails.HeaderDetails l_objHeader in l_objDetails.Headers)
                    if (!string.IsNullOrEmpty(l_objHeader.Value))
                    {
                        l_strHeaders += (l_objHeader.Name == MailControl.AttributeName.SentOn ? "Date" : l_objHeader.Name.ToString()) + ": ";
                        foreach (HighlightTokens l_objToken in l_objHeader.Tokens)
                        {
                            string l_strToken = TokenText(l_objToken);
                            for (int l_intAt = l_strToken.Length == 0 ? -1 : l_objHeader.Value.IndexOf(l_strToken, StringComparison.OrdinalIgnoreCase); l_intAt >= 0;
                                 l_intAt = l_objHeader.Value.IndexOf(l_strToken, l_intAt + l_strToken.Length, StringComparison.OrdinalIgnoreCase))
                                m_lstHeaderHits.Add(new Weldazo.Windows.Forms.SelectionIndex(l_strHeaders.Length + l_intAt, l_strToken.Length, Color.Yellow));
                        }
                        l_strHeaders += l_objHeader.Value + "\n";
                    }
                m_rtbHeaders.Text = l_strHeaders;
                m_rtbHeaders.Highlight(m_lstHeaderHits);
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
                string l_strToken = TokenText(l_objToken);
                if (l_strToken.Length > 0)
                    m_rtbBody.Highlight(l_strToken, Color.Yellow, false, false, ref l_lstHits);
            }
        }

        /// <summary>The hit text, without the quotes or trailing backslash the query may have held.</summary>
        private static string TokenText(HighlightTokens p_objToken)
        {
            return (p_objToken.value ?? string.Empty).Trim('\\').Trim('"');
        }

        /// <summary>
        /// A double-click on an attachment name asks the host for its bytes (through the presenter) and shows
        /// them in AttachmentPreview, at the attachment's path in the preview folder.
        /// </summary>
        private void m_listAttachments_DoubleClick(object sender, EventArgs e)
        {
            try
            {
                if (m_objDetails == null || m_listAttachments.SelectedIndex < 0)
                    return;
                NormalMailViewDetails.AttachmentDetails l_objAttachment = m_objDetails.Attachments[m_listAttachments.SelectedIndex];
                byte[] l_arrBytes = ((NormalMailViewPresenter)ObjViewPresenter).MailControl_EventGetSelectedAttachmentData(l_objAttachment.ID);
                string l_strPath = Path.Combine(MailControl.m_strPreViewFolderPath ?? string.Empty, l_objAttachment.Name);
                if (l_arrBytes != null)
                {
                    Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(l_strPath)));
                    File.WriteAllBytes(l_strPath, l_arrBytes);
                }
                new AttachmentPreview(l_objAttachment.Name, l_strPath, MailControl.PreviewAttachmentInControl.ActivexControl, l_arrBytes).Show();
            }
            catch (Exception ex)
            {
                MainUserControl.LogError(GetType().Name, "m_listAttachments_DoubleClick", ex);
            }
        }

        internal override void ResetControl()
        {
            m_rtbHeaders.Clear();
            m_objDetails = null;
            m_rtbBody.Clear();
            m_listAttachments.Items.Clear();
            SetVisible(false);
            base.ResetControl();
        }
    }
}
