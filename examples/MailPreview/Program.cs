// Example: the mail program's part of the preview library. It makes a mail (internet headers with two
// Received lines, a body, three attachments) and a contact, and shows them in the mail, attachment and
// contact tab controls; the mail control is given the search hits ("report" in the subject and the body)
// and the attachments it asks for, so a double-click on an attachment name in the Mail tab previews it.
// With --tour it steps through every tab (printing "SHOW <control>/<tab>") and, on the attachment control,
// previews the PDF attachment, which writes it into the preview folder.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Windows.Forms;
using SelriVel.UI.MailPreview;
using SysFramework.Widgets.BriroNex;
using SysFramework.Widgets.BriroNex.TabControls;
using TORTEZA.SysMessagingItems;

namespace MailPreviewExample
{
    static class Program
    {
        [STAThread]
        static void Main(string[] args)
        {
            log4net.Config.BasicConfigurator.Configure();
            new MainUserControl().AppLogObject = log4net.LogManager.GetLogger("MailPreview");
            string l_strBase = AppDomain.CurrentDomain.BaseDirectory;
            SysPreviewTabControl.PreviewFolderPath = Path.Combine(Path.GetTempPath(), "MailPreviewExample");
            SysPreviewTabControl.Image_NoPreviewAvailableFilePath = Path.Combine(l_strBase, "Images", "NoPreviewAvailable.png");
            SysMailPreviewTabControl.AttachmentIconPathXML = Path.Combine(l_strBase, "XML", "AttachmentCategory.xml");
            Application.EnableVisualStyles();
            Application.Run(new PreviewForm(SampleItems.MakeMail(), SampleItems.MakeContact(), Array.IndexOf(args, "--tour") >= 0));
        }
    }

    /// <summary>The three preview tab controls, one per page.</summary>
    class PreviewForm : Form
    {
        private readonly Mail m_objMail;
        private readonly TabControl m_tabControls = new TabControl { Dock = DockStyle.Fill };
        private readonly SysMailPreviewTabControl m_mailControl = new SysMailPreviewTabControl();
        private readonly SysAttachmentPreviewTabControl m_attachmentControl = new SysAttachmentPreviewTabControl();
        private readonly SysContactPreviewTabControl m_contactControl = new SysContactPreviewTabControl();

        public PreviewForm(Mail p_objMail, ContactItem p_objContact, bool p_blnTour)
        {
            m_objMail = p_objMail;
            Text = "Mail preview example";
            Width = 1200;
            Height = 850;
            StartPosition = FormStartPosition.Manual;
            Location = new System.Drawing.Point(0, 0);
            AddPage("Mail", m_mailControl);
            AddPage("Attachments", m_attachmentControl);
            AddPage("Contact", m_contactControl);
            Controls.Add(m_tabControls);

            m_mailControl.OnRequestItem += RequestItem;
            m_attachmentControl.OnRequestItem += RequestItem;
            m_mailControl.OnGetHighlightTokens += delegate {
                return new Dictionary<string, HighlightTokens[]> {
                    { "Subject", new[] { new HighlightTokens("report") } }, { "Body", new[] { new HighlightTokens("report") } } };
            };
            m_mailControl.TabsVisibility = new SysPreviewTabControl.TabsVisibilityDetails {
                NormalMailView = true, MailPropertiesView = true, MessageHeaderView = true, HexView = true,
                EmailHopView = true, HierarchicalView = true, AttachmentView = true };
            m_attachmentControl.TabsVisibility = new SysPreviewTabControl.TabsVisibilityDetails { AttachmentView = true, HexView = true };
            m_mailControl.SetObjectToView(p_objMail);
            m_attachmentControl.SetObjectToView(p_objMail);
            m_contactControl.SetObjectToView(p_objContact);
            if (p_blnTour)
                Shown += delegate { StartTour(); };
        }

        private void AddPage(string p_strText, Control p_objControl)
        {
            TabPage l_objPage = new TabPage(p_strText);
            p_objControl.Dock = DockStyle.Fill;
            l_objPage.Controls.Add(p_objControl);
            m_tabControls.TabPages.Add(l_objPage);
        }

        /// <summary>The host's answer to a tab asking for an item by id: the mail's attachment of that id.</summary>
        private object RequestItem(object p_itemID)
        {
            foreach (Attachment l_objAttachment in m_objMail.Attachments)
                if (l_objAttachment.Attachment_ID == p_itemID)
                    return l_objAttachment;
            return null;
        }

        private void StartTour()
        {
            List<MethodInvoker> l_lstSteps = new List<MethodInvoker>();
            for (int c = 0; c < 3; c++)
            {
                int l_intControl = c;
                // Selecting the control first lets it load (the contact control picks its tabs on Load).
                l_lstSteps.Add(delegate { m_tabControls.SelectedIndex = l_intControl; AddInnerSteps(l_lstSteps, l_intControl); });
            }
            Timer l_objTimer = new Timer { Interval = 1500 };
            l_objTimer.Tick += delegate
            {
                if (l_lstSteps.Count == 0)
                {
                    l_objTimer.Stop();
                    Console.WriteLine("PREVIEW FOLDER " + SysPreviewTabControl.PreviewFolderPath);
                    foreach (string l_strFile in Directory.GetFiles(SysPreviewTabControl.PreviewFolderPath))
                        Console.WriteLine("  " + Path.GetFileName(l_strFile) + " " + new FileInfo(l_strFile).Length + " bytes");
                    Close();
                    return;
                }
                MethodInvoker l_objStep = l_lstSteps[0];
                l_lstSteps.RemoveAt(0);
                l_objStep();
            };
            l_objTimer.Start();
        }

        /// <summary>Puts a step per tab of the control at the front of the tour.</summary>
        private void AddInnerSteps(List<MethodInvoker> p_lstSteps, int p_intControl)
        {
            List<MethodInvoker> l_lstInner = new List<MethodInvoker>();
            TabControl l_objInner = (TabControl)m_tabControls.TabPages[p_intControl].Controls[0].Controls[0];
            foreach (TabPage l_objPage in l_objInner.TabPages)
            {
                TabPage l_objTab = l_objPage;
                l_lstInner.Add(delegate {
                    l_objInner.SelectedTab = l_objTab;
                    Console.WriteLine("SHOW " + m_tabControls.SelectedTab.Text + "/" + l_objTab.Text);
                });
            }
            if (p_intControl == 1)
            {
                // As a double-click on the list's row would: preview the PDF attachment, then its hex.
                l_lstInner.Add(delegate {
                    m_attachmentControl.SetObjectToView(m_objMail.Attachments[1]);
                    m_attachmentControl.SelectTab("m_attachmentPreviewView");
                    Console.WriteLine("SHOW Attachments/Preview of " + ((Attachment)m_objMail.Attachments[1]).FileName);
                });
                l_lstInner.Add(delegate {
                    m_attachmentControl.SelectTab("m_hexView");
                    Console.WriteLine("SHOW Attachments/Hex of " + ((Attachment)m_objMail.Attachments[1]).FileName);
                });
            }
            p_lstSteps.InsertRange(0, l_lstInner);
        }
    }

    /// <summary>The sample mail and contact.</summary>
    static class SampleItems
    {
        internal static Mail MakeMail()
        {
            Mail l_objMail = new Mail();
            l_objMail.m_objMailID = new MailID("Reader1", "Mailbox1", "Inbox", "0001");
            l_objMail.m_objIPMClassType = IPMClassType.EMAIL;
            l_objMail.MessageClass = "IPM.Note";
            l_objMail.Subject = "Quarterly report";
            l_objMail.SenderName = "Alice Example";
            l_objMail.SenderEmailAddress = "alice@example.net";
            l_objMail.SenderEmailType = "SMTP";
            l_objMail.To = "bob@example.com";
            l_objMail.CC = "carol@example.com";
            l_objMail.SentOn = new DateTime(2013, 3, 5, 10, 22, 29);
            l_objMail.ReceivedDateTime = new DateTime(2013, 3, 5, 10, 22, 31);
            l_objMail.Importance = 2;
            l_objMail.UnRead = true;
            l_objMail.InternetMessageID = "<20130305102229.4711@example.net>";
            l_objMail.Parent = @"Mailbox1\Inbox\Reports";
            l_objMail.Body = "Hi Bob,\r\n\r\nthe quarterly report is attached as a PDF, with my notes in a text file.\r\n\r\nRegards,\r\nAlice";
            l_objMail.Size = 2048;
            AddHeader(l_objMail, "Received", "from relay.example.org (relay.example.org [203.0.113.25]) by mx.example.com with ESMTPS id 9F2A1; Tue, 05 Mar 2013 10:22:31 +0000");
            AddHeader(l_objMail, "Received", "from client.example.net ([192.0.2.10]) by relay.example.org with ESMTPSA id 4B7C2; Tue, 05 Mar 2013 10:22:29 +0000");
            AddHeader(l_objMail, "From", "Alice Example <alice@example.net>");
            AddHeader(l_objMail, "To", "bob@example.com");
            AddHeader(l_objMail, "Cc", "carol@example.com");
            AddHeader(l_objMail, "Subject", l_objMail.Subject);
            AddHeader(l_objMail, "Date", "Tue, 05 Mar 2013 10:22:29 +0000");
            AddHeader(l_objMail, "Message-ID", l_objMail.InternetMessageID);
            AddHeader(l_objMail, "MIME-Version", "1.0");
            l_objMail.Attachments.Add(MakeAttachment("notes.txt", ".txt", Encoding.ASCII.GetBytes("Notes on the quarterly report:\r\n- sales up 4%\r\n- costs flat\r\n"), 1));
            l_objMail.Attachments.Add(MakeAttachment("report.pdf", ".pdf", Encoding.ASCII.GetBytes(
                "%PDF-1.4\n1 0 obj << /Type /Catalog /Pages 2 0 R >> endobj\n2 0 obj << /Type /Pages /Kids [3 0 R] /Count 1 >> endobj\n" +
                "3 0 obj << /Type /Page /Parent 2 0 R /MediaBox [0 0 200 200] >> endobj\ntrailer << /Root 1 0 R >>\n%%EOF\n"), 2));
            l_objMail.Attachments.Add(MakeAttachment("setup.exe", ".exe", new byte[] { 0x4D, 0x5A, 0x90, 0x00 }, 3));
            l_objMail.AttachmentCount = l_objMail.Attachments.Count;
            return l_objMail;
        }

        private static void AddHeader(Mail p_objMail, string p_strName, string p_strValue)
        {
            if (!p_objMail.m_dictInternetHeaderProps.ContainsKey(p_strName))
                p_objMail.m_dictInternetHeaderProps[p_strName] = new ArrayList();
            p_objMail.m_dictInternetHeaderProps[p_strName].Add(p_strValue);
        }

        private static Attachment MakeAttachment(string p_strName, string p_strExtension, byte[] p_arrBytes, int p_intIndex)
        {
            return new Attachment {
                Attachment_ID = new AttachmentID("Reader1", "Mailbox1", "Inbox", "0001", p_intIndex.ToString(), IPMClassType.EMAIL),
                FileName = p_strName, DisplayName = p_strName, Extension = p_strExtension, FileSize = p_arrBytes.Length, AsArray = p_arrBytes };
        }

        internal static ContactItem MakeContact()
        {
            ContactItem l_objContact = new ContactItem();
            l_objContact.MessageClass = "IPM.Contact";
            l_objContact.FullName = "Alice Example";
            l_objContact.FirstName = "Alice";
            l_objContact.LastName = "Example";
            l_objContact.NickName = "Al";
            l_objContact.CompanyName = "Example Ltd";
            l_objContact.JobTitle = "Controller";
            l_objContact.Title = "Ms";
            l_objContact.Email1Address = "alice@example.net";
            l_objContact.Email2Address = "alice.example@example.org";
            l_objContact.BusinessTelephoneNumber = "+44 20 7946 0000";
            l_objContact.MobileTelephoneNumber = "+44 7700 900000";
            l_objContact.HomeAddress = "1 Sample Street";
            l_objContact.HomeAddressCity = "Exampleton";
            l_objContact.HomeAddressCountry = "United Kingdom";
            l_objContact.BusinessAddress = "2 Office Road";
            l_objContact.WebPage = "http://www.example.net/alice";
            l_objContact.Body = "Met at the 2012 planning meeting.";
            l_objContact.CreationTime = new DateTime(2012, 11, 2, 9, 0, 0);
            return l_objContact;
        }
    }
}
