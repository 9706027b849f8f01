using System;
using System.Windows.Forms;
using SelriVel.Search.FastSearch;
using Logger;
using SysFramework.Widgets.BriroNex.TabControls;
using BriroNex = SysFramework.Widgets.BriroNex;

namespace SelriVel.Search.FastSearch
{
    /// <summary>
    /// An adapter class to provide preview control for attachment file.
    /// </summary>
    public class AttachmentPreviewControlAdapter : ExplorationObserver
    {
        #region "Attributes"
        /// <summary>
        /// Created once in Init and reused, so later previews replace the shown item rather than
        /// adding controls.
        /// </summary>
        private SysAttachmentPreviewTabControl m_objAttachmentPreviewTabControl;
        public delegate Object RequestItem(Object p_itemID);
        /// <summary>
        /// The preview control asks for items by id through this event; the host must answer, or
        /// the preview gets null.
        /// </summary>
        public event RequestItem eOnRequestItem;
        #endregion

        /// <summary>
        /// Default constructor
        /// </summary>
        public AttachmentPreviewControlAdapter()
        {
            // Construction never throws; a failed Init is logged and may leave the control null,
            // so later calls can throw.
            m_objAttachmentPreviewTabControl = null;
            try
            {
                Init();
            }
            catch (Exception e)
            {
                m_objLoggerException.LogError("MailPreviewControlAdapter", "MailPreviewControlAdapter", e.Message + e.StackTrace);
            }
        }

        private void Init()
        {
            try
            {
                m_objAttachmentPreviewTabControl = new SysAttachmentPreviewTabControl();
                m_objAttachmentPreviewTabControl.OnRequestItem += new BriroNex.TabControls.SysPreviewTabControl.RequestItem(m_objAttachmentPreviewTabControl_OnRequestItem);
                m_objAttachmentPreviewTabControl.Dock = DockStyle.Fill;

                // These preview paths are static, so setting them here changes them for every
                // preview tab control in the process, not only this one.
                BriroNex.TabControls.SysPreviewTabControl.AppDestinationPath = Common.m_objFastSearchInputParams.m_strAppDestinationPath;
                BriroNex.TabControls.SysPreviewTabControl.PreviewFolderPath = Common.m_objFastSearchInputParams.m_strAppPreviewPath;
                BriroNex.TabControls.SysPreviewTabControl.Image_NoPreviewAvailableFilePath = Common.m_objFastSearchInputParams.m_strNoPreviewAvailablePath;
                BriroNex.TabControls.SysPreviewTabControl.DSOFramerDllPath = Common.m_objFastSearchInputParams.m_strDSOFramerDLLPath;

                // Set on the mail preview class, since the attachment control may share its icon
                // lookup.
                BriroNex.TabControls.SysMailPreviewTabControl.AttachmentIconPathXML = Common.m_objFastSearchInputParams.m_strAttachmentIconXMLFilePath;
                
                // Tab visibility comes from the search input parameters, not from GetTabVisibility
                // below.
                m_objAttachmentPreviewTabControl.TabsVisibility = Common.m_objFastSearchInputParams.m_objAttachmentTabVisibilityDetails;
            }
            catch (Exception m)
            {
                m_objLoggerException.LogError("MailPreviewControlAdapter", "Init", m.Message + m.StackTrace);
            }
        }
 
        private Object m_objAttachmentPreviewTabControl_OnRequestItem(Object p_itemID)
        {
            try
            {
                // Any exception from the host handler is swallowed and treated like no handler,
                // giving null.
                if (null != eOnRequestItem)
                {
                    return eOnRequestItem(p_itemID);
                }
            }
            catch (Exception)
            {

            }

            return null;
        }

        /// <summary>
        /// Same forwarding as above but not attached to any control here.
        /// </summary>
        private Object m_objMailPreviewTabControl_OnRequestItem(Object p_itemID)
        {
            try
            {
                if (null != eOnRequestItem)
                {
                    return eOnRequestItem(p_itemID);
                }
            }
            catch (Exception)
            {

            }

            return null;
        }

        /// <summary>
        /// Returns a fixed attachment layout: attachment, properties, hex, RTF and HTML views
        /// shown; mail, contact, comment, header, MIME, hop and hierarchy views hidden.
        /// </summary>
        internal static BriroNex.TabControls.SysPreviewTabControl.TabsVisibilityDetails GetTabVisibility()
        {
            BriroNex.TabControls.SysPreviewTabControl.TabsVisibilityDetails _objTabVisibility = new BriroNex.TabControls.SysPreviewTabControl.TabsVisibilityDetails();
            try
            {
                _objTabVisibility.AttachmentPropertiesView = true;
                _objTabVisibility.AttachmentView = true;
                _objTabVisibility.CommentsView = false;
                _objTabVisibility.ContactPropertyView = false;
                _objTabVisibility.ContactView = false;
                _objTabVisibility.EmailHopView = false;
                _objTabVisibility.HexView = true;
                _objTabVisibility.MailPropertiesView = false;
                _objTabVisibility.MessageHeaderView = false;
                _objTabVisibility.MIMEView = false;
                _objTabVisibility.NormalMailView = false;
                _objTabVisibility.RTFView = true;
                _objTabVisibility.HTMLView = true;
                _objTabVisibility.HierarchicalView = false;
            }
            catch (Exception m)
            {
                // Rethrowing this way resets the stack trace to this line.
                throw m;
            }
            return _objTabVisibility;
        }

        /// <summary>
        /// Intentionally empty: the preview changes only through ShowItem and ClearView, not when a
        /// search finishes.
        /// </summary>
        public override void UpdateDisplay(object sender, ExplorationFinishEventArgs e)
        {
        }

        public override void AddToContainer(System.Windows.Forms.Control container)
        {
            container.Controls.Add(m_objAttachmentPreviewTabControl);
            // Docking after adding gives the same result as before, since Init already set Fill.
            m_objAttachmentPreviewTabControl.Dock = DockStyle.Fill;
        }

        public void ClearView()
        {
            // Passing null clears the current preview.
            m_objAttachmentPreviewTabControl.SetObjectToView(null);
        }

        public void ShowItem(Object p_objItemToView)
        {
            m_objAttachmentPreviewTabControl.SetObjectToView(p_objItemToView);
        }
    }
}
