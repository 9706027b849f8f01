using System;
using System.Collections;
using System.Collections.Generic;

namespace TORTEZA.SysMessagingItems
{
    /// <summary>An e-mail message.</summary>
    [Serializable()]
    public class Mail : GenericMessageItem
    {
        public MailID m_objMailID;
        /// <summary>Internet headers by name; a list per name because headers such as Received repeat.</summary>
        public Dictionary<string, ArrayList> m_dictInternetHeaderProps = new Dictionary<string, ArrayList>();
        /// <summary>Path of the mail saved as .eml, once written.</summary>
        public string m_strEMLFilePath;

        public string To { get; set; }
        public string CC { get; set; }
        public string BCC { get; set; }
        public string HTMLBody { get; set; }
        public string RTFBody { get; set; }
        /// <summary>Start of the body, shown when no full body is present.</summary>
        public string BodyPrefix { get; set; }
        public int BodyFormat { get; set; }
        public int AttachmentCount { get; set; }
        public string MD5 { get; set; }
        public string InternetMessageID { get; set; }
        public DateTime ReceivedDateTime { get; set; }
        public DateTime DeferredDeliveryTime { get; set; }
        public DateTime ExpiryTime { get; set; }
        public DateTime FlagDueBy { get; set; }
        public string FlagRequest { get; set; }
        public int FlagIcon { get; set; }
        public int FlagStatus { get; set; }
        public int Flags { get; set; }
        public bool IsDeleted { get; set; }
        public bool AlternateRecipientAllowed { get; set; }
        public bool DeleteAfterSubmit { get; set; }
        public bool OriginatorDeliveryReportRequested { get; set; }
        public bool ReadReceiptRequested { get; set; }
        public bool RecipientReassignmentProhibited { get; set; }
        public bool Sent { get; set; }
        public string Submitted { get; set; }
        public string Parent { get; set; }
        public string ReceivedByEntryID { get; set; }
        public string ReceivedByName { get; set; }
        public string ReceivedOnBehalfOfEntryID { get; set; }
        public string ReceivedOnBehalfOfName { get; set; }
        public string RemoteEID { get; set; }
        public string ReplyRecipientNames { get; set; }
        public string ReplyTo { get; set; }
        public string SentOnBehalfOfName { get; set; }
        public string VotingOptions { get; set; }
        public string VotingResponse { get; set; }
    }
}
