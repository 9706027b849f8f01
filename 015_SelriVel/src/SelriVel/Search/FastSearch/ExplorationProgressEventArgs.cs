using System;


namespace SelriVel.Search.FastSearch
{
    /// <summary>
    /// This is an event arguments for the FastSearchExplorationProgress event
    /// </summary>
    public class ExplorationProgressEventArgs : EventArgs
    {
        /// <summary>
        /// Holds count of found fitems for currently selected filter.
        /// </summary>
        private int m_ItemCountForCurrentFilter;

        /// <summary>
        /// Holds whether the search is in progress
        /// </summary>
        private bool m_bSerachingProgress;

        /// <summary>
        /// Holds currently selected messaging item for serach.
        /// </summary>
        private MessagingItemType m_SelectedMessagingItemType;

        /// <summary>
        /// Property to get / set the count of found fitems for currently selected filter.
        /// </summary>
        public int ITEM_COUNT_CURRENT_FILTER
        {
            // Starts at 0 when the raiser does not set it, which reads the same as "no items
            // found".
            get { return m_ItemCountForCurrentFilter; }
            set { m_ItemCountForCurrentFilter = value; }
        }

        /// <summary>
        /// Property to get / set the is search in progress or not
        /// </summary>
        public bool SEARCH_IN_PROGRESS
        {
            // True while the search is still running; a handler can use false to tell the final
            // progress report apart.
            get { return m_bSerachingProgress; }
            set { m_bSerachingProgress = value; }
        }

        /// <summary>
        /// Property to get / set the selected Messaging item type
        /// For which count is to be updated in preview list or tab control
        /// </summary>
        public MessagingItemType SELECTED_MESSAGING_TYPE_FOR_COUNT_UPDATE
        {
            // Defaults to MAIL (value 0) unless set, so a raiser that forgets it updates the mail
            // count.
            get { return m_SelectedMessagingItemType; }
            set { m_SelectedMessagingItemType = value; }
        }
    }
}
