using System;
using System.Collections.Generic;

namespace SysFramework.Widgets.BriroNex
{
    /// <summary>
    /// Settings and names shared by the preview views and presenters: the log, the preview folder,
    /// the DSOFramer and attachment-icon paths (set through SysPreviewTabControl's statics), the
    /// previewable extensions and the attachment grid's column names.
    /// </summary>
    internal static class MessageClass
    {
        /// <summary>Log of the whole library; nothing is logged while it is null.</summary>
        internal static log4net.ILog m_objLogFile;

        /// <summary>Folder the attachments are written to for preview.</summary>
        internal static string str_AppFilePreviewPath;

        /// <summary>Path of dsoframer.ocx, registered when an attachment view is created.</summary>
        internal static string str_DSOFramerDllPath;

        /// <summary>Image shown by a view that has nothing to preview.</summary>
        internal static string str_Image_NoPreviewAvailableFilePath;

        /// <summary>XML file of the attachment categories, their extensions and icons.</summary>
        internal static string m_AttachIconPathXML;

        /// <summary>Upper-case extensions, with the dot, that the attachment view can show.</summary>
        internal static List<string> m_objSupportedPrevieFileExtention;

        /// <summary>Fills the previewable extensions: MailControl's list, shared with the attachment preview form.</summary>
        internal static void AddSupportedExtension()
        {
            m_objSupportedPrevieFileExtention = SelriVel.UI.MailPreview.MailControl.m_objSupportedExtention;
        }

        internal static class constants
        {
            /// <summary>Column names of the attachment grid.</summary>
            internal static class AttachmentsDTCols
            {
                internal const string SELECT_ALL = "SELECT_ALL";
                internal const string ATTACHMENT_ICON = "ATTACHMENT_ICON";
                internal const string ATTACHMENT_NAME = "ATTACHMENT_NAME";
                internal const string MAIL_SUBJECT = "MAIL_SUBJECT";
                internal const string EXTENSION = "EXTENSION";
                internal const string SOURCE_FILE_NAME = "SOURCE_FILE_NAME";
                internal const string ATTACHMENT_SIZE = "ATTACHMENT_SIZE";
                internal const string Mail_ID_CLASS_OBJECT = "Mail_ID_CLASS_OBJECT";
                internal const string ATTACHMENT_ID_CLASS_OBJECT = "ATTACHMENT_ID_CLASS_OBJECT";
            }
        }

        /// <summary>Element and attribute names of the attachment category XML.</summary>
        internal static class Attachment
        {
            internal const string Sub_Category = "Sub_Category";
            internal const string Extension = "Extension";
            internal const string DISPLAY_NAME = "DISPLAY_NAME";
        }
    }
}
