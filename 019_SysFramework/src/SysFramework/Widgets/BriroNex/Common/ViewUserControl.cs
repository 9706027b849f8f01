using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace SysFramework.Widgets.BriroNex
{
    /// <summary>
    /// Base of the tab page views. SetObjectToView runs the view's presenter on the object and hands
    /// the result to LoadViewDetails; a view that has nothing to show keeps the no-preview image
    /// (SysPreviewTabControl.Image_NoPreviewAvailableFilePath) as its background.
    /// </summary>
    public class ViewUserControl : UserControl
    {
        private ViewPresenter m_objViewPresenter;

        public ViewUserControl()
        {
            try
            {
                createPresenter();
            }
            catch (Exception ex)
            {
                MainUserControl.LogError(GetType().Name, "Constructor", ex);
            }
        }

        internal ViewPresenter ObjViewPresenter
        {
            get { return m_objViewPresenter; }
            set { m_objViewPresenter = value; }
        }

        /// <summary>True once the current object is shown; the tab control loads a view only when it is false.</summary>
        public bool IsViewAlreadyLoaded { get; set; }

        /// <summary>The tab control holding this view.</summary>
        public Control ViewContainer { get; set; }

        /// <summary>The tab page holding this view.</summary>
        public Control ViewParent { get; set; }

        /// <summary>Creates the view's presenter (ObjViewPresenter).</summary>
        protected virtual void createPresenter()
        {
        }

        /// <summary>Shows what the presenter made; true when something is shown.</summary>
        internal virtual bool LoadViewDetails(object p_viewDetails)
        {
            return false;
        }

        /// <summary>Empties the view.</summary>
        internal virtual void ResetControl()
        {
            IsViewAlreadyLoaded = false;
            SetNoPreviewImage();
        }

        /// <summary>Puts the no-preview image behind the view's controls.</summary>
        internal void SetNoPreviewImage()
        {
            try
            {
                if (BackgroundImage == null && File.Exists(MessageClass.str_Image_NoPreviewAvailableFilePath))
                {
                    BackgroundImage = Image.FromFile(MessageClass.str_Image_NoPreviewAvailableFilePath);
                    BackgroundImageLayout = ImageLayout.Center;
                }
            }
            catch (Exception ex)
            {
                MainUserControl.LogError(GetType().Name, "SetNoPreviewImage", ex);
            }
        }

        /// <summary>Runs the presenter on the object (null empties the view) and shows the result.</summary>
        internal bool SetObjectToView(object p_objectToView)
        {
            try
            {
                ResetControl();
                if (p_objectToView == null || ObjViewPresenter == null)
                    return false;
                IsViewAlreadyLoaded = LoadViewDetails(ObjViewPresenter.InitViewDetails(p_objectToView));
            }
            catch (Exception ex)
            {
                MainUserControl.LogError(GetType().Name, "SetObjectToView", ex);
            }
            return IsViewAlreadyLoaded;
        }
    }
}
