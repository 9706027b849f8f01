using System;
using System.Collections.Generic;
using SYSLocalLibrary;
using SysFramework.Widgets.BriroNex.TabControls;
using Logger;


namespace SelriVel.Search.FastSearch
{
    /// <summary>
    /// This class defines the input parameters which are to
    /// be passed to the Fast search control.
    /// </summary>
    public class FastSerachInputParams
    {
        /// <summary>
        /// Name of the company
        /// </summary>
        public string m_strCompanyName;

        /// <summary>
        /// Product name.
        /// </summary>
        public string m_strProductNameWithVersion;

        /// <summary>
        /// Name of the selected resource language.
        /// </summary>
        public string m_strSelectedResourceLang;

        /// <summary>
        /// Selected font.
        /// </summary>
        public System.Drawing.Font m_objSelectedFont;

        /// <summary>
        /// Logger object for logging the exception
        /// </summary>
        public ExceptionLogger m_objExceptionLogger;

        /// <summary>
        /// Path for the "no preview availble" file.
        /// </summary>
        public string m_strNoPreviewAvailablePath;

        /// <summary>
        /// App destination path
        /// </summary>
        public string m_strAppDestinationPath;

        /// <summary>
        /// Path for the preview folder
        /// </summary>
        public string m_strAppPreviewPath;

        /// <summary>
        /// Path for the search filter XML path
        /// </summary>
        public string m_strSearchFilterXMLFilePath;

        /// <summary>
        /// Path for the attachment icon XML path
        /// </summary>
        public string m_strAttachmentIconXMLFilePath;

        /// <summary>
        /// Path for the DSO Framer DLLs
        /// </summary>
        public string m_strDSOFramerDLLPath;

        /// <summary>
        /// Collection of instances of "Outlook.Application" class COM object
        /// corresponding added read as PST path
        /// </summary>
        public System.Collections.ArrayList m_AddedPSTPathsToOutlookStore;

        /// <summary>
        /// Collection of search paths and reader ID
        /// </summary>
        public Dictionary<string, string> m_ReaderId_FilePath;

        /// <summary>
        /// Object of type Tabs visibility details.
        /// </summary>
        public SysPreviewTabControl.TabsVisibilityDetails m_objMailsTabVisibilityDetails;
        /// <summary>
        /// Tab visibility details for the attachment results, kept apart from the mail tab details
        /// so each tab control can be configured on its own.
        /// </summary>
        public SysPreviewTabControl.TabsVisibilityDetails m_objAttachmentTabVisibilityDetails;

        /// <summary>
        /// Default constructor.
        /// </summary>
        public FastSerachInputParams()
        {
        }

        /// <summary>
        /// Parameterised cosntructor
        /// </summary>
        /// <param name="p_strCompanyName"></param>
        /// <param name="p_strProductNameWithVersion"></param>
        /// <param name="p_strSelectedResourceLanguage"></param>
        /// <param name="p_SelectedFont"></param>
        /// <param name="p_objExceptionLogger"></param>
        /// <param name="p_strNoPreviewAvailablePath"></param>
        /// <param name="p_strAppDestinationPath"></param>
        /// <param name="p_strAppFilePreviewPath"></param>
        /// <param name="p_strSearchFilterXMLFilePath"></param>
        /// <param name="p_strAttachmentIconXMLFilePath"></param>
        /// <param name="p_strDSOFramerDLLPath"></param>
        /// <param name="p_ReaderId_FilePath"></param>
        /// <param name="p_strReaderID"></param>
        /// <param name="p_objMailsTabVisibilityDetails"></param>
        /// <param name="p_objAttachmentTabVisibilityDetails"></param>
        public FastSerachInputParams(string p_strCompanyName,
                                    string p_strProductNameWithVersion,
                                    string p_strSelectedResourceLanguage,
                                    System.Drawing.Font p_SelectedFont,
                                    ExceptionLogger p_objExceptionLogger,
                                    string p_strNoPreviewAvailablePath,
                                    string p_strAppDestinationPath,
                                    string p_strAppFilePreviewPath,
                                    string p_strSearchFilterXMLFilePath,
                                    string p_strAttachmentIconXMLFilePath,
                                    string p_strDSOFramerDLLPath,
                                    Dictionary<string, string> p_ReaderId_FilePath,
                                    string p_strReaderID,
                                    SysPreviewTabControl.TabsVisibilityDetails p_objMailsTabVisibilityDetails,
                                    SysPreviewTabControl.TabsVisibilityDetails p_objAttachmentTabVisibilityDetails
                                    )
        {
            // Every reference-typed argument is stored as given, so null arguments stay null and
            // the font, logger and collections are shared with the caller rather than copied.
            m_strCompanyName = p_strCompanyName;
            m_strProductNameWithVersion = p_strProductNameWithVersion;
            m_strSelectedResourceLang = p_strSelectedResourceLanguage;
            m_objSelectedFont = p_SelectedFont;
            m_objExceptionLogger = p_objExceptionLogger;
            m_strNoPreviewAvailablePath = p_strNoPreviewAvailablePath;
            m_strAppDestinationPath = p_strAppDestinationPath;
            m_strAppPreviewPath = p_strAppFilePreviewPath;
            m_strSearchFilterXMLFilePath = p_strSearchFilterXMLFilePath;
            m_strAttachmentIconXMLFilePath = p_strAttachmentIconXMLFilePath;
            m_strDSOFramerDLLPath = p_strDSOFramerDLLPath;
            // Only the dictionary reference is stored, so entries the caller adds or removes
            // afterwards are seen through this field as well.
            m_ReaderId_FilePath = p_ReaderId_FilePath;
            m_objMailsTabVisibilityDetails = p_objMailsTabVisibilityDetails;
            m_objAttachmentTabVisibilityDetails = p_objAttachmentTabVisibilityDetails;
        }
    }
}
