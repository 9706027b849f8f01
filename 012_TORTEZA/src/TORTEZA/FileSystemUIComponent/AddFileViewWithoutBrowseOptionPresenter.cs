using System;
using System.Collections.Generic;
using System.Reflection;
using TORTEZA.FileSystemItems;
using static TORTEZA.FileSystemUIComponent.Common;
using SysFramework.Tools;
using SYSLocalLibrary;

namespace TORTEZA.FileSystemUIComponent
{
    /// <summary>
    /// Presenter class for the view AddFileViewWithoutBrowseOptionView.cs
    /// </summary>
    internal class AddFileViewWithoutBrowseOptionPresenter
    {
        internal AddFileViewWithoutBrowseOption objAddFileWithoutBrowse;
        ViewModelManager objVMManager;

        internal SCAN_FILTER objScanFilter;
        internal static AddFileViewWithoutBrowseOptionPresenter objFileViewPresenter;
        ClassResourceManager objResourceManager;

        #region Constructors

        /// <summary>
        /// Constructor
        /// </summary>
        public AddFileViewWithoutBrowseOptionPresenter()
        {
            objVMManager = ViewModelManager.GetManagerInstance();
        }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="p_objAddFileView"></param>
        public AddFileViewWithoutBrowseOptionPresenter(AddFileViewWithoutBrowseOption p_objAddFileView)
        {
            if (objAddFileWithoutBrowse == null)
            {
                objAddFileWithoutBrowse = p_objAddFileView;
            }
            objVMManager = ViewModelManager.GetManagerInstance();
        }
        #endregion

        #region Public Methods

        /// <summary>
        /// Returns the AddFilePresenter instance to call the UI from various forms.
        /// </summary>
        /// <returns></returns>
        internal static AddFileViewWithoutBrowseOptionPresenter GetPresenterInstance()
        {
            // If no instance available, create a new one.
            if (objFileViewPresenter == null)
            {
                objFileViewPresenter = new AddFileViewWithoutBrowseOptionPresenter();
            }
            return objFileViewPresenter;
        }

        /// <summary>
        /// Gets resource file value based on key provided
        /// </summary>
        /// <param name="p_strKey">Key</param>
        /// <returns>Value</returns>
        internal string GetValueFromResourceFile(string p_strKey)
        {
            string strResult = null;
            if (objResourceManager != null && !string.IsNullOrEmpty(p_strKey))
            {
                strResult = objResourceManager.GetString(p_strKey, AppSettings.AppLanguage);
            }
            return strResult;
        }

        /// <summary>
        /// Reads labels from reasource file and assigns it to form's label text properties
        /// </summary>
        /// <param name="p_strDefaultNamespace">Default namespace of the RESX file</param>
        /// <param name="p_objAssembly">Assembly object</param>
        internal void ReadFormLabelsFromResourceFile(string p_strDefaultNamespace, Assembly p_objAssembly)
        {
            try
            {
                // Create class resources object.
                if (objResourceManager == null)
                {
                    objResourceManager = new ClassResourceManager(p_strDefaultNamespace, p_objAssembly);
                }

                // Set form controls related string values.
                objAddFileWithoutBrowse.GroupBoxFilters = objResourceManager.GetString("ADDFILEVIEW_GROUPBXFILTERS_TEXT", AppSettings.AppLanguage);
                objAddFileWithoutBrowse.LabelTitle = objResourceManager.GetString("ADDFILEVIEW_TITLE", AppSettings.AppLanguage);
                objAddFileWithoutBrowse.ButtonOK = objResourceManager.GetString("ADDFILEVIEW_BUTTON_OK_TEXT", AppSettings.AppLanguage);
            }
            catch (Exception exc)
            {
                LogError(exc);
            }
        }

        private void LogError(Exception p_objExc)
        {
            if (p_objExc !=null)
            {
                LogFile.Error(p_objExc.Message);
                LogFile.Error(p_objExc.StackTrace);
            }
        }
        /// <summary>
        /// Gets list of scan filtters
        /// </summary>
        /// <returns>List of filters</returns>
        internal List<string> GetFiltersList()
        {
            List<string> objList = null;
            if (objVMManager != null)
            {
                objList = objVMManager.GetScanFiltersFromXML();
            }
            return objList;
        }



        /// <summary>
        /// Gives or Fetches objects required for scanning to caller
        /// </summary>
        internal void GiveFiltersForScan()
        {
            if (objAddFileWithoutBrowse == null)
            {
                objAddFileWithoutBrowse = new AddFileViewWithoutBrowseOption();
            }
            objAddFileWithoutBrowse.ShowDialog();
        }
        

        /// <summary>
        /// Closes these view
        /// </summary>
        internal void Close()
        {
            objAddFileWithoutBrowse.Close();
        }

        #endregion Public Methods
    }
}
