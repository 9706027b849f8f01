using System;
using System.Windows.Forms;
using SysFramework.Tools.SysDataGridView;
using SysFramework.Widgets.BriroNex.TabPages.Presenter;

namespace SysFramework.Widgets.BriroNex.TabPages.View
{
    /// <summary>
    /// Attachments tab: the grid of an item's attachments (icon, name, size in KB) built by
    /// AttachmentViewPresenter. Double-clicking a row fetches that attachment from the host
    /// (OnRequestItem) and raises AttachmentSelected with it.
    /// </summary>
    internal class AttachmentView : ViewUserControl
    {
        internal delegate void AttachmentSelectedHandler(object p_objAttachment);
        internal event AttachmentSelectedHandler AttachmentSelected;

        private SysDataGridView m_attachmentGrid;

        protected override void createPresenter()
        {
            ObjViewPresenter = new AttachmentViewPresenter();
        }

        /// <summary>The grid shown, or null.</summary>
        internal SysDataGridView AttachmentGrid { get { return m_attachmentGrid; } }

        internal override bool LoadViewDetails(object p_viewDetails)
        {
            try
            {
                SetNoPreviewImage();
                m_attachmentGrid = p_viewDetails as SysDataGridView;
                if (m_attachmentGrid == null)
                    return false;
                m_attachmentGrid.Dock = DockStyle.Fill;
                m_attachmentGrid.CellDoubleClick += new DataGridViewCellEventHandler(m_attachmentGrid_CellDoubleClick);
                Controls.Add(m_attachmentGrid);
                return true;
            }
            catch (Exception ex)
            {
                MainUserControl.LogError(GetType().Name, "LoadViewDetails", ex);
            }
            return false;
        }

        /// <summary>Fetches the attachment of a grid row through the presenter.</summary>
        internal object GetAttachment(int p_intRow)
        {
            object l_objID = m_attachmentGrid.Rows[p_intRow].Cells[MessageClass.constants.AttachmentsDTCols.ATTACHMENT_ID_CLASS_OBJECT].Value;
            return ((AttachmentViewPresenter)ObjViewPresenter).GetItems(l_objID);
        }

        private void m_attachmentGrid_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            try
            {
                if (e.RowIndex >= 0 && AttachmentSelected != null)
                    AttachmentSelected(GetAttachment(e.RowIndex));
            }
            catch (Exception ex)
            {
                MainUserControl.LogError(GetType().Name, "CellDoubleClick", ex);
            }
        }

        internal override void ResetControl()
        {
            if (m_attachmentGrid != null)
            {
                Controls.Remove(m_attachmentGrid);
                m_attachmentGrid.Dispose();
                m_attachmentGrid = null;
            }
            base.ResetControl();
        }
    }
}
