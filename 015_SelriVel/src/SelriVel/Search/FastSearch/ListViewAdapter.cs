using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Logger;
using System.Collections;

namespace SelriVel.Search.FastSearch
{
    /// <summary>
    /// Wraps one ListViewContainer and re-raises its export, preview, progress and search-finished
    /// events to the host.
    /// </summary>
    public class ListViewAdapter : ExplorationObserver
    {
        public const string CLASS_NAME = "ListViewAdapter";
        
        public delegate void dOnAddItemToListControl(ListViewItem p_objListItem);

        public delegate void dOnShowItemForPreview(Object p_id);
        public event dOnShowItemForPreview eOnShowItemForPreView;

        public delegate void dOnExportClick(ArrayList p_objItemsList);
        public event dOnExportClick eOnExportClick;

        public delegate void dOnUpdateProgrss(ExplorationProgressEventArgs p_objExplorationProgress);
        public event dOnUpdateProgrss eOnUpdateProgress;

        public delegate void dOnSearchFinish(ExplorationFinishEventArgs p_objExplorationProgress);

        public event dOnSearchFinish eOnSearchFinishes;

        private ListViewContainer m_objListViewContainerConntrol;


        /// <summary>
        /// Construction never throws; if setup fails the inner control may stay null, and the
        /// members that use it then only log.
        /// </summary>
        public ListViewAdapter()
        {
            m_objListViewContainerConntrol = null;
            try
            {
                this.InitialiseListViewControl();
            }
            catch (Exception m)
            {
                m_objLoggerException.LogError(CLASS_NAME, CLASS_NAME, m.Message + m.StackTrace);
            }
        }

        /// <summary>
        /// Initialize the List view control.
        /// </summary>
        private void InitialiseListViewControl()
        {
            try
            {
                m_objListViewContainerConntrol = new ListViewContainer();
                // Handlers are attached once here, so the forwarding methods below are the only
                // route from the inner control to this adapter's events.
                m_objListViewContainerConntrol.eOnExportClick += new ListViewContainer.dOnExportClick(m_objListViewContainerConntrol_eOnExportClick);
                m_objListViewContainerConntrol.eOnSearchFinishes += new ListViewContainer.dOnSearchFinish(m_objListViewContainerConntrol_eOnSearchFinishes);
                m_objListViewContainerConntrol.eOnShowItemForPreView += new ListViewContainer.dOnShowItemForPreview(m_objListViewContainerConntrol_eOnShowItemForPreView);
                m_objListViewContainerConntrol.eOnUpdateProgress += new ListViewContainer.dOnUpdateProgrss(m_objListViewContainerConntrol_eOnUpdateProgress);
            }
            catch (Exception e)
            {
                m_objLoggerException.LogError(CLASS_NAME, "InitialiseListViewControl", e.Message + e.StackTrace);
            }
        }

        /// <summary>
        /// Add the control to the container.
        /// </summary>
        /// <param name="container"></param>
        public override void AddToContainer(System.Windows.Forms.Control container)
        {
            try
            {
                // With no inner control there is nothing to place, so the container is left
                // untouched.
                if (null == m_objListViewContainerConntrol)
                {
                    return;
                }

                m_objListViewContainerConntrol.Dock = System.Windows.Forms.DockStyle.Fill;

                // Only these two container names choose a mail or attachment layout; any other
                // name adds the control without either.
                switch (container.Name)
                {
                    case "tabControlPnlMailSearchResult":
                        m_objListViewContainerConntrol.AddMailControl();
                        break;

                    case "tabControlPnlAttachmentSearchResult":
                        m_objListViewContainerConntrol.AddAttachmentControl();
                        break;
                }

                // The control is docked and set up before it is added, so it fills the container
                // at once.
                container.Controls.Add(m_objListViewContainerConntrol);
            }
            catch (Exception e)
            {
                m_objLoggerException.LogError(CLASS_NAME, "AddToContainer", e.Message + e.StackTrace);
            }
        }

        /// <summary>
        /// Update the control
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public override void UpdateDisplay(object sender, ExplorationFinishEventArgs e)
        {
            try
            {
                // Exceptions from the inner control are logged and not passed to the strategy that
                // raised Finish.
                m_objListViewContainerConntrol.UpdateDisplay(sender, e);
            }
            catch (Exception m)
            {
                m_objLoggerException.LogError(CLASS_NAME, "UpdateDisplay", m.Message + m.StackTrace);
            }
        }

        /// <summary>
        /// Clear the control
        /// </summary>
        internal void ClearControl()
        {
            try
            {
                m_objListViewContainerConntrol.ClearControl();
            }
            catch (Exception e)
            {
                m_objLoggerException.LogError(CLASS_NAME, "ClearControl", e.Message + e.StackTrace);
            }
        }

        internal void CheckUncheckAllItems(bool p_objCheckMode)
        {
            try
            {
                m_objListViewContainerConntrol.CheckUncheckAllItems(p_objCheckMode);
            }
            catch (Exception e)
            {
                m_objLoggerException.LogError(CLASS_NAME, "CheckUncheckAllItems", e.Message + e.StackTrace);
            }
        }

        /// <summary>
        /// Set the startup values for the control.
        /// </summary>
        internal void SetStartUpValues()
        {
            try
            {
                m_objListViewContainerConntrol.SetStartUpValues();
            }
            catch (Exception e)
            {
                m_objLoggerException.LogError(CLASS_NAME, "SetStartUpValues()", e.Message + e.StackTrace);
            }
        }
        /// <summary>
        /// Starts the export from the host side; the chosen items come back through eOnExportClick.
        /// </summary>
        public void OnExportClick()
        {
            try
            {
                m_objListViewContainerConntrol.OnExportButtonClick();
            }
            catch (Exception e)
            {
                m_objLoggerException.LogError(CLASS_NAME, "OnExportClick()", e.Message + e.StackTrace);
            }
        }

        void m_objListViewContainerConntrol_eOnUpdateProgress(ExplorationProgressEventArgs p_objExplorationProgress)
        {
            try
            {
                // With no subscriber the event is dropped; exceptions thrown by subscribers are
                // logged, not rethrown to the inner control.
                if (null != eOnUpdateProgress)
                {
                    eOnUpdateProgress(p_objExplorationProgress);
                }
            }
            catch (Exception e)
            {
                m_objLoggerException.LogError(CLASS_NAME, "m_objListViewContainerConntrol_eOnUpdateProgress()", e.Message + e.StackTrace);
            }
        }
 
        void m_objListViewContainerConntrol_eOnShowItemForPreView(Object p_id)
        {
            try
            {
                if (null != eOnShowItemForPreView)
                {
                    eOnShowItemForPreView(p_id);
                }
            }
            catch (Exception e)
            {
                m_objLoggerException.LogError(CLASS_NAME, "m_objListViewContainerConntrol_eOnShowItemForPreView()", e.Message + e.StackTrace);
            }
        }

        private void m_objListViewContainerConntrol_eOnSearchFinishes(ExplorationFinishEventArgs p_objExplorationFinish)
        {
            try
            {
                // Forwards the inner control's own search-finished event, which is separate from
                // the strategy Finish handled by UpdateDisplay.
                if (null != eOnSearchFinishes)
                {
                    eOnSearchFinishes(p_objExplorationFinish);
                }
            }
            catch (Exception e)
            {
                m_objLoggerException.LogError(CLASS_NAME, "m_objListViewContainerConntrol_eOnSearchFinishes()", e.Message + e.StackTrace);
            }
        }

        private void m_objListViewContainerConntrol_eOnExportClick(ArrayList p_objItemsList)
        {
            try
            {
                if (null != eOnExportClick)
                {
                    eOnExportClick(p_objItemsList);
                }
            }
            catch (Exception e)
            {
                m_objLoggerException.LogError(CLASS_NAME, "m_objListViewContainerConntrol_eOnExportClick()", e.Message + e.StackTrace);
            }
        }
    }
}
