using System.Windows.Forms;
using SelriVel.Search.FastSearch;
using Logger;

namespace SelriVel.Search.FastSearch
{
    /// <summary>
    /// Base for adapters that put a search view into a host container and react when a search
    /// strategy finishes.
    /// </summary>
    public abstract class ExplorationObserver
    {
        protected ExceptionLogger m_objLoggerException = null;

        public ExplorationObserver()
        {
            // The logger is set before any derived constructor body runs, so derived constructors
            // can log their own failures.
            m_objLoggerException = Common.CreateLogger.GetInstance();
        }

        public abstract void UpdateDisplay(object sender, ExplorationFinishEventArgs e);

        public abstract void AddToContainer(System.Windows.Forms.Control container);

        /// <summary>
        /// Subscribe to exploration event.
        /// </summary>
        public void SubscribeToExplorationEvent(SearchStrategy p_objOutlookSearchStrategy)
        {
            // Each call adds another handler, so subscribing twice to the same strategy runs
            // UpdateDisplay twice per finish.
            p_objOutlookSearchStrategy.Finish += new SearchStrategy.ExplorationFinishEventHandler(UpdateDisplay);
        }
    }
}
