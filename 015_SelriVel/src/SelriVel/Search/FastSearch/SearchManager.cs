using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Diagnostics;
using Outlook = Microsoft.Office.Interop.Outlook;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using Logger;
using SelriVel.Search.FastSearch;

namespace SelriVel.Search.FastSearch
{
    /// <summary>
    /// Picks a search strategy from the installed Outlook major version and forwards search, stop,
    /// item lookup and folder picking to it. Every public method catches and logs its own
    /// exceptions, so callers never see a failure.
    /// </summary>
    public class SearchManager
    {
        #region DECLARATION

        private Outlook.Application m_objOutlookApplication;
        private Outlook.NameSpace m_objOutlookNameSpace;
        private Logger.ExceptionLogger m_objLoggerObject;
        private OutlookVersion m_objInstalledOutlookVersion;
        private SearchStrategy m_objSearchStrategy;
        Dictionary<string, string> m_ReaderId_FilePath = null;
        #endregion

        #region PROPERTIES

        public Outlook.Application OUTLOOK_APPLICATION
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return m_objOutlookApplication; }
        }

        public Outlook.NameSpace OUTLOOK_CURRENT_NAMESPACE
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return m_objOutlookNameSpace; }
        }

        public Logger.ExceptionLogger OUTLOOK_EXCEPTION_LOGGER
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return m_objLoggerObject; }
        }

        public SearchStrategy SEARCH_STRATEGY
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return m_objSearchStrategy; }
        }

        #endregion

        #region CONSTRUCTOR AND PUBLIC METHODS

        [MethodImpl(MethodImplOptions.NoInlining)]
        public SearchManager()
        {
            m_objOutlookApplication = null;
            m_objOutlookNameSpace = null;
            m_objLoggerObject = null;
            m_objInstalledOutlookVersion = OutlookVersion.NONE;
            m_objSearchStrategy = null;
            m_ReaderId_FilePath = null;
            // The logger is created first so later failures can be logged. If GetInstance itself
            // throws, the catch below dereferences a null logger and the exception escapes the
            // constructor.
            try
            {
                m_objLoggerObject = Common.CreateLogger.GetInstance();
                // Must run before strategy selection, because it sets the version field the
                // strategy switch reads.
                CreateOutlookApplicationObject();
                InstantiateAppropriateOutlookStrategy();
            }
            catch (Exception ex)
            {
                m_objLoggerObject.LogError("SearchManager", "SearchManager()", ex.Message + "-STACK TRACE-" + ex.StackTrace);
            }
        }

        #endregion

        #region INTERNAL SEARCH METHODS
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected bool CreateOutlookApplicationObject()
        {
            bool result = false;
            try
            {
                // If Outlook cannot be started, the application and namespace stay null and the
                // version stays NONE, so no strategy is created.
                m_objOutlookApplication = new Outlook.Application();
                m_objOutlookNameSpace = m_objOutlookApplication.GetNamespace("MAPI");
                m_objInstalledOutlookVersion = GetInstalledOutlookVersion(m_objOutlookApplication);
                result = true;
            }
            catch (Exception ex)
            {
                m_objLoggerObject.LogError("SearchManager", "CreateOutlookApplicationObject()",
                    ex.Message + "-STACK TRACE-" + ex.StackTrace);
            }
            return result;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected OutlookVersion GetInstalledOutlookVersion(Outlook.Application objApp)
        {
            int iOutlookVersion;

            try
            {
                // Takes the major number before the first dot, so "15.0.4569.1506" gives 15. A
                // version string without a dot makes IndexOf return -1, Substring throws, and the
                // method returns NONE.
                iOutlookVersion = Convert.ToInt32(objApp.Version.ToString().Substring(0, objApp.Version.ToString().IndexOf('.')));
               
                // Reset so an unmapped major number yields NONE instead of a value from an earlier
                // call.
                m_objInstalledOutlookVersion = OutlookVersion.NONE;

                switch (iOutlookVersion)
                {
                    case 7:
                        m_objInstalledOutlookVersion = OutlookVersion.Outlook95;
                        break;
                    case 8:
                        m_objInstalledOutlookVersion = OutlookVersion.Outlook97;
                        break;
                    case 9:
                        m_objInstalledOutlookVersion = OutlookVersion.Outlook2000;
                        break;
                    case 10:
                        m_objInstalledOutlookVersion = OutlookVersion.Outlook2002;
                        break;
                    case 11:
                        m_objInstalledOutlookVersion = OutlookVersion.Outlook2003;
                        break;
                    case 12:
                        m_objInstalledOutlookVersion = OutlookVersion.Outlook2007;
                        break;
                    // There is no case for 13, so that major number maps to NONE.
                    case 14:
                        m_objInstalledOutlookVersion = OutlookVersion.Outlook2010;
                        break;
                    case 15:
                        m_objInstalledOutlookVersion = OutlookVersion.Outlook2013;
                        break;
                    // Any other major number, including 16 and above, stays NONE and leaves no
                    // strategy.
                    default: break;
                }
            }
            catch (Exception ex)
            {
                m_objLoggerObject.LogError("SearchManager", "GetInstalledOutlookVersion()", ex.Message + "-STACK TRACE-" + ex.StackTrace);
            }
            return m_objInstalledOutlookVersion;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected SearchStrategy InstantiateAppropriateOutlookStrategy()
        {
            try
            {
                // Versions before 2003 and NONE create no strategy, so m_objSearchStrategy stays
                // null. Start, stop and item lookup then hit a null reference, which is only
                // logged, and lookups return null.
                switch (m_objInstalledOutlookVersion)
                {
                    case OutlookVersion.Outlook95:
                        break;
                    case OutlookVersion.Outlook97:
                        break;
                    case OutlookVersion.Outlook2000:
                        break;
                    case OutlookVersion.Outlook2002:
                        break;
                    case OutlookVersion.Outlook2003:
                        m_objSearchStrategy = new Outlook2003SearchStrategy();
                        m_objSearchStrategy.RegisterSerachEvents(m_objOutlookApplication);
                        break;
                    case OutlookVersion.Outlook2007:
                        m_objSearchStrategy = new Outlook2007SearchStrategy();
                        m_objSearchStrategy.RegisterSerachEvents(m_objOutlookApplication);
                        break;
                    // 2010 and 2013 reuse the 2007 strategy.
                    case OutlookVersion.Outlook2010:
                        m_objSearchStrategy = new Outlook2007SearchStrategy ();
                        m_objSearchStrategy.RegisterSerachEvents(m_objOutlookApplication);
                        break;
                    case OutlookVersion.Outlook2013:
                        m_objSearchStrategy = new Outlook2007SearchStrategy();
                        m_objSearchStrategy.RegisterSerachEvents(m_objOutlookApplication);
                        break;
                    default:
                        break;
                }

            }
            catch (Exception ex)
            {
                m_objLoggerObject.LogError("SearchManager", "InstantiateAppropriateOutlookStrategy()", ex.Message + "-STACK TRACE-" + ex.StackTrace);
            }
            return m_objSearchStrategy;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void StartSearch(QueryBuilderClass p_objQuerryBuilder,
            Dictionary<string, string> p_ReaderId_FilePath)
        {
            try
            {
                // The map is stored before the strategy is called, so it is kept even if the
                // search throws.
                m_ReaderId_FilePath = p_ReaderId_FilePath;
                m_objSearchStrategy.StartFastSearch(m_objOutlookApplication,
                                                    m_objOutlookNameSpace,
                                                    p_objQuerryBuilder, m_ReaderId_FilePath);
            }
            catch (Exception ex)
            {
                m_objLoggerObject.LogError("SearchManager", "StartSearch()", ex.Message + "-STACK TRACE-" + ex.StackTrace);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void StopSearch()
        {
            try
            {
                m_objSearchStrategy.StopSearch();
            }
            catch (Exception ex)
            {
                m_objLoggerObject.LogError("SearchManager", "StopSearch()", ex.Message + "-STACK TRACE-" + ex.StackTrace);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public Outlook.MAPIFolder PickFolderFromAddedFilesInStore()
        {
            Outlook.MAPIFolder l_objPickedFolder = null;
            try
            {
                if (m_objOutlookNameSpace != null)
                    l_objPickedFolder = m_objOutlookNameSpace.Session.PickFolder() as Outlook.Folder;

            }
            catch (Exception ex)
            {
                m_objLoggerObject.LogError("SearchManager",
                    "PickFolderFromAddedFilesInStore",
                    ex.Message + "-STACK TRACE-" + ex.StackTrace);
            }
            return l_objPickedFolder;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal void AddFileToStore(string p_strFilePath)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal void ReleaseObjects()
        {
            try
            {
                // Quit runs before the namespace is released. The application COM object itself is
                // not released here, and calling this a second time calls Quit again.
                if (null != m_objOutlookApplication)
                    m_objOutlookApplication.Quit();
                if (m_objOutlookNameSpace != null)
                    Marshal.ReleaseComObject(m_objOutlookNameSpace);
            }
            catch (Exception ex)
            {
                m_objLoggerObject.LogError("SearchManager", "ReleaseObjects()", ex.Message + "-STACK TRACE-" + ex.StackTrace);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal Object GetItemFromRemoteId(Object p_objectID)
        {
            Object l_objItem = null;
            try
            {
                l_objItem = m_objSearchStrategy.GetItemFromUniqueID(p_objectID);
            }
            catch (Exception ex)
            {
                m_objLoggerObject.LogError("SearchManager", "GetItemFromRemoteId()", ex.Message + "-STACK TRACE-" + ex.StackTrace);
            }

            return l_objItem;
        }

        #endregion
    } //Class SearchManager
} //Namespace Search.FastSearch
