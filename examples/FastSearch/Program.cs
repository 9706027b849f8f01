// Example host of the fast mail search library (015): it does the mail program's part and no more. It hands
// in the input parameters, the logger and the resource reader, puts two stores with a few mails and a contact
// into the Outlook stand-in, shows the filter panel with a Search button and, on a click, builds the query
// from the panel, prints the DASL and Jet strings, runs SearchManager.StartSearch and shows the results in the
// list and the selected (first) hit in the preview.
//
//   MONO_IOMAP=all mono bin/FastSearchExample.exe [--subject TEXT] [--no-date] [--received FROM TO] [--search]
//
// The options fill the panel as a user would (--no-date removes the Received row with its cross button) and
// --search presses Search once the window is shown.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using SelriVel.Search.FastSearch;
using TORTEZA.SysMessagingItems;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace FastSearchExample
{
    internal static class Program
    {
        [STAThread]
        private static void Main(string[] args)
        {
            System.Windows.Forms.Application.EnableVisualStyles();
            string l_strDataDir = Path.Combine(Path.GetTempPath(), "FastSearchExample");
            Directory.CreateDirectory(l_strDataDir);

            // The mail program's Outlook: two personal folders files, added to the stand-in's profile.
            Outlook.Application.InstalledVersion = "15.0.4569.1506";
            Outlook.NameSpace l_objSession = new Outlook.Application().GetNamespace("MAPI");
            string l_strSalesPst = Path.Combine(l_strDataDir, "Sales.pst");
            string l_strSupportPst = Path.Combine(l_strDataDir, "Support.pst");
            FillStores(l_objSession, l_strSalesPst, l_strSupportPst, l_strDataDir);

            // What the mail program hands in: reader ids with their files, paths, logger and resources.
            Dictionary<string, string> l_objReaderFiles = new Dictionary<string, string>();
            l_objReaderFiles.Add("reader-1", l_strSalesPst);
            l_objReaderFiles.Add("reader-2", l_strSupportPst);
            Common.m_objLogger = Common.CreateLogger.GetInstance();
            Common.m_objResorceReader = Common.ResourceReader.GetInstance("SelriVel.Search.FastSearch");
            Common.m_objFastSearchInputParams = new FastSerachInputParams("Example Company", "Fast Search Example 1.0", "en-US",
                new Font("Tahoma", 8.25F), Common.m_objLogger, "", Path.Combine(l_strDataDir, "Temp"), Path.Combine(l_strDataDir, "Previews"),
                "", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "XML", "AttachmentCategory.xml"), "", l_objReaderFiles, "",
                MailPreviewControlAdapter.GetTabVisibility(), AttachmentPreviewControlAdapter.GetTabVisibility());
            Common.m_highlightingTokensDictionary = new Dictionary<MessagingItemType, MultimapDictionary>();

            System.Windows.Forms.Application.Run(new SearchForm(l_objReaderFiles, args));
        }

        /// <summary>
        /// Two stores: Sales with three mails (one with an attachment) and a contact, Support with two mails.
        /// </summary>
        private static void FillStores(Outlook.NameSpace p_objSession, string p_strSalesPst, string p_strSupportPst, string p_strDataDir)
        {
            p_objSession.AddStore(p_strSalesPst);
            p_objSession.AddStore(p_strSupportPst);
            Outlook.MAPIFolder l_objSalesInbox = p_objSession.Stores[1].GetRootFolder().Folders.Add("Inbox");
            Outlook.MAPIFolder l_objContacts = p_objSession.Stores[1].GetRootFolder().Folders.Add("Contacts", Outlook.OlItemType.olContactItem);
            Outlook.MAPIFolder l_objSupportInbox = p_objSession.Stores[2].GetRootFolder().Folders.Add("Inbox");

            string l_strQuote = Path.Combine(p_strDataDir, "Quote-2024-031.txt");
            File.WriteAllText(l_strQuote, "Quote 2024-031\r\n12 licences at 40 EUR, valid until 30 April 2024.\r\n");
            Outlook.MailItem l_objMail = AddMail(l_objSalesInbox, "Quote for 12 licences", "anna.berg@example.com", "sales@example.com",
                new DateTime(2024, 3, 4, 9, 15, 0), "Hello,\r\nplease find our quote attached.\r\nRegards, Anna");
            l_objMail.Attachments.Add(l_strQuote);
            AddMail(l_objSalesInbox, "Invoice 2024-117", "billing@example.com", "sales@example.com",
                new DateTime(2024, 3, 12, 14, 2, 0), "Invoice 2024-117 for the March order is due on 11 April.");
            AddMail(l_objSalesInbox, "Meeting on Thursday", "tom.hale@example.com", "sales@example.com",
                new DateTime(2024, 2, 20, 8, 40, 0), "Can we move the meeting to 10:00?");
            Outlook.ContactItem l_objContact = (Outlook.ContactItem)l_objContacts.Items.Add(Outlook.OlItemType.olContactItem);
            l_objContact.FullName = "Anna Berg";
            l_objContact.Email1Address = "anna.berg@example.com";
            l_objContact.CompanyName = "Berg Trading";

            AddMail(l_objSupportInbox, "Licence key not accepted", "j.ortiz@example.com", "support@example.com",
                new DateTime(2024, 3, 18, 11, 30, 0), "The licence key from the invoice is not accepted.");
            AddMail(l_objSupportInbox, "Re: Licence key not accepted", "support@example.com", "j.ortiz@example.com",
                new DateTime(2024, 3, 18, 15, 5, 0), "Please enter the key without spaces.");
        }

        private static Outlook.MailItem AddMail(Outlook.MAPIFolder p_objFolder, string p_strSubject, string p_strFrom, string p_strTo,
            DateTime p_objReceived, string p_strBody)
        {
            Outlook.MailItem l_objMail = (Outlook.MailItem)p_objFolder.Items.Add(Outlook.OlItemType.olMailItem);
            l_objMail.Subject = p_strSubject;
            l_objMail.SenderEmailAddress = p_strFrom;
            l_objMail.SenderName = p_strFrom;
            l_objMail.To = p_strTo;
            l_objMail.Body = p_strBody;
            l_objMail.HTMLBody = "<html><body><p>" + p_strBody.Replace("\r\n", "<br>") + "</p></body></html>";
            l_objMail.BodyFormat = Outlook.OlBodyFormat.olFormatHTML;
            l_objMail.ReceivedTime = p_objReceived;
            l_objMail.SentOn = p_objReceived.AddMinutes(-1);
            l_objMail.Sent = true;
            l_objMail.Size = p_strBody.Length + 300;
            return l_objMail;
        }
    }

    /// <summary>
    /// The mail program's search view: filter panel and Search button on the left, the query strings under
    /// them, the results on the right and the preview of the selected result below.
    /// </summary>
    internal class SearchForm : Form
    {
        private readonly Dictionary<string, string> m_objReaderFiles;
        private readonly string[] m_strArgs;
        private readonly FilterUserControl m_objFilter;
        private readonly TextBox m_objQueryText;
        private readonly SearchManager m_objSearchManager;
        private readonly ListViewAdapter m_objListAdapter;
        private readonly MailPreviewControlAdapter m_objPreviewAdapter;
        private bool m_bPreviewShown;

        public SearchForm(Dictionary<string, string> p_objReaderFiles, string[] p_strArgs)
        {
            m_objReaderFiles = p_objReaderFiles;
            m_strArgs = p_strArgs;
            Text = "Fast mail search (example)";
            Size = new Size(1260, 860);
            StartPosition = FormStartPosition.Manual;
            Location = new Point(10, 10);

            m_objFilter = new FilterUserControl();
            m_objFilter.Dock = DockStyle.Fill;
            // Words the host rejects: none, every non-empty word is searched.
            m_objFilter.IsInValidStringEvent += delegate (string p_strWord) { return false; };
            m_objFilter.ClearFlowLayoutPanelFilters();

            Button l_objSearchButton = new Button();
            l_objSearchButton.Text = "Search";
            l_objSearchButton.Dock = DockStyle.Bottom;
            l_objSearchButton.Height = 30;
            l_objSearchButton.Click += new EventHandler(SearchButton_Click);

            m_objQueryText = new TextBox();
            m_objQueryText.Multiline = true;
            m_objQueryText.ReadOnly = true;
            m_objQueryText.ScrollBars = ScrollBars.Vertical;
            m_objQueryText.Dock = DockStyle.Bottom;
            m_objQueryText.Height = 150;

            Panel l_objLeft = new Panel();
            l_objLeft.Dock = DockStyle.Left;
            l_objLeft.Width = 470;
            l_objLeft.Controls.Add(m_objFilter);
            l_objLeft.Controls.Add(l_objSearchButton);
            l_objLeft.Controls.Add(m_objQueryText);

            // The search: Outlook's version picks the strategy; results go to the list.
            m_objSearchManager = new SearchManager();
            m_objListAdapter = new ListViewAdapter();
            m_objListAdapter.SubscribeToExplorationEvent(m_objSearchManager.SEARCH_STRATEGY);
            m_objListAdapter.eOnShowItemForPreView += new ListViewAdapter.dOnShowItemForPreview(ListAdapter_eOnShowItemForPreView);
            m_objListAdapter.eOnUpdateProgress += new ListViewAdapter.dOnUpdateProgrss(ListAdapter_eOnUpdateProgress);
            Panel l_objResults = new Panel();
            l_objResults.Name = Common.TAB_CONTROL_PNL_MAIL;
            l_objResults.Dock = DockStyle.Top;
            l_objResults.Height = 300;
            m_objListAdapter.AddToContainer(l_objResults);

            m_objPreviewAdapter = new MailPreviewControlAdapter();
            Panel l_objPreview = new Panel();
            l_objPreview.Dock = DockStyle.Fill;
            m_objPreviewAdapter.AddToContainer(l_objPreview);

            Panel l_objRight = new Panel();
            l_objRight.Dock = DockStyle.Fill;
            l_objRight.Controls.Add(l_objPreview);
            l_objRight.Controls.Add(l_objResults);

            Controls.Add(l_objRight);
            Controls.Add(l_objLeft);
            Shown += new EventHandler(SearchForm_Shown);
        }

        /// <summary>
        /// Fills the panel from the command line as a user would, and presses Search when asked.
        /// </summary>
        private void SearchForm_Shown(object sender, EventArgs e)
        {
            for (int i = 0; i < m_strArgs.Length; i++)
            {
                if (m_strArgs[i] == "--subject" && i + 1 < m_strArgs.Length)
                    RowControl("Subject", "SearchWord").Text = m_strArgs[++i];
                else if (m_strArgs[i] == "--no-date")
                    ((Button)RowControl("ReceivedDateTime", "CrossBtnReceivedDateTime")).PerformClick();
                else if (m_strArgs[i] == "--received" && i + 2 < m_strArgs.Length)
                {
                    ((DateTimePicker)RowControl("ReceivedDateTime", "StartDate")).Value = DateTime.Parse(m_strArgs[++i]);
                    ((DateTimePicker)RowControl("ReceivedDateTime", "EndDate")).Value = DateTime.Parse(m_strArgs[++i]);
                }
            }
            if (Array.IndexOf(m_strArgs, "--search") >= 0)
                SearchButton_Click(this, EventArgs.Empty);
        }

        /// <summary>The control with the given name in the panel's row for the given field.</summary>
        private Control RowControl(string p_strRow, string p_strControl)
        {
            foreach (Control l_objRow in m_objFilter.Controls.Find(p_strRow, true))
            {
                if (l_objRow is FlowLayoutPanel)
                    return l_objRow.Controls[p_strControl];
            }
            return null;
        }

        private void SearchButton_Click(object sender, EventArgs e)
        {
            string l_strDasl;
            string l_strJet;
            QueryBuilderClass l_objQuery = m_objFilter.StartQueryBuilding();
            m_objSearchManager.SEARCH_STRATEGY.ProcessQueryBuilderToFindSearchQuery(l_objQuery, out l_strDasl, out l_strJet);
            m_objQueryText.Text = "DASL: " + l_strDasl + "\r\n\r\nJet: " + l_strJet;
            Common.m_highlightingTokensDictionary[MessagingItemType.MAIL] = HitTokens(l_objQuery);
            Console.WriteLine("DASL: " + l_strDasl);
            Console.WriteLine("Jet:  " + l_strJet);

            m_bPreviewShown = false;
            m_objPreviewAdapter.ClearView();
            m_objListAdapter.ClearControl();
            m_objSearchManager.StartSearch(l_objQuery, m_objReaderFiles);
        }

        /// <summary>The searched words, highlighted in the preview's body.</summary>
        private static MultimapDictionary HitTokens(QueryBuilderClass p_objQuery)
        {
            MultimapDictionary l_objTokens = new MultimapDictionary();
            if (p_objQuery.m_filtersFromUI == null || !p_objQuery.m_filtersFromUI.ContainsKey(MessagingItemType.MAIL)
                || !p_objQuery.m_filtersFromUI[MessagingItemType.MAIL].ContainsKey(FilterType.None))
                return l_objTokens;
            foreach (PrinoVex.ISearch.ISearch.Filter l_objFilter in p_objQuery.m_filtersFromUI[MessagingItemType.MAIL][FilterType.None])
            {
                if (l_objFilter.Type == PrinoVex.ISearch.ISearch.SearchType.NONE)
                    l_objTokens.Add("Body", new SelriVel.UI.MailPreview.HighlightTokens(l_objFilter.Operand2));
            }
            return l_objTokens;
        }

        /// <summary>The first hit is shown as soon as it is in the list.</summary>
        private void ListAdapter_eOnUpdateProgress(ExplorationProgressEventArgs p_objProgress)
        {
            if (m_bPreviewShown || p_objProgress.ITEM_COUNT_CURRENT_FILTER == 0)
                return;
            m_bPreviewShown = true;
            ListView l_objListView = FindListView(this);
            l_objListView.Items[0].Selected = true;
            Console.WriteLine("First hit: " + l_objListView.Items[0].Text);
        }

        private static ListView FindListView(Control p_objParent)
        {
            foreach (Control l_objChild in p_objParent.Controls)
            {
                ListView l_objList = l_objChild as ListView ?? FindListView(l_objChild);
                if (l_objList != null)
                    return l_objList;
            }
            return null;
        }

        /// <summary>The selected result is fetched again from Outlook by its id and shown in the preview.</summary>
        private void ListAdapter_eOnShowItemForPreView(object p_objId)
        {
            GenericMessageItem l_objItem = m_objSearchManager.GetItemFromRemoteId(p_objId) as GenericMessageItem;
            m_objPreviewAdapter.ShowItem(l_objItem);
            Mail l_objMail = l_objItem as Mail;
            if (l_objMail != null)
                Console.WriteLine("Preview: " + l_objMail.Subject + " (" + l_objMail.Attachments.Count + " attachment(s))");
        }
    }
}
