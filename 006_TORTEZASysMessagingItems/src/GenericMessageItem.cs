using System;
using System.Collections;

namespace TORTEZA.SysMessagingItems
{
    /// <summary>
    /// Base of all messaging items (mail, contact, appointment, task, note, journal): the members
    /// every item kind carries. Properties, not fields, because callers read them by reflection
    /// ("Attachments", "Subject", the mail hash fields).
    /// </summary>
    [Serializable()]
    public class GenericMessageItem
    {
        /// <summary>Kind of item.</summary>
        public IPMClassType m_objIPMClassType;

        /// <summary>Attachment objects of the item.</summary>
        public ArrayList Attachments { get; set; } = new ArrayList();
        public string IPMClass { get; set; }
        public string EntryID { get; set; }
        public string MessageClass { get; set; }
        public string Subject { get; set; }
        public string Body { get; set; }
        public string Categories { get; set; }
        public string Companies { get; set; }
        public string BillingInformation { get; set; }
        public string ConversationIndex { get; set; }
        public string ConversationTopic { get; set; }
        public string Mileage { get; set; }
        public string OutlookVersion { get; set; }
        public int OutlookInternalVersion { get; set; }
        public int InternetCodepage { get; set; }
        public int Importance { get; set; }
        public int Sensitivity { get; set; }
        public int Size { get; set; }
        public bool UnRead { get; set; }
        public bool NoAging { get; set; }
        public bool DownloadPictures { get; set; }
        public bool ReminderOverrideDefault { get; set; }
        public bool ReminderPlaySound { get; set; }
        public bool ReminderSet { get; set; }
        public string ReminderSoundFile { get; set; }
        public DateTime ReminderTime { get; set; }
        public DateTime CreationTime { get; set; }
        public DateTime LastModificationTime { get; set; }
        public DateTime SentOn { get; set; }
        public DateTime ReceivedTime { get; set; }
        public string SenderName { get; set; }
        public string SenderEmailAddress { get; set; }
        public string SenderEmailType { get; set; }
        public bool AutoForwarded { get; set; }
    }
}
