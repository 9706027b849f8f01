using System;
using System.Collections.Generic;
using System.IO;
using System.Threading;
using System.Windows.Forms;
using SelriVel.Search.FastSearch;
using TORTEZA.SysMessagingItems;
using Xunit;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace Search.Tests
{
    /// <summary>
    /// The fast search library (015) on the Outlook stand-in: query strings, strategy choice, search,
    /// conversion and the result list.
    /// </summary>
    public class SearchTests : IDisposable
    {
        private readonly string m_strDir = Path.Combine(Path.GetTempPath(), "SearchTests" + Guid.NewGuid().ToString("N"));
        private readonly Outlook.NameSpace m_objSession;

        public SearchTests()
        {
            Directory.CreateDirectory(m_strDir);
            Outlook.Application.InstalledVersion = "12.0.6423.1000";
            m_objSession = new Outlook.Application().GetNamespace("MAPI");
            Common.m_objFastSearchInputParams = new FastSerachInputParams();
            Common.m_objFastSearchInputParams.m_strAppDestinationPath = Path.Combine(m_strDir, "Temp");
        }

        public void Dispose()
        {
            while (m_objSession.Stores.Count > 0)
                m_objSession.RemoveStore(m_objSession.Stores[1].GetRootFolder());
            Directory.Delete(m_strDir, true);
        }

        private Outlook.MailItem AddMail(Outlook.MAPIFolder p_objFolder, string p_strSubject)
        {
            Outlook.MailItem l_objMail = (Outlook.MailItem)p_objFolder.Items.Add(Outlook.OlItemType.olMailItem);
            l_objMail.Subject = p_strSubject;
            l_objMail.SenderEmailAddress = "anna@example.com";
            return l_objMail;
        }

        private static string[] Queries(QueryBuilderClass p_objQuery)
        {
            string l_strDasl, l_strJet;
            new Outlook2007SearchStrategy().ProcessQueryBuilderToFindSearchQuery(p_objQuery, out l_strDasl, out l_strJet);
            return new[] { l_strDasl, l_strJet };
        }

        [Fact]
        public void PanelCodesBuildDaslAndJetStrings()
        {
            // Codes as the panel sends them: the index into {NONE, OR, AND}; an empty value is skipped.
            QueryBuilderClass l_objQuery = new QueryBuilderClass();
            l_objQuery.AddTextFilterToFiltersList("Subject", "Bob's", null, "1", MessagingItemType.MAIL, FilterType.None);
            l_objQuery.AddTextFilterToFiltersList("SenderEmailAddress", "  ", null, "1", MessagingItemType.MAIL, FilterType.None);
            l_objQuery.AddTextFilterToFiltersList("CC", "a", null, "0", MessagingItemType.MAIL, FilterType.None);
            l_objQuery.AddDateFilterToFiltersList("ReceivedDateTime", "3/1/2024 12:00 AM", "3/31/2024 11:59 PM", "2", MessagingItemType.MAIL);

            string[] l_strQueries = Queries(l_objQuery);

            Assert.Equal("urn:schemas:mailheader:subject LIKE '%Bob''s%' OR urn:schemas:httpmail:displaycc LIKE '%a%'", l_strQueries[0]);
            Assert.Equal("[ReceivedTime] >= '3/1/2024 12:00 AM' AND [ReceivedTime] <= '3/31/2024 11:59 PM'", l_strQueries[1]);

            // Rows joined by AND are joined by AND to each other and to the rows before them.
            l_objQuery = new QueryBuilderClass();
            l_objQuery.AddTextFilterToFiltersList("Subject", "x", null, "2", MessagingItemType.MAIL, FilterType.None);
            l_objQuery.AddTextFilterToFiltersList("To", "y", null, "2", MessagingItemType.MAIL, FilterType.None);
            l_objQuery.AddTextFilterToFiltersList("CC", "z", null, "0", MessagingItemType.MAIL, FilterType.None);
            Assert.Equal("urn:schemas:httpmail:displaycc LIKE '%z%' AND urn:schemas:mailheader:subject LIKE '%x%' AND urn:schemas:httpmail:displayto LIKE '%y%'",
                Queries(l_objQuery)[0]);
        }

        [Theory]
        [InlineData("11.0.8169.0", "Outlook2003SearchStrategy")]
        [InlineData("12.0.6423.1000", "Outlook2007SearchStrategy")]
        [InlineData("15.0.4569.1506", "Outlook2007SearchStrategy")]
        [InlineData("16.0.4266.1001", null)]
        public void OutlookVersionPicksStrategy(string p_strVersion, string p_strStrategy)
        {
            Outlook.Application.InstalledVersion = p_strVersion;
            SearchStrategy l_objStrategy = new SearchManager().SEARCH_STRATEGY;
            Assert.Equal(p_strStrategy, l_objStrategy == null ? null : l_objStrategy.GetType().Name);
        }

        [Fact]
        public void SearchDeliversMailsOfNamedStoresThenCompletes()
        {
            string l_strNamed = Path.Combine(m_strDir, "a.pst");
            m_objSession.AddStore(l_strNamed);
            m_objSession.AddStore(Path.Combine(m_strDir, "b.pst"));
            Outlook.MAPIFolder l_objInbox = m_objSession.Stores[1].GetRootFolder().Folders.Add("Inbox");
            AddMail(l_objInbox, "one");
            AddMail(l_objInbox, "two");
            AddMail(m_objSession.Stores[2].GetRootFolder().Folders.Add("Inbox"), "other store");
            QueryBuilderClass l_objQuery = new QueryBuilderClass();
            l_objQuery.AddTextFilterToFiltersList("Subject", "o", null, "0", MessagingItemType.MAIL, FilterType.None);

            // The mail program searches on its UI thread: Outlook raises the completion there, through the
            // message loop, after the search call has returned (xunit's own context would run it on a pool
            // thread, racing the strategy's record of the running search).
            SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
            SearchManager l_objManager = new SearchManager();
            List<Mail> l_objFound = new List<Mail>();
            ManualResetEvent l_objDone = new ManualResetEvent(false);
            l_objManager.SEARCH_STRATEGY.Finish += delegate (object sender, ExplorationFinishEventArgs e)
            {
                if (e.SEARCH_COMPLETED) l_objDone.Set();
                else l_objFound.Add((Mail)e.GENERIC_SYS_MESSEGING_ITEM);
            };
            l_objManager.StartSearch(l_objQuery, new Dictionary<string, string> { { "reader-1", l_strNamed } });

            for (int i = 0; i < 200 && !l_objDone.WaitOne(50); i++)
                Application.DoEvents();
            Assert.True(l_objDone.WaitOne(0));
            Assert.Equal(new[] { "one", "two" }, l_objFound.ConvertAll(m => m.Subject));
            Assert.Equal("reader-1", l_objFound[0].m_objMailID.m_objFolderID.m_objMailboxId.m_strReaderID);
            Mail l_objAgain = (Mail)l_objManager.GetItemFromRemoteId(l_objFound[1].m_objMailID);
            Assert.Equal("two", l_objAgain.Subject);
        }

        [Fact]
        public void DateSearchCompletesOnceAfterEveryNamedStore()
        {
            string l_strFirst = Path.Combine(m_strDir, "a.pst");
            string l_strSecond = Path.Combine(m_strDir, "b.pst");
            m_objSession.AddStore(l_strFirst);
            m_objSession.AddStore(l_strSecond);
            AddMail(m_objSession.Stores[1].GetRootFolder().Folders.Add("Inbox"), "first store");
            AddMail(m_objSession.Stores[2].GetRootFolder().Folders.Add("Inbox"), "second store");
            QueryBuilderClass l_objQuery = new QueryBuilderClass();
            l_objQuery.AddDateFilterToFiltersList("ReceivedDateTime", "1/1/2000 12:00 AM", "12/31/2099 11:59 PM", "2", MessagingItemType.MAIL);

            SearchManager l_objManager = new SearchManager();
            List<string> l_objEvents = new List<string>();
            l_objManager.SEARCH_STRATEGY.Finish += delegate (object sender, ExplorationFinishEventArgs e)
            {
                l_objEvents.Add(e.SEARCH_COMPLETED ? "completed" : ((Mail)e.GENERIC_SYS_MESSEGING_ITEM).Subject);
            };
            l_objManager.StartSearch(l_objQuery, new Dictionary<string, string> { { "reader-1", l_strFirst }, { "reader-2", l_strSecond } });

            for (int i = 0; i < 100 && !l_objEvents.Contains("completed"); i++)
                Application.DoEvents();
            Assert.Equal(new[] { "first store", "second store", "completed" }, l_objEvents);

            // With instant search off on the default store nothing is searched, and the search still completes.
            m_objSession.DefaultStore.IsInstantSearchEnabled = false;
            l_objEvents.Clear();
            l_objManager.StartSearch(l_objQuery, new Dictionary<string, string> { { "reader-1", l_strFirst }, { "reader-2", l_strSecond } });
            Assert.Equal(new[] { "completed" }, l_objEvents);
        }

        [Fact]
        public void ConverterCopiesMailWithAttachment()
        {
            m_objSession.AddStore(Path.Combine(m_strDir, "a.pst"));
            Outlook.MAPIFolder l_objInbox = m_objSession.Stores[1].GetRootFolder().Folders.Add("Inbox");
            Outlook.MailItem l_objOutlookMail = AddMail(l_objInbox, "Quote");
            l_objOutlookMail.ReceivedTime = new DateTime(2024, 3, 4, 9, 15, 0);
            // The first attachment's name is too long for its temporary file: it is left out, the next one is copied.
            string l_strLong = Path.Combine(m_strDir, new string('n', 230) + ".txt");
            File.WriteAllText(l_strLong, "long name");
            l_objOutlookMail.Attachments.Add(l_strLong);
            string l_strFile = Path.Combine(m_strDir, "quote.txt");
            File.WriteAllText(l_strFile, "12 licences");
            l_objOutlookMail.Attachments.Add(l_strFile);

            Mail l_objMail = (Mail)new OutlookToSysMessagingItemConverter().GetSysMessagingGenericItemFromOutlookItem(
                l_objOutlookMail, new FolderID("reader-1", l_objInbox.StoreID, l_objInbox.EntryID));

            Assert.Equal("Quote", l_objMail.Subject);
            Assert.Equal("anna@example.com", l_objMail.SenderEmailAddress);
            Assert.Equal(new DateTime(2024, 3, 4, 9, 15, 0), l_objMail.ReceivedDateTime);
            Assert.Equal(l_objOutlookMail.EntryID, l_objMail.m_objMailID.m_strMailID);
            Attachment l_objAttachment = (Attachment)Assert.Single(l_objMail.Attachments);
            Assert.Equal("quote.txt", l_objAttachment.FileName);
            Assert.Equal("12 licences", System.Text.Encoding.ASCII.GetString(l_objAttachment.AsArray));
            Assert.Equal("2", l_objAttachment.Attachment_ID.m_strAttachmentID);
        }

        [Fact]
        public void ResultListShowsMailAndAsksPreviewByItsId()
        {
            Mail l_objMail = new Mail();
            l_objMail.Subject = "Quote";
            l_objMail.Attachments = new System.Collections.ArrayList();
            l_objMail.m_objMailID = new MailID("reader-1", "store", "folder", "entry");
            ExplorationFinishEventArgs l_objArgs = new ExplorationFinishEventArgs();
            l_objArgs.GENERIC_SYS_MESSEGING_ITEM = l_objMail;
            ListViewAdapter l_objAdapter = new ListViewAdapter();
            Panel l_objPanel = new Panel();
            l_objPanel.Name = Common.TAB_CONTROL_PNL_MAIL;
            l_objAdapter.AddToContainer(l_objPanel);
            l_objPanel.CreateControl();
            object l_objAskedId = null;
            l_objAdapter.eOnShowItemForPreView += delegate (object p_id) { l_objAskedId = p_id; };

            l_objAdapter.UpdateDisplay(this, l_objArgs);
            ListView l_objList = (ListView)l_objPanel.Controls[0].Controls[0];
            l_objList.Items[0].Selected = true;

            Assert.Equal("Quote", l_objList.Items[0].Text);
            Assert.Same(l_objMail.m_objMailID, l_objAskedId);
        }
    }
}
