using System;
using System.Collections;
using System.Text;
using System.Runtime.InteropServices;
using Outlook = Microsoft.Office.Interop.Outlook;
using System.Collections.Generic;
using TORTEZA.SysMessagingItems;
using System.Reflection;
using SysFramework.Tools;

namespace SelriVel.Search.FastSearch
{
    /// <summary>
    /// Search strategy that queries every open store whose file path is in the reader map,
    /// reporting each match through OnFinish and then a final call with SEARCH_COMPLETED set.
    /// </summary>
    class Outlook2007SearchStrategy : SearchStrategy
    {
        public Outlook2007SearchStrategy()
        {
            SearchStrategy.m_objLoggerObject = Common.CreateLogger.GetInstance();
            m_objOutlookToSysMessagingItemConverter = new OutlookToSysMessagingItemConverter();
            
        }

        /// <summary>
        /// Attaches the AdvancedSearch completion and stop handlers to the Outlook application.
        /// </summary>
        public override void RegisterSerachEvents(Object f_objOutlookApplicationObj)
        {
            Outlook.Application l_objOutlookApplication = (Outlook.Application)f_objOutlookApplicationObj;
            l_objOutlookApplication.AdvancedSearchComplete += f_objOutlookApplication_AdvancedSearchComplete;
            l_objOutlookApplication.AdvancedSearchStopped += f_objOutlookApplication_AdvancedSearchStopped;
        }

        /// <summary>
        /// Returns the message or attachment object for the given item id.
        /// </summary>
        /// <param name="p_objectID">MailID or AttachmentID of the item.</param>
        /// <returns>object</returns>
        public override object GetItemFromUniqueID(object p_objectID)
        {
            // Stays null when the id is neither a MailID nor an AttachmentID, or when the lookup
            // throws, so callers must handle a null return.
            object m_objCastedObject = null;
            MailID m_objMailID;
            AttachmentID m_objAttachmentID;
            GenericMessageItem m_objGenericSysMessagingItemMessage;

            try
            {
                // Exact type comparison, so a subclass of MailID or AttachmentID matches neither
                // branch.
                if(p_objectID.GetType() == typeof(MailID))
                {
                    m_objMailID = (MailID)p_objectID;

                    if (m_objOutlookToSysMessagingItemConverter != null)
                        m_objCastedObject = m_objOutlookToSysMessagingItemConverter.
                                                GetSysMessagingGenericItemFromOutlookItem(
                                                          m_objOutlookNamespace.GetItemFromID(m_objMailID.m_strMailID, m_objMailID.m_objFolderID.m_objMailboxId.m_strMailboxID)
                                                        , m_objMailID.m_objFolderID);
                }

                if(p_objectID.GetType() == typeof(AttachmentID))
                {
                    m_objAttachmentID = (AttachmentID)p_objectID;

                    if (m_objOutlookToSysMessagingItemConverter != null)
                    {                   
                        m_objGenericSysMessagingItemMessage = 
                            m_objOutlookToSysMessagingItemConverter.GetSysMessagingGenericItemFromOutlookItem(
                                      m_objOutlookNamespace.GetItemFromID(((MailID)m_objAttachmentID.m_objItemID).m_strMailID, m_objAttachmentID.m_objItemID.m_objFolderID.m_objMailboxId.m_strMailboxID)
                                    , m_objAttachmentID.m_objItemID.m_objFolderID);
    
                        // The attachment id is treated as a 1-based position, so "1" selects
                        // Attachments[0]; a non-numeric id throws and is logged, giving null.
                        m_objCastedObject = m_objGenericSysMessagingItemMessage.Attachments[(Convert.ToInt32(m_objAttachmentID.m_strAttachmentID)) - 1];
                    }
                }
            }
            catch(Exception ex)
            {
                m_objLoggerObject.LogError("Outlook2007SearchStrategy", "GetItemFromUniqueID()", ex.Message + "-STACK TRACE-" + ex.StackTrace);
            }

            return m_objCastedObject;
        }

        /// <summary>
        /// Runs the search for one store; the argument must be a SearchInputInformationParams,
        /// since the cast throws otherwise and goes to the outer handler.
        /// </summary>
        public void StartSearch(object p_objThreadStart)
        {
            string m_strSearchFolderPath = "";
            Outlook.Search m_objSearch = null;
            ExplorationFinishEventArgs m_objFinishArgs = null;
            GenericMessageItem l_objSysMessagingGenericItem = null;
            string l_strQuery = null;
            string l_strCriteria = null;
            FolderID l_objFolderId = null;
            SearchInputInformationParams l_objInfpObj = null;
            object l_objMessageReference =  null;
            Outlook.Table l_objMessageTable = null;
            string l_strStoreID;

            try
            {
                l_objInfpObj                            = (SearchInputInformationParams)p_objThreadStart;
                m_objFinishArgs                         = new ExplorationFinishEventArgs();
                m_objCurrentSearchStoreID               = null;
                this.m_objOutlookApplication            = l_objInfpObj.m_objOutlookApp;
                this.m_objOutlookNamespace              = l_objInfpObj.m_objOutlookNamespace;
                // The folder path is wrapped in single quotes because AdvancedSearch takes its
                // scope as a quoted folder path.
                m_strSearchFolderPath                   = "'" + l_objInfpObj.m_objMapiSearchFolder.FullFolderPath + "'";
                m_objCurrentSearchStoreID               = l_objInfpObj.m_strPSTStoreUniqueId;

                // Only the default store's instant search setting is checked, and it gates the
                // search of every store passed in.
                if(this.m_objOutlookNamespace.Session.DefaultStore.IsInstantSearchEnabled)
                {
                    // The builder can yield a table filter, an AdvancedSearch query, or both; each
                    // non-empty one runs on its own below.
                    ProcessQueryBuilderToFindSearchQuery(l_objInfpObj.m_objQueryBuilder, out l_strQuery,out l_strCriteria);

                    if (!String.IsNullOrEmpty(l_strCriteria))
                    {
                        try
                        {
                            // Stores with no reader id are skipped entirely. Completion is
                            // raised by StartFastSearch once every store has been searched.
                            if (m_objDictionaryStoreId_ReaderID.ContainsKey(l_objInfpObj.m_objMapiSearchFolder.StoreID))
                            {
                                l_strStoreID = null;
                                m_objDictionaryStoreId_ReaderID.TryGetValue(l_objInfpObj.m_objMapiSearchFolder.StoreID, out l_strStoreID);
                                // Only the direct subfolders of the root are read; deeper folders
                                // are not walked by this loop.
                                foreach (Outlook.MAPIFolder l_objFolder in l_objInfpObj.m_objMapiSearchFolder.Folders)
                                {
                                    l_objFolderId = null;
                                    l_objMessageTable = null;

                                    l_objFolderId = new FolderID(l_strStoreID, l_objFolder.StoreID.ToString(), l_objFolder.EntryID.ToString());

                                    try
                                    {
                                        // A folder that rejects the filter leaves the table null,
                                        // so the while loop is skipped and the next folder is
                                        // tried.
                                        l_objMessageTable = l_objFolder.GetTable(l_strCriteria, Outlook.OlTableContents.olUserItems);
                                    }
                                    catch(System.Runtime.InteropServices.COMException l_objComException)
                                    {
                                    }

                                    while (l_objMessageTable != null && !l_objMessageTable.EndOfTable)
                                    {
                                        try
                                        {
                                            Outlook.Row l_objMessageTableRow = l_objMessageTable.GetNextRow();

                                            l_objMessageReference = null;

                                            try
                                            {
                                                // Column 1 of the row is passed as the item's entry
                                                // id; an item that is not a MailItem fails the cast
                                                // and is skipped.
                                                l_objMessageReference = (Outlook.MailItem)this.m_objOutlookNamespace.GetItemFromID(l_objMessageTableRow[1].ToString(), l_objInfpObj.m_objMapiSearchFolder.StoreID);
                                            }
                                            catch(Exception ex)
                                            {

                                            }

                                            if (l_objMessageReference != null)
                                            {               
                                                l_objSysMessagingGenericItem = m_objOutlookToSysMessagingItemConverter.GetSysMessagingGenericItemFromOutlookItem(l_objMessageReference, l_objFolderId);

                                                // When the filter contains "sql", messages with no
                                                // attachments are dropped; every other match is
                                                // reported.
                                                if (l_objSysMessagingGenericItem.Attachments.Count <= 0 && l_strCriteria.ToLower().Contains("sql"))
                                                {}
                                                else
                                                {
                                                    // The same event args object is reused for every
                                                    // item, so handlers must read it before the next
                                                    // OnFinish call.
                                                    m_objFinishArgs.GENERIC_SYS_MESSEGING_ITEM = l_objSysMessagingGenericItem;
                                                    OnFinish(m_objFinishArgs);
                                                }
                                                
                                                // Releases the item at once so many rows do not keep
                                                // their COM objects alive.
                                                Marshal.ReleaseComObject(l_objMessageReference);
                                            }
                                        }
                                        catch(System.Runtime.InteropServices.COMException l_objCOMException)
                                        {
                                            m_objLoggerObject.LogError("Outlook2007SearchStrategy", " StartFastSearch()", l_objCOMException.Message + "-STACK TRACE-" + l_objCOMException.StackTrace);
                                        }
                                    }
                                }
                            }
                        }
                        catch(Exception ex)
                        {
                            m_objLoggerObject.LogError("Outlook2007SearchStrategy", " StartFastSearch()", ex.Message + "-STACK TRACE-" + ex.StackTrace);
                        }
                    }

                    if (!String.IsNullOrEmpty(l_strQuery))
                    {
                        // The new GUID is passed as the search tag; the completion handler uses it
                        // to find the store through the search dictionary.
                        m_objSearch = this.m_objOutlookApplication.AdvancedSearch(m_strSearchFolderPath, l_strQuery, true, l_objInfpObj.m_objSearchObjectUniqueID);
                        // Kept in the pending list so the completion handler can tell when every
                        // search has finished.
                        m_objArrayListSearchOjects.Add(m_objSearch);
                    }
                }
                else
                {
                    m_objLoggerObject.LogError("Outlook2007SearchStrategy", " StartFastSearch()", "Instant search is disabled on the default store");
                }
            }
            catch (Exception ex)
            {
                SysUtil.ShowAlert(Common.m_objFastSearchInputParams.m_strCompanyName, Common.m_objFastSearchInputParams.m_strProductNameWithVersion, Common.m_objResorceReader.GetString("MES_WRONG_SEARCH_FILTERS", Common.m_objFastSearchInputParams.m_strSelectedResourceLang), Choice.YESNOCANCEL, IconType.Information);
                // Any failure still raises completion, so the caller is not left waiting.
                m_objFinishArgs.SEARCH_COMPLETED            = true;
                m_objFinishArgs.GENERIC_SYS_MESSEGING_ITEM  = null;
                OnFinish(m_objFinishArgs);
                m_objLoggerObject.LogError("Outlook2007SearchStrategy", " StartFastSearch()", ex.Message + "-STACK TRACE-" + ex.StackTrace);
            }
        }

        /// <summary>
        /// Clears all state from any earlier run, then searches each store whose file path appears
        /// in the reader map, one store at a time.
        /// </summary>
        public override void StartFastSearch(Microsoft.Office.Interop.Outlook.Application p_objOutlookApp, Microsoft.Office.Interop.Outlook.NameSpace p_objOutlookNamespace, QueryBuilderClass p_objQueryBuilder, Dictionary<string, string> m_ReaderId_FilePath)
        {
            SearchInputInformationParams m_objInfpObj = null;

            try
            {
                m_objDictionarySearchID_StoreId.Clear();
                m_objDictionaryStoreId_ReaderID.Clear();
                m_objArrayListSearchOjects.Clear();
                m_objSearchStoopped = false;

                foreach (Outlook.Store l_objStore in p_objOutlookNamespace.Stores)            
                {
                    m_objInfpObj                        = new SearchInputInformationParams();
                    m_objInfpObj.m_objOutlookApp        = p_objOutlookApp;
                    m_objInfpObj.m_objOutlookNamespace  = p_objOutlookNamespace;
                    m_objInfpObj.m_objQueryBuilder      = p_objQueryBuilder; 
                    // A fresh GUID per store keeps search tags distinct, so the ContainsKey check
                    // below always passes for a new entry.
                    m_objInfpObj.m_objSearchObjectUniqueID = Guid.NewGuid().ToString();
                    m_objInfpObj.m_objMapiSearchFolder = l_objStore.GetRootFolder();
                    m_objInfpObj.m_strPSTStoreUniqueId  = l_objStore.StoreID.ToString();

                    if (!m_objDictionarySearchID_StoreId.ContainsKey(m_objInfpObj.m_objSearchObjectUniqueID) && m_ReaderId_FilePath.ContainsValue(l_objStore.FilePath))
                    {
                        m_objDictionarySearchID_StoreId.Add(m_objInfpObj.m_objSearchObjectUniqueID, m_objInfpObj.m_strPSTStoreUniqueId);
                        string m_strReaderID = null;
                        // Finds the reader id by value, so if two readers share a path only one of
                        // them is used.
                        Common.TryGetKey<string, string>(m_ReaderId_FilePath, l_objStore.FilePath, out m_strReaderID);
                        m_objDictionaryStoreId_ReaderID.Add(m_objInfpObj.m_strPSTStoreUniqueId, m_strReaderID);
                        this.StartSearch(m_objInfpObj);
                    }
                }

                // The table passes have all run; a pending AdvancedSearch raises completion from
                // its own handler when the last one finishes.
                if (CheckSearchStatus())
                {
                    ExplorationFinishEventArgs l_objFinishArgs = new ExplorationFinishEventArgs();
                    l_objFinishArgs.SEARCH_COMPLETED = true;
                    OnFinish(l_objFinishArgs);
                }
            }
            catch (Exception ex)
            {
                m_objLoggerObject.LogError("Outlook2007SearchStrategy", "StartFastSearch", ex.Message + "-STACK TRACE-" + ex.StackTrace);
            }
        }

        private void f_objOutlookApplication_AdvancedSearchStopped(Outlook.Search SearchObject)
        {
            try
            {
                // Read by the completion loop to stop handing out results part way through.
                m_objSearchStoopped = true;
            }
            catch(Exception ex)
            {
                m_objLoggerObject.LogError("Outlook2007SearchStrategy", "f_objOutlookApplication_AdvancedSearchStopped()", ex.Message + "-STACK TRACE-" + ex.StackTrace);
                return;
            }
        }

        /// <summary>
        /// Reports the results of one finished AdvancedSearch and raises completion once no
        /// searches remain pending.
        /// </summary>
        private void f_objOutlookApplication_AdvancedSearchComplete(Outlook.Search SearchObject)
        {
            Outlook.Search l_objSearch = null;
            Outlook.Results l_objResults = null;
            object l_objResult = null;
            ExplorationFinishEventArgs l_objFinishArgs = null;
            string l_strSearchID = null;
            string l_strStoreID = null;

            try
            {  
                // The lock lets one completion run at a time, so the shared pending list and
                // dictionaries are not changed by two handlers at once.
                lock (m_objLock)
                {
                    l_objFinishArgs =  new ExplorationFinishEventArgs();

                    l_objSearch = SearchObject;

                    // Searches whose tag was not recorded by this run are ignored.
                    if (m_objDictionarySearchID_StoreId.ContainsKey(l_objSearch.Tag))
                    {
                        if (!String.IsNullOrEmpty(l_objSearch.Tag))
                            m_objDictionarySearchID_StoreId.TryGetValue(l_objSearch.Tag, out l_strSearchID);

                        if (!String.IsNullOrEmpty(l_strSearchID))
                            m_objDictionaryStoreId_ReaderID.TryGetValue(l_strSearchID, out l_strStoreID);


                        l_objResults = l_objSearch.Results;

                        // Removes every entry with the same tag, since the matching is by Tag and
                        // not by reference.
                        RemoveSearchObjectFromArrayList(ref m_objArrayListSearchOjects, l_objSearch);

                        if (m_objArrayListSearchOjects.Contains(SearchObject))
                        {
                            m_objArrayListSearchOjects.Remove(SearchObject);
                        }

                        if (l_objResults.Count > 0)
                        {
                            string[] l_strVersion = m_objOutlookApplication.Version.Split('.');

                            // When the major version is below 10, the search is saved under its
                            // tag rather than read, and the return value is put back into the
                            // pending list.
                            if (Convert.ToInt32(l_strVersion[0]) < 10)
                            {
                                object l_objInvokeResponse = l_objSearch.GetType().InvokeMember("Save", BindingFlags.InvokeMethod | BindingFlags.Public | BindingFlags.Instance, null, l_objSearch, new Object[] { l_objSearch.Tag });
                                m_objArrayListSearchOjects.Add(l_objInvokeResponse);
                            }
                            else
                            {
                                // Results is 1-based, so the loop runs from 1 to Count inclusive.
                                for (int iCount = 1; iCount <= l_objResults.Count; iCount++)
                                {
                                    if (m_objSearchStoopped)
                                    {
                                        break;
                                    }

                                    l_objResult = l_objResults[iCount];
                                    if (l_objResult != null)
                                    {
                                        if (l_objResult is Outlook.MailItem)
                                        {
                                            FolderID l_objFolderIDUsed = m_objOutlookToSysMessagingItemConverter.GetFolderIDFromOutlookItem(l_objResult, l_strStoreID);
                                            l_objFinishArgs.GENERIC_SYS_MESSEGING_ITEM = m_objOutlookToSysMessagingItemConverter.GetSysMessagingGenericItemFromOutlookItem(l_objResult, l_objFolderIDUsed);
                                            OnFinish(l_objFinishArgs);
                                        }
                                    }
                                }

                                // Completion is raised only when this was the last pending search;
                                // otherwise a later handler raises it.
                                if (CheckSearchStatus())
                                {
                                    l_objFinishArgs.SEARCH_COMPLETED             = true;
                                    l_objFinishArgs.GENERIC_SYS_MESSEGING_ITEM   = null;
                                    OnFinish(l_objFinishArgs);
                                }
                            }
                        }
                        else
                        {
                            if (CheckSearchStatus())
                            {
                                l_objFinishArgs.SEARCH_COMPLETED            = true;
                                l_objFinishArgs.GENERIC_SYS_MESSEGING_ITEM  = null;
                                OnFinish(l_objFinishArgs);
                            }
                        }
                    }                    
                }
            }
            catch(Exception ex)
            {
                m_objLoggerObject.LogError("Outlook2007SearchStrategy", "f_objOutlookApplication_AdvancedSearchStopped()", ex.Message + "-STACK TRACE-" + ex.StackTrace);
            }
            finally
            {
                if (l_objResult != null)
                    Marshal.ReleaseComObject(l_objResult);

                if (l_objResults != null)
                    Marshal.ReleaseComObject(l_objResults);
            }
        }

        private void RemoveSearchObjectFromArrayList(ref ArrayList p_objSearchList, Outlook.Search p_SearchObjectForCheck)
        {
            ArrayList l_objArrayListSearchOjectsCopy = null;

            try
            {
                // The loop walks a copy because removing from an ArrayList while enumerating it
                // throws.
                l_objArrayListSearchOjectsCopy = (ArrayList)p_objSearchList.Clone();

                foreach (Outlook.Search l_objSearch in l_objArrayListSearchOjectsCopy)
                {
                    if (l_objSearch.Tag.Equals(p_SearchObjectForCheck.Tag))
                    {
                        p_objSearchList.Remove(l_objSearch);
                    }
                }
            }
            catch (Exception ex)
            {
                m_objLoggerObject.LogError("Outlook2007SearchStrategy", "RemoveSearchObjectFromArrayList()", ex.Message + "-STACK TRACE-" + ex.StackTrace);
            }
        }

        /// <summary>
        /// Returns true when no searches are pending, and also returns true if reading the count
        /// fails.
        /// </summary>
        private bool CheckSearchStatus()
        {
            bool l_bRetVal = true;

            try
            {
                if (m_objArrayListSearchOjects.Count > 0)
                {
                    l_bRetVal = false;
                }
            }
            catch (Exception ex)
            {
                m_objLoggerObject.LogError("Outlook2007SearchStrategy", "CheckSearchStatus()", ex.Message + "-STACK TRACE-" + ex.StackTrace);
            }

            return l_bRetVal;
        }
    }
}
