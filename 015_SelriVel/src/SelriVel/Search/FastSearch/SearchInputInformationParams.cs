using System;
using System.Collections;
using System.Collections.Generic;
using System.Text;
using TORTEZA.SysMessagingItems;
using PrinoVex.ISearch;
using Logger;
using Microsoft.Office.Interop.Outlook;

namespace SelriVel.Search.FastSearch
{
    /// <summary>
    /// This object will be used to get information on which pst file(s) and which folder/folders inside which pst under 
    /// need to be searched out.
    /// Based upon input information, necessary .ost(temp) file can be created and search folder can be setup. 
    /// </summary>
   public class SearchInputInformationParams
    {
        internal Microsoft.Office.Interop.Outlook.Application m_objOutlookApp;
        internal NameSpace m_objOutlookNamespace;
        internal QueryBuilderClass m_objQueryBuilder;
        internal MAPIFolder m_objMapiSearchFolder;
        internal string m_strPSTStoreUniqueId;
        internal string m_objSearchObjectUniqueID;
    }
   
    /// <summary>
    /// This class contains implementation for search.
    /// </summary>
    public abstract class SearchStrategy : PrinoVex.ISearch.ISearch
    {
        /// <summary>
        /// Set by StopSearch and read across threads, hence volatile. Nothing here resets it to
        /// false.
        /// </summary>
        internal volatile bool                            m_objSearchStoopped = false;
        internal Microsoft.Office.Interop.Outlook.Application m_objOutlookApplication;//Outlook apllication
        internal NameSpace                               m_objOutlookNamespace;//Outlook namespace
        internal volatile string                          m_objCurrentSearchStoreID = string.Empty ;
        // contain all Async search objects
        // and stop functionality over the search
        internal volatile ArrayList                      m_objArrayListSearchOjects= new ArrayList();
        // we are maitaining Dictionary between that search ID and store id
        internal Dictionary<string, string>                        m_objDictionarySearchID_StoreId = new Dictionary<string, string>();
        // We are maitaining Dictionary between that stroe id and readerid 
        internal Dictionary<string, string>                        m_objDictionaryStoreId_ReaderID= new Dictionary<string, string>();

        internal OutlookToSysMessagingItemConverter m_objOutlookToSysMessagingItemConverter = null;
        internal static ExceptionLogger      m_objLoggerObject = null;
        internal object m_objLock = new object();

        #region Constructor

        /// <summary>
        /// Constructor
        /// </summary>
        protected SearchStrategy()
        {

        }

        static SearchStrategy()
        {

        }
        #endregion//Constructor

        #region Search Implemetation

        /// <summary>
        /// Stops all running Outlook searches and informs the user that the search was stopped.
        /// </summary>
        public override void StopSearch()
        {
            // Stops every running search, empties the list and shows one alert. The stopped flag
            // is set before the empty check, so it is raised even when nothing is running.
            Microsoft.Office.Interop.Outlook.Search OutlooSearch=null;
            try
            {
                if (null != m_objArrayListSearchOjects)
                {
                    m_objSearchStoopped = true;
                    if (m_objArrayListSearchOjects.Count == 0)
                    {
                        // With no searches there is nothing to stop, so no alert is shown.
                        return;
                    }

                    for (int intLoopIndex = 0; intLoopIndex < m_objArrayListSearchOjects.Count; intLoopIndex++)
                    {
                        // If a cast or a Stop call throws, the rest of the loop, the Clear and the
                        // alert are all skipped. The exception is swallowed.
                        OutlooSearch = (Microsoft.Office.Interop.Outlook.Search)this.m_objArrayListSearchOjects[intLoopIndex];
                        OutlooSearch.Stop();

                    }
                    // The list is cleared before the alert, so a second call finds it empty and
                    // returns without showing a second alert.
                    m_objArrayListSearchOjects.Clear();
                    SysFramework.Tools.SysUtil.ShowAlert(
                        Common.m_objFastSearchInputParams.m_strCompanyName,
                        Common.m_objFastSearchInputParams.m_strProductNameWithVersion,
                        Common.m_objResorceReader.GetString("MES_SEARCH_STOPED",
                                                            Common.m_objFastSearchInputParams.m_strSelectedResourceLang),
                        SysFramework.Tools.Choice.YesNo,
                        SysFramework.Tools.IconType.Warning);

                }
            }
            catch (System.Exception)//ex
            {

            }
        }

        /// <summary>
        /// creates search system index containing all the various items like email,folder, task, appoinment, 
        /// </summary>
        public virtual void StartFastSearch()
        {

        }

        /// <summary>
        /// creates search system index containing all the various items liek email,folder, task, appoinment, 
        /// </summary>
        /// <param name="p_objOutlookApp">Outlook Applicatio instance</param>
        /// <param name="p_objOutlookNamespace">Outlook Name Space</param>
        /// <param name="p_objQueryBuilder">Getting Query From Search UI e,g subject=sysmail</param>
        public virtual void StartFastSearch(Microsoft.Office.Interop.Outlook.Application p_objOutlookApp,
               NameSpace p_objOutlookNamespace,
               QueryBuilderClass p_objQueryBuilder,Dictionary<string,string>m_ReaderId_FilePath)
        {

        }
        /// <summary>
        /// Registers the search events on the given Outlook application object.
        /// </summary>
        /// <param name="f_objOutlookApplicationObj">Outlook Application instance</param>
        public virtual void RegisterSerachEvents(Object f_objOutlookApplicationObj)
        {

        }
      
        /// <summary>
        /// This method generates DASL AND JET query according query builder 
        /// use specification
        /// </summary>
        /// <param name="p_objQueryBuilder"></param>
        /// <param name="f_strSearchDASLQuery"></param>
        /// <param name="f_strSearchJETQueryy"></param>
        internal void ProcessQueryBuilderToFindSearchQuery(QueryBuilderClass p_objQueryBuilder,
                                                           out string f_strSearchDASLQuery,
                                                           out string f_strSearchJETQueryy)
        {

            PrinoVex.ISearch.ISearch.Filter                        l_objfilter;
            Dictionary<FilterType, ArrayList>                   l_objDictionaryMailFilters;
            ArrayList                                           l_objArryListNoneTypeFilter = null;

            /// to store left over query DASL string 
            string l_strAndDaslQuery = null;


            /// to store left over query JET string 
            string l_strAndJetQuery = null;

           
            // Both outputs start as empty strings, so a caller gets a string even when building
            // fails partway.
            f_strSearchDASLQuery = "";
            f_strSearchJETQueryy = "";

            try
            {

                // With no UI filters both queries stay empty.
                if (null != p_objQueryBuilder.m_filtersFromUI)
                {
                    // If the MAIL entry or the None entry is missing, TryGetValue yields null. The
                    // next access then throws, the error is logged, and the queries are left as
                    // built so far.
                    p_objQueryBuilder.m_filtersFromUI.TryGetValue(MessagingItemType.MAIL,
                                                                  out l_objDictionaryMailFilters);

                    ///get none filter type filter which is used to add exact match search type 
                    l_objDictionaryMailFilters.TryGetValue(FilterType.None, out l_objArryListNoneTypeFilter);
                    for (int i = 0; i < l_objArryListNoneTypeFilter.Count; i++)
                    {
                        // Only FilterType.None filters are read; filters under any other type are
                        // ignored here.
                        l_objfilter = (PrinoVex.ISearch.ISearch.Filter)l_objArryListNoneTypeFilter[i];
                        /// if filter expression match condition ami
                        if (l_objfilter.Conjuntion.Equals(PrinoVex.ISearch.ISearch.Conjuntions.AND))
                        {
                            int l_intAndDaslLength = l_strAndDaslQuery == null ? 0 : l_strAndDaslQuery.Length;
                            int l_intAndJetLength = l_strAndJetQuery == null ? 0 : l_strAndJetQuery.Length;

                            /// Switch cases id for all filter option contains in outlook query builder
                            switch (l_objfilter.Operand1.ToLower())
                            {
                                case "subject":

                                    l_strAndDaslQuery += @"urn:schemas:mailheader:subject LIKE '%" + EscapeQueryValue(l_objfilter.Operand2) + "%'";

                                    break;

                                case "senderemailaddress":

                                    l_strAndDaslQuery += @"urn:schemas:httpmail:fromemail LIKE '%" + EscapeQueryValue(l_objfilter.Operand2) + "%'";
                                   
                                    
                                    break;

                                case "to":

                                    l_strAndDaslQuery += @"urn:schemas:httpmail:displayto LIKE '%" + EscapeQueryValue(l_objfilter.Operand2) + "%'";

                                    break;

                                case "cc":

                                    l_strAndDaslQuery += @"urn:schemas:httpmail:displaycc LIKE '%" + EscapeQueryValue(l_objfilter.Operand2) + "%'";

                                    break;

                                case "bcc":

                                    l_strAndDaslQuery += @"urn:schemas:httpmail:displaybcc LIKE '%" + EscapeQueryValue(l_objfilter.Operand2) + "%'";

                                    break;

                                case "body":

                                    // Body uses a phrase match rather than a LIKE substring match.
                                    l_strAndDaslQuery += @"urn:schemas:httpmail:textdescription ci_phrasematch '" + EscapeQueryValue(l_objfilter.Operand2) + "'";
                                    
                                    break;

                                        

                                case "attachment":

                                    // Attachment, date and modification filters go to the JET
                                    // string; header and body filters go to the DASL string.
                                    l_strAndJetQuery += @"@SQL=""http://schemas.microsoft.com/mapi/proptag/0x0EA5001E"" ci_startswith '" + EscapeQueryValue(l_objfilter.Operand2) + "'";
                                  
                                    break;

                                case "senton":

                                    // The date range is inclusive at both ends: Operand2 is the
                                    // lower bound and Operand3 the upper bound. Both are inserted
                                    // as quoted text without reformatting.
                                    l_strAndJetQuery += @"[SentOn] >= '" + EscapeQueryValue(l_objfilter.Operand2) + "' AND [SentOn] <= '" + EscapeQueryValue(l_objfilter.Operand3) + "'";
                                    break;

                                case "lastmodificationtime":

                                    l_strAndJetQuery += @"[LastModificationTime] >= '" + EscapeQueryValue(l_objfilter.Operand2) + "' AND [LastModificationTime] <= '" + EscapeQueryValue(l_objfilter.Operand3) + "'";
                                    break;

                                case "receiveddatetime":
                                    l_strAndJetQuery += @"[ReceivedTime] >= '" + EscapeQueryValue(l_objfilter.Operand2) + "' AND [ReceivedTime] <= '" + EscapeQueryValue(l_objfilter.Operand3) + "'";
                                    break;
                            }
                            // A clause added after an earlier AND clause of the same string is joined to it by AND.
                            if (l_intAndDaslLength > 0 && l_strAndDaslQuery.Length > l_intAndDaslLength) l_strAndDaslQuery = l_strAndDaslQuery.Insert(l_intAndDaslLength, " AND ");
                            if (l_intAndJetLength > 0 && l_strAndJetQuery.Length > l_intAndJetLength) l_strAndJetQuery = l_strAndJetQuery.Insert(l_intAndJetLength, " AND ");
                        }
                        else
                        {
                            int l_intDaslLength = f_strSearchDASLQuery.Length;
                            int l_intJetLength = f_strSearchJETQueryy.Length;
                            /// Switch cases id for all filter option contains in outlook query builder
                           switch (l_objfilter.Operand1.ToLower())
                           {
                               case "subject":

                                   // For example, subject "Bob's" OR cc "a" gives:
                                   // urn:schemas:mailheader:subject LIKE '%Bob''s%' OR
                                   // urn:schemas:httpmail:displaycc LIKE '%a%'.
                                   f_strSearchDASLQuery += @"urn:schemas:mailheader:subject LIKE '%" + EscapeQueryValue(l_objfilter.Operand2) + "%'";

                                   break;

                               case "senderemailaddress":

                                   f_strSearchDASLQuery += @"urn:schemas:httpmail:fromemail LIKE '%" + EscapeQueryValue(l_objfilter.Operand2) + "%'";
                                   break;


                               case "to":

                                   f_strSearchDASLQuery += @"urn:schemas:httpmail:displayto LIKE '%" + EscapeQueryValue(l_objfilter.Operand2) + "%'";
                                   break;

                               case "cc":

                                   f_strSearchDASLQuery += @"urn:schemas:httpmail:displaycc LIKE '%" + EscapeQueryValue(l_objfilter.Operand2) + "%'";
                                   break;

                               case "bcc":

                                   f_strSearchDASLQuery += @"urn:schemas:httpmail:displaybcc LIKE '%" + EscapeQueryValue(l_objfilter.Operand2) + "%'";
                                   break;

                               case "body":

                                   f_strSearchDASLQuery += @"urn:schemas:httpmail:textdescription ci_phrasematch '" + EscapeQueryValue(l_objfilter.Operand2) + "'";

                                   break;

                               case "attachment":

                                   f_strSearchJETQueryy += @"@SQL=""http://schemas.microsoft.com/mapi/proptag/0x0EA5001E"" ci_startswith '" + EscapeQueryValue(l_objfilter.Operand2) + "'";

                                   break;
                               case "senton":

                                   f_strSearchJETQueryy += @"[SentOn] >= '" + EscapeQueryValue(l_objfilter.Operand2) + "' AND [SentOn] <= '" + EscapeQueryValue(l_objfilter.Operand3) + "'";
                                   break;

                               case "lastmodificationtime":

                                   f_strSearchJETQueryy += @"[LastModificationTime] >= '" + EscapeQueryValue(l_objfilter.Operand2) + "' AND [LastModificationTime] <= '" + EscapeQueryValue(l_objfilter.Operand3) + "'";
                                   break;

                               case "receiveddatetime":
                                   f_strSearchJETQueryy += @"[ReceivedTime] >= '" + EscapeQueryValue(l_objfilter.Operand2) + "' AND [ReceivedTime] <= '" + EscapeQueryValue(l_objfilter.Operand3) + "'";
                                   break;

                           }
                            ///  if condition tink for taking the Conjunction like AND or 
                            /// OR between given option in Email Search Query combaining the option with space
                            /// e.g subject= Sysmail OR CC=address.
                            /// NONE joins nothing; the conjunction goes only into the string this filter was added to.
                            if(i < l_objArryListNoneTypeFilter.Count - 1 && l_objfilter.Conjuntion != PrinoVex.ISearch.ISearch.Conjuntions.NONE)
                            {                               
                                if (f_strSearchDASLQuery.Length > l_intDaslLength) f_strSearchDASLQuery +=" " + l_objfilter.Conjuntion + " ";
                                if (f_strSearchJETQueryy.Length > l_intJetLength) f_strSearchJETQueryy += " " + l_objfilter.Conjuntion + " ";
                            }
                        }
                    }                      
                }

                // Appending null to a string adds nothing, so unused buffers leave the result
                // unchanged. AND clauses after a clause are joined to it by AND, unless the string
                // already ends in a filter's own conjunction (followed by a space).
                if (f_strSearchDASLQuery.Length > 0 && !f_strSearchDASLQuery.EndsWith(" ") && !String.IsNullOrEmpty(l_strAndDaslQuery)) f_strSearchDASLQuery += " AND ";
                if (f_strSearchJETQueryy.Length > 0 && !f_strSearchJETQueryy.EndsWith(" ") && !String.IsNullOrEmpty(l_strAndJetQuery)) f_strSearchJETQueryy += " AND ";
                f_strSearchDASLQuery += l_strAndDaslQuery;
                f_strSearchJETQueryy += l_strAndJetQuery;
                
             
            }
            catch (System.Exception syncException)
            {
                // Only logged; the caller gets whatever partial queries were built before the
                // failure.
                m_objLoggerObject.LogError("SearchStrategy",
                                           "ProcessQueryBuilderToFindSearchQuery()",
                                            syncException.Message + "-STACK TRACE-" + syncException.StackTrace);
            }
        }

        /// <summary>
        /// Doubles single quotes so that a value can be placed inside a quoted query literal.
        /// </summary>
        private static string EscapeQueryValue(string p_strValue)
        {
            // Null passes through unchanged. For example, O'Neil becomes O''Neil, so the quote
            // cannot end the literal early.
            if (p_strValue == null)
                return p_strValue;
            return p_strValue.Replace("'", "''");
        }

        /// <summary>
        /// Get unique string example: for 1st item-dvaez1,2nd item- dvesz2.-using item.UniqueId
        /// </summary>
        /// <param name="p_objFolderId">object which contain folder ids for store and folders</param>
        /// <returns></returns>
        public virtual GenericMessageItem GetItemFromUniqueID(FolderID p_objFolderId)
        {
            return null;
        }
        #endregion//Search Implemetation


        #region Events Its Delegates And functions
        #region Events


        /// <summary>
        /// Declared exploration finish
        /// </summary>
        public event ExplorationFinishEventHandler Finish;

        /// <summary>
        /// Declared exploration progress
        /// </summary>
        public event ExplorationProgressEventHandler Progess;
        #endregion

        #region Events Implementation 
        /// <summary>
        /// check for event handler Finish for exploration finish
        /// invoke if not null
        /// </summary>
        protected void OnFinish(object sender)
        {
            if (Finish != null)
            {

                // sender must itself be an ExplorationFinishEventArgs, otherwise this cast throws.
                Finish(sender, (SelriVel.Search.FastSearch.ExplorationFinishEventArgs)sender);
            }
        }


        /// <summary>
        /// check for event handler Progess for mail found
        /// invoke if not null
        /// </summary>
        protected void OnProgress(object sender, string path)
        {
            if (Progess != null)
            {

                // Handlers receive new, empty event arguments; the path parameter is not placed
                // into them.
                Progess(sender, new SelriVel.Search.FastSearch.ExplorationProgressEventArgs());
            }
        }

        //maitaining old style 
        public delegate void ExplorationFinishEventHandler(object sender, ExplorationFinishEventArgs e);
        public delegate void ExplorationProgressEventHandler(object sender, ExplorationProgressEventArgs e);

        #endregion

        #endregion
    }

}
