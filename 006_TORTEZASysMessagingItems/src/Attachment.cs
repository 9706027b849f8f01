using System;

namespace TORTEZA.SysMessagingItems
{
    /// <summary>An attachment of a messaging item, with its content.</summary>
    [Serializable()]
    public class Attachment
    {
        public AttachmentID Attachment_ID { get; set; }
        public string FileName { get; set; }
        public string DisplayName { get; set; }
        public string Extension { get; set; }
        public int FileSize { get; set; }
        /// <summary>Content bytes.</summary>
        public byte[] AsArray { get; set; }
        /// <summary>Path the attachment came from, if any.</summary>
        public string Attachment_Path { get; set; }
        /// <summary>True for an attached message (item) rather than a file.</summary>
        public bool IsEmbeded { get; set; }
        /// <summary>The attached message when IsEmbeded, e.g. a Mail.</summary>
        public GenericMessageItem EmbeddedMessage { get; set; }
    }
}
