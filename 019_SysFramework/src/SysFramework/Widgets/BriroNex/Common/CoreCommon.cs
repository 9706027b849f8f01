using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Xml;
using SysFramework.Tools.SysDataGridView;
using SysFramework.Widgets.BriroNex;
using TORTEZA.MailExaminerCommon;

namespace Core
{
    /// <summary>Helpers of the attachment tab: the extension-to-category map and the attachment grid's columns.</summary>
    internal class Common
    {
        /// <summary>
        /// Fills the map from the attachment category XML (MessageClass.m_AttachIconPathXML): each
        /// Extension element of a Category or Sub_Category maps its lower-case text (".pdf", or "other")
        /// to the lower-case DISPLAY_NAME of that category.
        /// </summary>
        internal void LoadFileExtensionsAndTheirCategory(ref Dictionary<string, string> p_objExtWithCategory)
        {
            p_objExtWithCategory = new Dictionary<string, string>();
            try
            {
                string l_strXml = new FileProtection().DecryptXMLFile(MessageClass.m_AttachIconPathXML);
                if (string.IsNullOrEmpty(l_strXml))
                    return;
                XmlDocument l_xDoc = new XmlDocument();
                l_xDoc.XmlResolver = null;
                l_xDoc.LoadXml(l_strXml);
                foreach (XmlNode l_xExtension in l_xDoc.GetElementsByTagName(MessageClass.Attachment.Extension))
                {
                    XmlAttribute l_xName = l_xExtension.ParentNode.Attributes[MessageClass.Attachment.DISPLAY_NAME];
                    if (l_xName != null)
                        p_objExtWithCategory[l_xExtension.InnerText.Trim().ToLower()] = l_xName.Value.ToLower();
                }
            }
            catch (Exception ex)
            {
                MainUserControl.LogError("Common", "LoadFileExtensionsAndTheirCategory", ex);
            }
        }

        /// <summary>A grid with the attachment columns (MessageClass.constants.AttachmentsDTCols); the id columns are hidden.</summary>
        internal SysDataGridView AddColumnsToAttachmentViewTabDataGrid()
        {
            SysDataGridView l_objGrid = new SysDataGridView();
            l_objGrid.Columns.Add(new DataGridViewCheckBoxColumn { Name = MessageClass.constants.AttachmentsDTCols.SELECT_ALL, HeaderText = "", FillWeight = 10 });
            l_objGrid.Columns.Add(new DataGridViewImageColumn { Name = MessageClass.constants.AttachmentsDTCols.ATTACHMENT_ICON, HeaderText = "", FillWeight = 10 });
            l_objGrid.Columns.Add(MessageClass.constants.AttachmentsDTCols.ATTACHMENT_NAME, "Name");
            l_objGrid.Columns.Add(MessageClass.constants.AttachmentsDTCols.MAIL_SUBJECT, "Mail Subject");
            l_objGrid.Columns.Add(MessageClass.constants.AttachmentsDTCols.EXTENSION, "Extension");
            l_objGrid.Columns.Add(MessageClass.constants.AttachmentsDTCols.SOURCE_FILE_NAME, "Source File");
            l_objGrid.Columns.Add(MessageClass.constants.AttachmentsDTCols.ATTACHMENT_SIZE, "Size (KB)");
            l_objGrid.Columns.Add(MessageClass.constants.AttachmentsDTCols.Mail_ID_CLASS_OBJECT, "");
            l_objGrid.Columns.Add(MessageClass.constants.AttachmentsDTCols.ATTACHMENT_ID_CLASS_OBJECT, "");
            l_objGrid.Columns[MessageClass.constants.AttachmentsDTCols.ATTACHMENT_ICON].DefaultCellStyle.NullValue = null;
            l_objGrid.Columns[MessageClass.constants.AttachmentsDTCols.SOURCE_FILE_NAME].Visible = false;
            l_objGrid.Columns[MessageClass.constants.AttachmentsDTCols.Mail_ID_CLASS_OBJECT].Visible = false;
            l_objGrid.Columns[MessageClass.constants.AttachmentsDTCols.ATTACHMENT_ID_CLASS_OBJECT].Visible = false;
            l_objGrid.CellFormatting += new DataGridViewCellFormattingEventHandler(AttachmentGrid_CellFormatting);
            return l_objGrid;
        }

        /// <summary>Shows an icon cell's bytes (an image file) as the image.</summary>
        private static void AttachmentGrid_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            if (e.Value is byte[])
            {
                e.Value = System.Drawing.Image.FromStream(new System.IO.MemoryStream((byte[])e.Value));
                e.FormattingApplied = true;
            }
        }
    }
}
