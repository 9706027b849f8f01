using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using System.Drawing;
using System.Xml;
using SysFramework.Tools.SysDataGridView;
using System.Reflection;
using System.IO;
using TORTEZA.MailExaminerCommon;
using Core;
using TORTEZA.SysMessagingItems;

namespace SysFramework.Widgets.BriroNex.TabPages.Presenter
{
    /// <summary>
    /// class for Attchment tab in preview window
    /// </summary>
    internal class AttachmentViewPresenter : ViewPresenter
    {

        #region Data member

        private static string CLASS_NAME;
        private DataTable m_dtCategoryAndIcon;
        private Dictionary<string, string> m_objExtWithCategory;

        #endregion

        #region Constructor

        static AttachmentViewPresenter()
        {
            CLASS_NAME = "HexViewPresenter";
        }

        public AttachmentViewPresenter()
            : base()
        {
            try
            {
                // initilize attribute
                CLASS_NAME = Convert.ToString(this.GetType().Name);
            }
            catch (Exception expErr)
            {
                MainUserControl.LogError(CLASS_NAME, "Constructor", expErr);
            }
        }


        #endregion

        #region member Functions

        /// <summary>
        /// Returns null when the item has no attachments or building the grid fails, so callers
        /// must handle a null grid.
        /// </summary>
        internal override object InitViewDetails(object p_objectToView)
        {
            Common objCommon = null;
            SysDataGridView sysDGV = null;
            System.Collections.ArrayList arrAttch = null;

            try
            {
                Type objType = p_objectToView.GetType();
                PropertyInfo prop = objType.GetProperty("Attachments");
                arrAttch = (System.Collections.ArrayList)prop.GetValue(p_objectToView, null);

                if (p_objectToView != null && arrAttch != null && arrAttch.Count > 0)
                {
                    objCommon = new Common();

                    objCommon.LoadFileExtensionsAndTheirCategory(ref m_objExtWithCategory);

                    sysDGV = objCommon.AddColumnsToAttachmentViewTabDataGrid();
                    
                    insertRows(p_objectToView, ref sysDGV);                    
                }
            }
            catch (Exception expErr)
            {
                MainUserControl.LogError(CLASS_NAME, "InitViewDetails", expErr);
            }
            finally
            {
                // Clearing the parameter affects only this local copy, not the caller's reference.
                p_objectToView = null;
            }
            return sysDGV;
        }

        /// <summary>
        /// insert rows for viewing attachments
        /// </summary>
        private SysDataGridView insertRows(Object ItemObj, ref SysDataGridView sysDGV)
        {

            string strFuncName = "insertRows";
            string strName = null;
            string strExtension = null;
            int intSize = 0;
            string strSubject = null;
            System.Collections.ArrayList arrAttch = null;

            byte[] objIconBlob = null;

            try
            {
                Type objType = ItemObj.GetType();
                PropertyInfo prop1 = objType.GetProperty("Attachments");
                arrAttch = (System.Collections.ArrayList)prop1.GetValue(ItemObj, null);
                prop1 = objType.GetProperty("Subject");
                strSubject = Convert.ToString(prop1.GetValue(ItemObj, null));

                if (arrAttch != null && arrAttch.Count > 0)
                {
                    // The category table is rebuilt on every call, so icons from an earlier load
                    // do not accumulate.
                    GetBlankCategoryIconDataTable();
                    // Must run after the blank table is created, because it adds rows to
                    // m_dtCategoryAndIcon.
                    LoadAttachmentCategoryAndIcon(MessageClass.m_AttachIconPathXML);

                    for (int counter = 0; counter < arrAttch.Count; counter++)
                    {
                        try
                        {
                            TORTEZA.SysMessagingItems.Attachment attachment = (TORTEZA.SysMessagingItems.Attachment)arrAttch[counter];

                            // A zero size becomes 1 so the attachment never shows as empty. The KB
                            // rounding below also clamps to 1.
                            intSize = attachment.FileSize == 0 ? 1 : attachment.FileSize;

                            strName = attachment.FileName;

                            if (attachment.IsEmbeded)                           
                            {
                                // Embedded items always get ".eml" appended, because the
                                // check-for-extension flag is false. For example, "Re: Hi" becomes
                                // "Re_ Hi.eml".
                                strName = InitializeFileName(strName, false);
                                TORTEZA.SysMessagingItems.Mail objEMAILObj = null;
                                // The type is compared by its full name, ignoring case, before
                                // casting to Mail.
                                if ((attachment.EmbeddedMessage != null) && (attachment.EmbeddedMessage.GetType().ToString().ToLower().Equals("torteza.sysmessagingitems.mail")))
                                {
                                    objEMAILObj = (TORTEZA.SysMessagingItems.Mail)attachment.EmbeddedMessage;
                                }
                                if (objEMAILObj != null)
                                {
                                    // An embedded mail with no file name takes its subject as the
                                    // name, cleaned and given ".eml".
                                    if (String.IsNullOrEmpty(strName))
                                    {
                                        strName = objEMAILObj.Subject;
                                        strName = InitializeFileName(strName, false);
                                    }
                                    // For an embedded mail, the message's own size replaces the
                                    // attachment size, with the same zero-to-1 rule.
                                    intSize = objEMAILObj.Size == 0 ? 1 : objEMAILObj.Size;
                                    objEMAILObj = null;

                                }
                            }

                            strExtension = GetExtensionForEmbededFile(attachment.IsEmbeded, attachment.Extension);

                            // Lookups use the lower-cased extension, so the category map must hold
                            // lower-case keys. Unknown or missing extensions fall back to the
                            // "other" category.
                            if (String.IsNullOrEmpty(strExtension) || !m_objExtWithCategory.ContainsKey(strExtension.ToLower()))
                            {
                                strExtension = "other";
                            }
                            // An icon is looked up only when the extension (or "other") is in the
                            // map.
                            if (m_objExtWithCategory.ContainsKey(strExtension.ToLower()))
                            {
                                objIconBlob = GetCategoryIconImage(m_objExtWithCategory[strExtension.ToLower()]);
                            }

                            // The new row is addressed by the index Add returns, so an attachment
                            // that failed before its row was added shifts no later row.
                            int intRowIndex = sysDGV.Rows.Add();

                            sysDGV.Rows[intRowIndex].Cells[MessageClass.constants.AttachmentsDTCols.SELECT_ALL].Value = false;
                            sysDGV.Rows[intRowIndex].Cells[MessageClass.constants.AttachmentsDTCols.ATTACHMENT_ICON].Value = objIconBlob;
                            sysDGV.Rows[intRowIndex].Cells[MessageClass.constants.AttachmentsDTCols.ATTACHMENT_NAME].Value = strName;
                            sysDGV.Rows[intRowIndex].Cells[MessageClass.constants.AttachmentsDTCols.MAIL_SUBJECT].Value = strSubject;
                            sysDGV.Rows[intRowIndex].Cells[MessageClass.constants.AttachmentsDTCols.EXTENSION].Value = strExtension;
                            sysDGV.Rows[intRowIndex].Cells[MessageClass.constants.AttachmentsDTCols.SOURCE_FILE_NAME].Value = "";
                            // Integer division truncates and anything under 1 KB is shown as 1.
                            // For example, 500 bytes gives 0, shown as 1; 3000 bytes gives 2, not
                            // 2.93.
                            sysDGV.Rows[intRowIndex].Cells[MessageClass.constants.AttachmentsDTCols.ATTACHMENT_SIZE].Value = (intSize / 1024) == 0 ? 1 : intSize / 1024; // In KB
                            sysDGV.Rows[intRowIndex].Cells[MessageClass.constants.AttachmentsDTCols.Mail_ID_CLASS_OBJECT].Value = attachment.Attachment_ID.m_objItemID;
                            sysDGV.Rows[intRowIndex].Cells[MessageClass.constants.AttachmentsDTCols.ATTACHMENT_ID_CLASS_OBJECT].Value = attachment.Attachment_ID;

                            // Per-attachment failures are caught below, so one bad attachment does
                            // not stop the remaining rows.
                            attachment = null;
                        }
                        catch (Exception innerException)
                        {
                            MainUserControl.LogError(CLASS_NAME, strFuncName, innerException);
                        }
                    }
                }
            }
            catch (Exception expErr)
            {
                MainUserControl.LogError(CLASS_NAME, strFuncName, expErr);
            }

            return sysDGV;
        }

        internal object GetItems(object p_objAttachID)
        {
            string strFuncName = "GetItems";
            object objResult = null;

            try
            {
                // Returns null when the request delegate throws. The error is logged, not
                // rethrown.
                objResult = m_OnRequestItem(p_objAttachID);
            }
            catch (Exception expErr)
            {
                MainUserControl.LogError(CLASS_NAME, strFuncName, expErr);
            }

            return objResult;

        }
        internal byte[] GetCategoryIconImage(string Category)
        {
            byte[] objCategoryIconImage = null;
            
            try
            {
                // Single quotes are doubled so a category name containing an apostrophe stays a
                // valid DataTable filter literal. A null category is matched as an empty string.
                DataRow[] rows = m_dtCategoryAndIcon.Select("Category='" + (Category ?? String.Empty).Replace("'", "''") + "'");
                // Several rows can share a category name, and only the first match is used.
                if (rows != null && rows.Length > 0 && rows[0] != null)
                {
                    objCategoryIconImage = File.ReadAllBytes(Convert.ToString(rows[0]["IconPath"]));                        
                }
            }
            catch (Exception expErr)
            {
                MainUserControl.LogError(CLASS_NAME, "GetCategoryIconImage", expErr);
            }

            return objCategoryIconImage;
        }

        internal void LoadAttachmentCategoryAndIcon(string CategoryXmlFilePath)
        {
            FileProtection fp = null;
            XmlDocument xDoc = null;
            XmlNodeList xlist = null;
            try
            {
                if (File.Exists(CategoryXmlFilePath))
                {
                    fp = new FileProtection();
                    string strDecryptedXMLFileContent = fp.DecryptXMLFile(CategoryXmlFilePath);
                    if (!String.IsNullOrEmpty(strDecryptedXMLFileContent))
                    {
                        xDoc = new XmlDocument();
                        // With no resolver, external entities and DTDs in the decrypted XML are
                        // not fetched.
                        xDoc.XmlResolver = null;
                        xDoc.LoadXml(strDecryptedXMLFileContent);

                        xlist = xDoc.GetElementsByTagName("Category");
                        // A category file with no Category element counts as an error and is
                        // logged, leaving the table empty.
                        if (xlist == null || xlist.Count == 0)
                        {
                            throw new Exception("Tag Category could not be found in Category Xml File");
                        }
                        foreach (XmlNode xnode in xlist)
                        {
                            // A malformed category node, for example one missing DISPLAY_NAME or
                            // Icon, is logged and skipped so the remaining categories still load.
                            try
                            {
                                if (xnode.HasChildNodes)
                                {
                                    foreach (XmlNode xnode1 in xnode.ChildNodes)
                                    {
                                        if (xnode1.Name == MessageClass.Attachment.Sub_Category)
                                        {
                                            // A Sub_Category child adds a row under its own
                                            // display name and icon. The name is lower-cased to
                                            // match how categories are looked up.
                                            this.m_dtCategoryAndIcon.Rows.Add(xnode1.Attributes[MessageClass.Attachment.DISPLAY_NAME].Value.ToLower(),
                                                                                Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) + @"\Images\" + xnode1.Attributes["Icon"].Value);
                                        
                                    
                                        }
                                        else
                                        {
                                            // Any other child adds a row for the parent category,
                                            // so a parent with several such children gets
                                            // duplicate rows.
                                            this.m_dtCategoryAndIcon.Rows.Add(xnode.Attributes[MessageClass.Attachment.DISPLAY_NAME].Value.ToLower(),
                                                                                Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) + @"\Images\" + xnode.Attributes["Icon"].Value);
                                                                               
                                        }

                                    }
                                }
                            }
                            catch (Exception expErr)
                            {
                                MainUserControl.LogError(CLASS_NAME, "LoadAttachmentCategoryAndIcon[foreach]", expErr);
                            }

                        }
                    }
                }
                else
                {
                    throw new Exception("Attachment category and icon file could not be found at location '" + CategoryXmlFilePath + "'");
                }
            }
            catch (Exception expErr)
            {
                MainUserControl.LogError(CLASS_NAME, "LoadAttachmentCategoryAndIcon", expErr);
            }
            finally
            {
                fp = null;
                xDoc = null;
                xlist = null;
            }
        }

        /// <summary>
        /// Creates three string columns: Category, IconPath and ImageIndex.
        /// LoadAttachmentCategoryAndIcon adds values for the first two only.
        /// </summary>
        internal void GetBlankCategoryIconDataTable()
        {
            try
            {
                this.m_dtCategoryAndIcon = new DataTable();
                DataColumn dataCol = new DataColumn();

                dataCol.DataType = System.Type.GetType("System.String");
                dataCol.ColumnName = "Category";
                this.m_dtCategoryAndIcon.Columns.Add(dataCol);

                dataCol = new DataColumn();
                dataCol.DataType = System.Type.GetType("System.String");
                dataCol.ColumnName = "IconPath";
                this.m_dtCategoryAndIcon.Columns.Add(dataCol);

                dataCol = new DataColumn();
                dataCol.DataType = System.Type.GetType("System.String");
                dataCol.ColumnName = "ImageIndex";
                this.m_dtCategoryAndIcon.Columns.Add(dataCol);
            }
            catch (Exception expErr)
            {
                MainUserControl.LogError(CLASS_NAME, "GetBlankCategoryIconDataTable", expErr);
            }

        }

        #region InitializeFileName
        /// <summary>
        /// A null or empty name is returned unchanged, without ".eml".
        /// </summary>
        private static string InitializeFileName(string FileName, bool CheckForExtensionInFileName)
        {
            try
            {
                if (!String.IsNullOrEmpty(FileName))
                {   
                    FileName = RemoveInvalidCharsFromFileName(FileName);
                    // Trailing NUL characters are trimmed before the extension is added, so ".eml"
                    // never follows padding.
                    FileName = FileName.TrimEnd(new char[] { '\0' });
                    string strExt = null;
                    // When the flag is true, an existing extension is replaced by ".eml". A name
                    // without one is handled by the append below.
                    if (CheckForExtensionInFileName)
                    {
                        strExt = System.IO.Path.GetExtension(FileName);
                        if (!String.IsNullOrEmpty(strExt))
                        {
                            FileName = System.IO.Path.GetFileNameWithoutExtension(FileName);
                            FileName = FileName + ".eml";
                        }
                    }
                    else
                    {
                        strExt = null;
                    }
                    
                    if (String.IsNullOrEmpty(strExt))
                    {
                        FileName = FileName + ".eml";
                    }
                }
            }
            catch (Exception e)
            {
                MainUserControl.LogError(CLASS_NAME, "InitializeFileName", e);
            }
            return FileName;

        }

        public static string RemoveInvalidCharsFromFileName(string filename)
        {
            string result = filename;
            try
            {
                // Each character that Path.GetInvalidFileNameChars reports is replaced with '_',
                // so the name stays the same length apart from the cap.
                foreach (char invalidChar in Path.GetInvalidFileNameChars())
                {
                    result = result.Replace(invalidChar, '_');
                }
                // Names are capped at 250 characters, so with ".eml" appended the result is at
                // most 254.
                if (result.Length > 250)
                {
                    result = result.Substring(0, 250);
                }
            }
            catch (Exception expErr)
            {
                MainUserControl.LogError(CLASS_NAME, "RemoveInvalidCharsFromFileName", expErr);
            }
            return result;
        }
        #endregion
        #region GetExtensionForEmbededFile
        private static string GetExtensionForEmbededFile(bool Embeded, string Extension)
        {
            try
            {
                // Only embedded items without an extension get ".eml". A non-embedded item with no
                // extension keeps it empty and later falls into "other".
                if (Embeded && string.IsNullOrEmpty(Extension))
                {
                    Extension = ".eml";
                }
            }
            catch (Exception expErr)
            {
                MainUserControl.LogError(CLASS_NAME, "GetExtensionForEmbededFile", expErr);
            }
            return Extension;
        }
        #endregion

        #endregion
    }
}
