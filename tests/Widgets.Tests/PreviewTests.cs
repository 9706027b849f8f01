using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text;
using System.Reflection;
using System.Windows.Forms;
using PropertyGridEx;
using SelriVel.UI.MailPreview;
using SelriVel.UI.MailPreview.Forms;
using SysFramework.Tools.SysDataGridView;
using SysFramework.Widgets.BriroNex;
using SysFramework.Widgets.BriroNex.TabControls;
using SysFramework.Widgets.BriroNex.TabPages.Presenter;
using TORTEZA.SysMessagingItems;
using Xunit;

namespace Widgets.Tests
{
    public class PreviewTests
    {
        const string NEWER = "from relay.example.org (relay.example.org [203.0.113.25]) by mx.example.com with ESMTPS id 1; Tue, 05 Mar 2013 10:22:31 +0000";
        const string OLDER = "from client.example.net ([192.0.2.10]) by relay.example.org with ESMTPSA id 2; Tue, 05 Mar 2013 10:22:29 +0000";

        static Mail MakeMail()
        {
            Mail mail = new Mail { Subject = "Report", SenderEmailAddress = "alice@example.net", To = "bob@example.com", InternetMessageID = "<1@example.net>" };
            mail.m_dictInternetHeaderProps["Received"] = new ArrayList { NEWER, OLDER };
            mail.m_dictInternetHeaderProps["Subject"] = new ArrayList { "Report" };
            mail.Attachments.Add(MakeAttachment("notes.txt", ".txt", Encoding.ASCII.GetBytes("notes"), "1"));
            mail.Attachments.Add(MakeAttachment("scan", ".png", new byte[3000], "2"));
            return mail;
        }

        static Attachment MakeAttachment(string name, string ext, byte[] bytes, string id)
        {
            return new Attachment { FileName = name, Extension = ext, AsArray = bytes, FileSize = bytes.Length,
                                    Attachment_ID = new AttachmentID("r", "m", "f", "i", id, IPMClassType.EMAIL) };
        }

        [Fact]
        public void HopsComeFromTheReceivedLinesOldestFirst()
        {
            EmailHopViewPresenter presenter = new EmailHopViewPresenter();
            string domain;
            ArrayList hops;
            ArrayList ips = presenter.GetIP(MessageHeaderViewPresenter.GetHeaderText(MakeMail()), out domain);
            presenter.GetData(ips, domain, out hops);

            EmailHopViewPresenter.EmailHopDetails hop = (EmailHopViewPresenter.EmailHopDetails)Assert.Single(hops);
            Assert.Equal("192.0.2.10", hop.SourceIP);
            Assert.Equal("203.0.113.25", hop.DestinationIP);
            Assert.Equal("TUE, 05 MAR 2013 10:22:31 +0000", hop.Time);
        }

        [Fact]
        public void MailPropertiesHaveNamedRowsAndNumberedRepeatedHeaders()
        {
            CustomPropertyGridClass rows = (CustomPropertyGridClass)new MailPropertyViewPresenter().InitViewDetails(MakeMail());
            CustomProperty[] all = rows.Cast<CustomProperty>().ToArray();

            Assert.Equal("<1@example.net>", all.Single(p => p.Name == "Internet Message ID").Value);
            Assert.Equal("Yes", all.Single(p => p.Name == "Has Attachments").Value);
            Assert.Equal(NEWER, all.Single(p => p.Name == "Received_1").Value);
            Assert.Equal(OLDER, all.Single(p => p.Name == "Received_2").Value);
            Assert.Equal("Report", all.Single(p => p.Name == "Subject" && p.Category == "Internet Header Details").Value);
        }

        [Fact]
        public void ContactRowsCarryValuesAndTheirOwnDescriptions()
        {
            ContactItem contact = new ContactItem { HomeAddressCity = "Exampleton", MobileTelephoneNumber = "+44 7700 900000",
                                                    Email1Address = "a@example.net", Email3Address = "c@example.net" };
            CustomProperty[] all = ((CustomPropertyGridClass)new ContactPropertyViewPresenter().InitViewDetails(contact)).Cast<CustomProperty>().ToArray();

            CustomProperty mobile = all.Single(p => p.Name == "Mobile Phone");
            Assert.Equal("+44 7700 900000", mobile.Value);
            Assert.Equal("Mobile telephone number", mobile.Description);
            Assert.Equal("City of the home address", all.Single(p => p.Name == "Home City").Description);
            Assert.Equal("a@example.net; c@example.net", all.Single(p => p.Name == "E-mail Addresses").Value);
        }

        [Fact]
        public void AttachmentListHasIconNameAndSizeInKB()
        {
            SysMailPreviewTabControl.AttachmentIconPathXML = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "XML", "AttachmentCategory.xml");
            // An entry that fails before its row is added leaves the later rows whole.
            Mail mail = MakeMail();
            mail.Attachments.Insert(0, null);
            SysDataGridView grid = (SysDataGridView)new AttachmentViewPresenter().InitViewDetails(mail);

            Assert.Equal(2, grid.Rows.Count);
            Assert.Equal("notes.txt", grid.Rows[0].Cells["ATTACHMENT_NAME"].Value);
            Assert.Equal(1, grid.Rows[0].Cells["ATTACHMENT_SIZE"].Value);
            Assert.Equal(2, grid.Rows[1].Cells["ATTACHMENT_SIZE"].Value);
            Assert.NotNull(grid.Rows[0].Cells["ATTACHMENT_ICON"].Value);
            Assert.Equal("2", ((AttachmentID)grid.Rows[1].Cells["ATTACHMENT_ID_CLASS_OBJECT"].Value).m_strAttachmentID);
        }

        [Fact]
        public void PreviewingAnAttachmentWritesItsBytesToThePreviewFolder()
        {
            string folder = Path.Combine(Path.GetTempPath(), "WidgetsTests_" + Guid.NewGuid().ToString("N"));
            SysPreviewTabControl.PreviewFolderPath = folder;
            try
            {
                Attachment notes = MakeAttachment("notes.txt", ".txt", Encoding.ASCII.GetBytes("the notes"), "1");
                PreviewAttachmentsDetails details = (PreviewAttachmentsDetails)new NormalAttachmentViewPresenter().InitViewDetails(notes);

                Assert.Equal(folder, Path.GetDirectoryName(details.FilePath));
                Assert.Equal("the notes", File.ReadAllText(details.FilePath));
                Assert.Equal("", ((PreviewAttachmentsDetails)new NormalAttachmentViewPresenter().InitViewDetails(MakeAttachment("tool.exe", ".exe", new byte[4], "2"))).FilePath);
            }
            finally
            {
                Directory.Delete(folder, true);
            }
        }

        [Fact]
        public void OfficeHostIsDisposedWhenTheNextAttachmentIsLoaded()
        {
            SysFramework.Widgets.BriroNex.TabPages.View.NormalAttachmentView view = new SysFramework.Widgets.BriroNex.TabPages.View.NormalAttachmentView();
            view.LoadViewDetails(new PreviewAttachmentsDetails { FilePath = "/tmp/report.docx", IsOfficeFile = true });
            Control host = Field<Control>(view, "m_axFramerOfficePreview");
            view.LoadViewDetails(new PreviewAttachmentsDetails { FilePath = "" });
            Assert.True(host.IsDisposed);
        }

        static T Field<T>(object owner, string name)
        {
            return (T)owner.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(owner);
        }

        [Fact]
        public void MailTabMarksTheSubjectHitAndHandsAChosenAttachmentToAttachmentPreview()
        {
            Mail mail = MakeMail();
            string folder = Path.Combine(Path.GetTempPath(), "WidgetsTests_" + Guid.NewGuid().ToString("N"));
            SysPreviewTabControl.PreviewFolderPath = folder;
            using (Form form = new Form())
            {
                SysMailPreviewTabControl control = new SysMailPreviewTabControl();
                form.Controls.Add(control);
                control.OnGetHighlightTokens += () => new Dictionary<string, HighlightTokens[]> { { "Subject", new[] { new HighlightTokens("report") } } };
                control.OnRequestItem += id => mail.Attachments.Cast<Attachment>().First(a => a.Attachment_ID == id);
                form.Show();
                control.SetObjectToView(mail);
                Application.DoEvents();

                // "Subject: Report": the one hit marked is the subject's value, not the field's label.
                string headers = Field<Weldazo.Windows.Forms.RichTextBox>(control.m_normalMailView, "m_rtbHeaders").Text;
                Weldazo.Windows.Forms.SelectionIndex hit = Field<List<Weldazo.Windows.Forms.SelectionIndex>>(control.m_normalMailView, "m_lstHeaderHits").Single();
                Assert.Equal(headers.IndexOf("Subject: Report") + 9, hit.m_start);
                Assert.Equal(6, hit.m_length);
                Assert.Equal(Color.Yellow, hit.m_highlightColor);

                ListBox attachments = Field<ListBox>(control.m_normalMailView, "m_listAttachments");
                attachments.SelectedIndex = 0;
                typeof(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(attachments, new object[] { EventArgs.Empty });
                using (AttachmentPreview preview = Application.OpenForms.OfType<AttachmentPreview>().Single())
                {
                    Assert.Equal("Attachment Preview(notes.txt)", preview.Text);
                    Assert.Equal(Encoding.ASCII.GetBytes("notes"), preview.m_objAttachmentByteArray);
                    Assert.Equal(Encoding.ASCII.GetBytes("notes"), File.ReadAllBytes(Path.Combine(folder, "notes.txt")));
                }
            }
            Directory.Delete(folder, true);
        }

        [Fact]
        public void ContactTabControlShowsTheContactTabsWhenLoaded()
        {
            using (Form form = new Form())
            {
                SysContactPreviewTabControl control = new SysContactPreviewTabControl();
                form.Controls.Add(control);
                form.Show();
                Application.DoEvents();
                TabControl tabs = (TabControl)control.Controls.Cast<Control>().Single(c => c is TabControl);
                Assert.Equal(3, tabs.TabPages.Count);
            }
        }
    }
}
