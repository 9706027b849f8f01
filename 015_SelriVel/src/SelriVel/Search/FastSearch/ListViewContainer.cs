using System;
using System.Collections;
using System.Windows.Forms;
using TORTEZA.SysMessagingItems;

namespace SelriVel.Search.FastSearch
{
    /// <summary>
    /// List of the search results: one row per mail (mail layout) or per attachment (attachment
    /// layout), with check boxes for export. Selecting a row asks for its preview by the item's id.
    /// </summary>
    public class ListViewContainer : UserControl
    {
        public delegate void dOnShowItemForPreview(Object p_id);
        public event dOnShowItemForPreview eOnShowItemForPreView;

        public delegate void dOnExportClick(ArrayList p_objItemsList);
        public event dOnExportClick eOnExportClick;

        public delegate void dOnUpdateProgrss(ExplorationProgressEventArgs p_objExplorationProgress);
        public event dOnUpdateProgrss eOnUpdateProgress;

        public delegate void dOnSearchFinish(ExplorationFinishEventArgs p_objExplorationProgress);
        public event dOnSearchFinish eOnSearchFinishes;

        private ListView m_objListView;
        private MessagingItemType m_objShownItemType = MessagingItemType.MAIL;

        public ListViewContainer()
        {
            m_objListView = new ListView();
            m_objListView.Dock = DockStyle.Fill;
            m_objListView.View = View.Details;
            m_objListView.FullRowSelect = true;
            m_objListView.CheckBoxes = true;
            m_objListView.HideSelection = false;
            m_objListView.MultiSelect = false;
            m_objListView.SelectedIndexChanged += new EventHandler(m_objListView_SelectedIndexChanged);
            Controls.Add(m_objListView);
            AddMailControl();
        }

        /// <summary>
        /// Shows mails: subject, sender, recipients, date and attachment count.
        /// </summary>
        public void AddMailControl()
        {
            m_objShownItemType = MessagingItemType.MAIL;
            m_objListView.Clear();
            m_objListView.Columns.Add("Subject", 200);
            m_objListView.Columns.Add("From", 150);
            m_objListView.Columns.Add("To", 150);
            m_objListView.Columns.Add("Received", 120);
            m_objListView.Columns.Add("Attachments", 80);
        }

        /// <summary>
        /// Shows attachments: file name, size and the subject of their mail.
        /// </summary>
        public void AddAttachmentControl()
        {
            m_objShownItemType = MessagingItemType.ATTACHMENT;
            m_objListView.Clear();
            m_objListView.Columns.Add("File name", 200);
            m_objListView.Columns.Add("Size", 80);
            m_objListView.Columns.Add("Mail subject", 200);
        }

        /// <summary>
        /// Adds the found item (mails only); a completed search is passed on through eOnSearchFinishes.
        /// The event arguments are reused by the strategies, so their values are read here at once.
        /// </summary>
        public void UpdateDisplay(object sender, ExplorationFinishEventArgs e)
        {
            GenericMessageItem l_objItem = e.GENERIC_SYS_MESSEGING_ITEM;
            bool l_bCompleted = e.SEARCH_COMPLETED;
            MethodInvoker l_objShow = delegate { ShowResult(l_objItem, l_bCompleted, e); };
            if (InvokeRequired)
                BeginInvoke(l_objShow);
            else
                l_objShow();
        }

        private void ShowResult(GenericMessageItem p_objItem, bool p_bCompleted, ExplorationFinishEventArgs e)
        {
            Mail l_objMail = p_objItem as Mail;
            if (l_objMail != null)
            {
                if (m_objShownItemType == MessagingItemType.ATTACHMENT)
                {
                    foreach (Attachment l_objAttachment in l_objMail.Attachments)
                    {
                        ListViewItem l_objRow = new ListViewItem(new string[] { l_objAttachment.FileName, Convert.ToString(l_objAttachment.FileSize), l_objMail.Subject });
                        l_objRow.Tag = l_objAttachment.Attachment_ID;
                        m_objListView.Items.Add(l_objRow);
                    }
                }
                else
                {
                    ListViewItem l_objRow = new ListViewItem(new string[] { l_objMail.Subject, l_objMail.SenderEmailAddress, l_objMail.To,
                        l_objMail.ReceivedDateTime.ToString("g"), Convert.ToString(l_objMail.Attachments == null ? 0 : l_objMail.Attachments.Count) });
                    l_objRow.Tag = l_objMail.m_objMailID;
                    m_objListView.Items.Add(l_objRow);
                }
            }

            if (eOnUpdateProgress != null)
            {
                ExplorationProgressEventArgs l_objProgress = new ExplorationProgressEventArgs();
                l_objProgress.ITEM_COUNT_CURRENT_FILTER = m_objListView.Items.Count;
                l_objProgress.SEARCH_IN_PROGRESS = !p_bCompleted;
                l_objProgress.SELECTED_MESSAGING_TYPE_FOR_COUNT_UPDATE = m_objShownItemType;
                eOnUpdateProgress(l_objProgress);
            }

            if (p_bCompleted && eOnSearchFinishes != null)
                eOnSearchFinishes(e);
        }

        /// <summary>
        /// Removes every row.
        /// </summary>
        public void ClearControl()
        {
            m_objListView.Items.Clear();
        }

        public void CheckUncheckAllItems(bool p_objCheckMode)
        {
            foreach (ListViewItem l_objRow in m_objListView.Items)
                l_objRow.Checked = p_objCheckMode;
        }

        /// <summary>
        /// Back to the start: no rows, none selected.
        /// </summary>
        public void SetStartUpValues()
        {
            ClearControl();
        }

        /// <summary>
        /// Passes the ids of the checked rows on through eOnExportClick.
        /// </summary>
        public void OnExportButtonClick()
        {
            ArrayList l_objIds = new ArrayList();
            foreach (ListViewItem l_objRow in m_objListView.CheckedItems)
                l_objIds.Add(l_objRow.Tag);
            if (eOnExportClick != null)
                eOnExportClick(l_objIds);
        }

        private void m_objListView_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (m_objListView.SelectedItems.Count == 1 && eOnShowItemForPreView != null)
                eOnShowItemForPreView(m_objListView.SelectedItems[0].Tag);
        }
    }
}
