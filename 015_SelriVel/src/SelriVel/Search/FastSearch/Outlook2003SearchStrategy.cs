using TORTEZA.SysMessagingItems;
using Outlook = Microsoft.Office.Interop.Outlook;
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Text;
using PrinoVex.ISearch;

namespace SelriVel.Search.FastSearch
{
    /// <summary>
    /// Search strategy that asks the user to pick a folder and raises OnFinish with this object as
    /// the argument.
    /// </summary>
    class Outlook2003SearchStrategy : SearchStrategy
    {
        /// <summary>
        /// Hides the base logger with a static field, so all instances share one logger.
        /// </summary>
        private static Logger.ExceptionLogger m_objLoggerObject = null;

        private string advancedSearchTag = "";

        private volatile bool m_objSearchStoopped = false;

        private Outlook.Application m_objOutlookApp = null;

        public Outlook2003SearchStrategy()
        {
            m_objLoggerObject = Common.CreateLogger.GetInstance();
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

        public override void StartFastSearch(Microsoft.Office.Interop.Outlook.Application p_objOutlookApp, Microsoft.Office.Interop.Outlook.NameSpace p_objOutlookNamespace, QueryBuilderClass p_objQueryBuilder, Dictionary<string, string> m_ReaderId_FilePath)
        {
            string searchFolderPath = "";

            try
            {
                // PickFolder shows a folder picker; if it is cancelled, the null folder makes the
                // path step throw, and the exception is logged.
                Outlook.MAPIFolder rootFolder = p_objOutlookNamespace.Session.PickFolder() as Outlook.Folder;

                m_objOutlookApp = p_objOutlookApp;

                searchFolderPath = "'" + rootFolder.FolderPath + "'";

                OnFinish(this);
            }
            catch(Exception ex)
            {
                m_objLoggerObject.LogError("Outlook2003SearchStrategy", " StartFastSearch()", ex.Message + "-STACK TRACE-" + ex.StackTrace);
            }
        }

        private void f_objOutlookApplication_AdvancedSearchStopped(Outlook.Search SearchObject)
        {

        }

        private void f_objOutlookApplication_AdvancedSearchComplete(Outlook.Search SearchObject)
        {
            Outlook.Search foundSearch = null;
            Outlook.Results resultSet = null;
            Outlook.MailItem mailItem = null;
            StringBuilder foundItems = null;

            try
            {
                foundSearch = SearchObject;
                // Only searches whose tag equals advancedSearchTag are handled; every other search
                // is skipped.
                if (foundSearch.Tag == this.advancedSearchTag)
                {
                    resultSet = foundSearch.Results;

                    if (resultSet.Count > 0)
                    {
                        string[] version = this.m_objOutlookApp.Version.Split('.');

                        // When the major version is below 10, the search is saved under the tag
                        // and no results are read.
                        if (Convert.ToInt32(version[0]) < 10)
                        {
                            object l_objInvokeResponse = foundSearch.GetType().InvokeMember("Save", BindingFlags.InvokeMethod | BindingFlags.Public | BindingFlags.Instance, null, foundSearch, new Object[] { this.advancedSearchTag });
                        }
                        else
                        {
                            foundItems = new System.Text.StringBuilder();

                            foundItems.AppendLine("Number of items found: " + resultSet.Count.ToString());

                            for (int iCount = 1; iCount <= resultSet.Count; iCount++)
                            {
                                if (m_objSearchStoopped)
                                {
                                    break;
                                }

                                // Results is 1-based; items that are not mail items cast to null
                                // and are skipped.
                                mailItem = resultSet[iCount] as Outlook.MailItem;
                                if (mailItem != null)
                                {
                                    foundItems.Append("#" + iCount.ToString());
                                    foundItems.Append(" Subject: " + mailItem.Subject);
                                    foundItems.Append(" \t To: " + mailItem.To);
                                    foundItems.AppendLine(" \t Importance: " + mailItem.Importance.ToString());

                                    Mail l_objMail = new Mail();
                                    l_objMail.CC = mailItem.CC;
                                    l_objMail.BCC = mailItem.BCC;
                                    l_objMail.Subject = mailItem.Subject;
                                    l_objMail.To = mailItem.To;
                                    l_objMail.Body = mailItem.Body;
                                    l_objMail.SenderEmailAddress = mailItem.SenderEmailAddress;
                                    l_objMail.AttachmentCount = mailItem.Attachments.Count;

                                    // Releases the item on each pass; the same variable is
                                    // released again in finally only if the loop stops before this
                                    // line.
                                    Marshal.ReleaseComObject(mailItem);
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception)
            {
            }
            finally
            {
                if (mailItem != null)
                    Marshal.ReleaseComObject(mailItem);

                if (resultSet != null)
                    Marshal.ReleaseComObject(resultSet);
            }
        }
    }
}
