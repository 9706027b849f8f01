namespace SysFramework.Widgets.BriroNex
{
    using System;

    /// <summary>
    /// Carries one attachment's preview data; every string starts empty rather than null, so
    /// callers can test length without null checks.
    /// </summary>
    internal class PreviewAttachmentsDetails
    {
        internal string Body;
        internal string RtfBody;
        internal string HtmlBody;
        internal Byte[] AttachmentFileByteArray;

        private bool m_isOfficeFile;
        public bool IsOfficeFile
        {
            get { return m_isOfficeFile; }
            set { m_isOfficeFile = value; }
        }

        private bool m_isPDFFile;
        public bool IsPDFFile
        {
            get { return m_isPDFFile; }
            set { m_isPDFFile = value; }
        }
        private string m_fileExtension;
        public string FileExtension
        {
            get { return m_fileExtension; }
            set { m_fileExtension = value; }
        }
        private string m_filePath;
        public string FilePath
        {
            get { return m_filePath; }
            set { m_filePath = value; }
        }

        public PreviewAttachmentsDetails()
        {
            Body = string.Empty;
            RtfBody = string.Empty;
            HtmlBody = string.Empty;
            IsOfficeFile = false;
            IsPDFFile = false;
            FileExtension = string.Empty;
            FilePath = string.Empty;
            // Stays null until bytes are loaded; a null array means no attachment content was
            // read.
            AttachmentFileByteArray = null;
        }
    }
}
