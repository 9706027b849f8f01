using System;
using System.Windows.Forms;
using SysFramework.Widgets.BriroNex.TabPages.Presenter;

namespace SysFramework.Widgets.BriroNex.TabPages.View
{
    /// <summary>Properties tab: a property grid showing the rows (CustomPropertyGridClass) its presenter builds.</summary>
    internal class PropertiesView : ViewUserControl
    {
        private PropertyGrid m_propertyGrid;

        public PropertiesView()
        {
            m_propertyGrid = new PropertyGrid();
            m_propertyGrid.Dock = DockStyle.Fill;
            m_propertyGrid.ToolbarVisible = false;
            m_propertyGrid.HelpVisible = true;
            m_propertyGrid.Visible = false;
            Controls.Add(m_propertyGrid);
        }

        protected override void createPresenter()
        {
            ObjViewPresenter = new PropertiesViewPresenter();
        }

        internal override bool LoadViewDetails(object p_viewDetails)
        {
            try
            {
                SetNoPreviewImage();
                m_propertyGrid.SelectedObject = p_viewDetails;
                m_propertyGrid.Visible = p_viewDetails != null;
                if (p_viewDetails != null)
                    m_propertyGrid.ExpandAllGridItems();
            }
            catch (Exception ex)
            {
                MainUserControl.LogError(GetType().Name, "LoadViewDetails", ex);
            }
            return p_viewDetails != null;
        }

        internal override void ResetControl()
        {
            m_propertyGrid.SelectedObject = null;
            m_propertyGrid.Visible = false;
            base.ResetControl();
        }
    }
}
