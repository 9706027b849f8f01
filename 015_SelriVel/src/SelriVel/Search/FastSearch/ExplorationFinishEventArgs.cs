using System;
using TORTEZA.SysMessagingItems;

namespace SelriVel.Search.FastSearch
{
    /// <summary>
    /// This is an event arguments for the FastSearchExplorationFinish event
    /// </summary>
    public class ExplorationFinishEventArgs : EventArgs
    {
        /// <summary>
        /// Holds value whether seach was completed successfully.
        /// </summary>
        private bool m_bSeachCompletedSuccessfully;

        /// <summary>
        /// Object of type GenericMessageItem.
        /// </summary>
        private GenericMessageItem m_objGenericItem;

        /// <summary>
        /// Item produced by the finished exploration; it stays null unless the raiser sets it, so
        /// handlers must check for null.
        /// </summary>
        public GenericMessageItem GENERIC_SYS_MESSEGING_ITEM
        {
            get { return m_objGenericItem; }
            set { m_objGenericItem = value; }
        }

        /// <summary>
        /// Property to get / set the value whether seach was 
        /// completed successfully.
        /// </summary>
        public bool SEARCH_COMPLETED
        {
            get
            {
                return m_bSeachCompletedSuccessfully;
            }
            set
            {
                m_bSeachCompletedSuccessfully = value;
            }
        }

        /// <summary>
        /// Default constructor.
        /// </summary>
        public ExplorationFinishEventArgs()
        {
            // A new instance reports SEARCH_COMPLETED as false until the raiser sets it
            // explicitly.
            m_objGenericItem = null;
        }


    }
}
