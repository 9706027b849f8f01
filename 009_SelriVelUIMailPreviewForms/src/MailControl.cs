using System;
using System.Collections.Generic;

namespace SelriVel.UI.MailPreview
{
    /// <summary>
    /// Names shared by the mail preview and the attachment preview form: body kinds, header fields,
    /// where an attachment is previewed, the previewable extensions and the preview folder.
    /// </summary>
    public class MailControl
    {
        public enum BodyType
        {
            HTML,
            RTF,
            TEXT
        }

        public enum AttributeName
        {
            From,
            To,
            CC,
            BCC,
            Subject,
            SentOn
        }

        /// <summary>Host an attachment preview opens in: Unknown = the browser, ActivexControl = DSOFramer.</summary>
        public enum PreviewAttachmentInControl
        {
            Unknown,
            ActivexControl
        }

        /// <summary>Upper-case extensions, with the dot, that can be previewed: Office files (DSOFramer), PDF, and what a browser shows.</summary>
        public static List<string> m_objSupportedExtention = new List<string>(new string[] {
            ".DOC", ".DOCX", ".DOCM", ".DOTX", ".DOTM", ".XLS", ".XLSX", ".XLSM", ".XLTX", ".XLTM", ".XLSB", ".XLAM", ".XLL", ".CSV",
            ".PPT", ".PPTX", ".PPTM", ".POTX", ".POTM", ".PPAM", ".PPSX", ".PPSM", ".PDF",
            ".TXT", ".HTM", ".HTML", ".MHT", ".XML", ".RTF", ".EML", ".JPG", ".JPEG", ".GIF", ".PNG", ".BMP" });

        /// <summary>Folder attachments are written to for preview.</summary>
        public static string m_strPreViewFolderPath;
    }

    /// <summary>A search hit to mark in a previewed field.</summary>
    public class HighlightTokens
    {
        /// <summary>The hit text (may be quoted or end in a backslash, as the query held it).</summary>
        public string value;

        public HighlightTokens(string p_strValue)
        {
            value = p_strValue;
        }
    }
}
