// Stand-in for Microsoft Outlook's item types (Microsoft.Office.Interop.Outlook MailItem, ContactItem,
// AppointmentItem, TaskItem, NoteItem, JournalItem, Attachment; COM objects in the real product): plain
// property bags with the members the fast search converter reads. Items are made by Items.Add.
using System;
using System.Collections;
using System.Collections.Generic;

namespace Microsoft.Office.Interop.Outlook
{
    public enum OlImportance { olImportanceLow = 0, olImportanceNormal = 1, olImportanceHigh = 2 }

    public enum OlSensitivity { olNormal = 0, olPersonal = 1, olPrivate = 2, olConfidential = 3 }

    public enum OlBodyFormat { olFormatUnspecified = 0, olFormatPlain = 1, olFormatHTML = 2, olFormatRichText = 3 }

    /// <summary>
    /// Members every Outlook item has. The other enum-valued properties of the real object model are
    /// plain int codes here.
    /// </summary>
    public abstract class OutlookItem
    {
        internal OutlookItem(string p_strMessageClass)
        {
            EntryID = Guid.NewGuid().ToString("N").ToUpperInvariant();
            MessageClass = p_strMessageClass;
            CreationTime = DateTime.Now;
            LastModificationTime = CreationTime;
        }

        public string EntryID { get; private set; }

        /// <summary>The folder holding the item.</summary>
        public object Parent { get; internal set; }

        public string Subject { get; set; }
        public string Body { get; set; }
        public string Categories { get; set; }
        public DateTime CreationTime { get; set; }
        public DateTime LastModificationTime { get; set; }
        public string MessageClass { get; set; }
        public int Size { get; set; }
    }

    /// <summary>Members of every item kind but notes.</summary>
    public abstract class AttachableItem : OutlookItem
    {
        private readonly Attachments m_objAttachments = new Attachments();

        internal AttachableItem(string p_strMessageClass) : base(p_strMessageClass)
        {
            OutlookVersion = Application.InstalledVersion;
            Importance = OlImportance.olImportanceNormal;
        }

        public Attachments Attachments
        {
            get { return m_objAttachments; }
        }

        public string BillingInformation { get; set; }
        public string Companies { get; set; }
        public string ConversationIndex { get; set; }
        public string ConversationTopic { get; set; }
        public OlImportance Importance { get; set; }
        public string Mileage { get; set; }
        public bool NoAging { get; set; }
        public int OutlookInternalVersion { get; set; }
        public string OutlookVersion { get; set; }
        public OlSensitivity Sensitivity { get; set; }
        public bool UnRead { get; set; }
    }

    public class MailItem : AttachableItem
    {
        private readonly Recipients m_objRecipients = new Recipients();

        public MailItem() : base("IPM.Note")
        {
        }

        public Recipients Recipients
        {
            get { return m_objRecipients; }
        }

        public bool AlternateRecipientAllowed { get; set; }
        public bool AutoForwarded { get; set; }
        public string BCC { get; set; }
        public OlBodyFormat BodyFormat { get; set; }
        public string CC { get; set; }
        public DateTime DeferredDeliveryTime { get; set; }
        public bool DeleteAfterSubmit { get; set; }
        public DateTime ExpiryTime { get; set; }
        public DateTime FlagDueBy { get; set; }
        public int FlagIcon { get; set; }
        public string FlagRequest { get; set; }
        public int FlagStatus { get; set; }
        public string HTMLBody { get; set; }
        public int InternetCodepage { get; set; }
        public bool OriginatorDeliveryReportRequested { get; set; }
        public bool ReadReceiptRequested { get; set; }
        public string ReceivedByEntryID { get; set; }
        public string ReceivedByName { get; set; }
        public string ReceivedOnBehalfOfEntryID { get; set; }
        public string ReceivedOnBehalfOfName { get; set; }
        public DateTime ReceivedTime { get; set; }
        public bool RecipientReassignmentProhibited { get; set; }
        public bool ReminderOverrideDefault { get; set; }
        public bool ReminderPlaySound { get; set; }
        public bool ReminderSet { get; set; }
        public string ReminderSoundFile { get; set; }
        public DateTime ReminderTime { get; set; }
        public string ReplyRecipientNames { get; set; }
        public string SenderEmailAddress { get; set; }
        public string SenderEmailType { get; set; }
        public string SenderName { get; set; }
        public bool Sent { get; set; }
        public DateTime SentOn { get; set; }
        public string SentOnBehalfOfName { get; set; }
        public bool Submitted { get; set; }
        public string To { get; set; }
        public string VotingOptions { get; set; }
        public string VotingResponse { get; set; }
    }

    public class ContactItem : AttachableItem
    {
        public ContactItem() : base("IPM.Contact")
        {
        }

        public DateTime Anniversary { get; set; }
        public string AssistantName { get; set; }
        public string AssistantTelephoneNumber { get; set; }
        public bool AutoResolvedWinner { get; set; }
        public DateTime Birthday { get; set; }
        public string Business2TelephoneNumber { get; set; }
        public string BusinessAddress { get; set; }
        public string BusinessAddressCity { get; set; }
        public string BusinessAddressCountry { get; set; }
        public string BusinessAddressPostalCode { get; set; }
        public string BusinessAddressPostOfficeBox { get; set; }
        public string BusinessAddressState { get; set; }
        public string BusinessAddressStreet { get; set; }
        public string BusinessFaxNumber { get; set; }
        public string BusinessHomePage { get; set; }
        public string BusinessTelephoneNumber { get; set; }
        public string CallbackTelephoneNumber { get; set; }
        public string CarTelephoneNumber { get; set; }
        public string Children { get; set; }
        public string CompanyAndFullName { get; set; }
        public string CompanyLastFirstNoSpace { get; set; }
        public string CompanyLastFirstSpaceOnly { get; set; }
        public string CompanyMainTelephoneNumber { get; set; }
        public string CompanyName { get; set; }
        public string ComputerNetworkName { get; set; }
        public string CustomerID { get; set; }
        public string Department { get; set; }
        public int DownloadState { get; set; }
        public string Email1Address { get; set; }
        public string Email1AddressType { get; set; }
        public string Email1DisplayName { get; set; }
        public string Email1EntryID { get; set; }
        public string Email2Address { get; set; }
        public string Email2AddressType { get; set; }
        public string Email2DisplayName { get; set; }
        public string Email2EntryID { get; set; }
        public string Email3Address { get; set; }
        public string Email3AddressType { get; set; }
        public string Email3DisplayName { get; set; }
        public string Email3EntryID { get; set; }
        public string FileAs { get; set; }
        public string FirstName { get; set; }
        public string FTPSite { get; set; }
        public string FullName { get; set; }
        public string FullNameAndCompany { get; set; }
        public int Gender { get; set; }
        public string GovernmentIDNumber { get; set; }
        public bool HasPicture { get; set; }
        public string Hobby { get; set; }
        public string Home2TelephoneNumber { get; set; }
        public string HomeAddress { get; set; }
        public string HomeAddressCity { get; set; }
        public string HomeAddressCountry { get; set; }
        public string HomeAddressPostalCode { get; set; }
        public string HomeAddressPostOfficeBox { get; set; }
        public string HomeAddressState { get; set; }
        public string HomeAddressStreet { get; set; }
        public string HomeFaxNumber { get; set; }
        public string HomeTelephoneNumber { get; set; }
        public string IMAddress { get; set; }
        public string Initials { get; set; }
        public string InternetFreeBusyAddress { get; set; }
        public string ISDNNumber { get; set; }
        public string JobTitle { get; set; }
        public bool Journal { get; set; }
        public string Language { get; set; }
        public string LastFirstAndSuffix { get; set; }
        public string LastFirstNoSpace { get; set; }
        public string LastFirstNoSpaceAndSuffix { get; set; }
        public string LastFirstNoSpaceCompany { get; set; }
        public string LastFirstSpaceOnly { get; set; }
        public string LastFirstSpaceOnlyCompany { get; set; }
        public string LastName { get; set; }
        public string LastNameAndFirstName { get; set; }
        public string MailingAddress { get; set; }
        public string MailingAddressCity { get; set; }
        public string MailingAddressCountry { get; set; }
        public string MailingAddressPostalCode { get; set; }
        public string MailingAddressPostOfficeBox { get; set; }
        public string MailingAddressState { get; set; }
        public string MailingAddressStreet { get; set; }
        public string ManagerName { get; set; }
        public string MiddleName { get; set; }
        public string MobileTelephoneNumber { get; set; }
        public string NetMeetingAlias { get; set; }
        public string NetMeetingServer { get; set; }
        public string NickName { get; set; }
        public string OfficeLocation { get; set; }
        public string OrganizationalIDNumber { get; set; }
        public string OtherAddress { get; set; }
        public string OtherAddressCity { get; set; }
        public string OtherAddressCountry { get; set; }
        public string OtherAddressPostalCode { get; set; }
        public string OtherAddressPostOfficeBox { get; set; }
        public string OtherAddressState { get; set; }
        public string OtherAddressStreet { get; set; }
        public string OtherFaxNumber { get; set; }
        public string OtherTelephoneNumber { get; set; }
        public string PagerNumber { get; set; }
        public string PersonalHomePage { get; set; }
        public string PrimaryTelephoneNumber { get; set; }
        public string Profession { get; set; }
        public string RadioTelephoneNumber { get; set; }
        public string ReferredBy { get; set; }
        public bool ReminderOverrideDefault { get; set; }
        public bool ReminderSet { get; set; }
        public string ReminderSoundFile { get; set; }
        public DateTime ReminderTime { get; set; }
        public int SelectedMailingAddress { get; set; }
        public string Spouse { get; set; }
        public string Suffix { get; set; }
        public string TelexNumber { get; set; }
        public string Title { get; set; }
        public string TTYTDDTelephoneNumber { get; set; }
        public string User1 { get; set; }
        public string User2 { get; set; }
        public string User3 { get; set; }
        public string User4 { get; set; }
        public string UserCertificate { get; set; }
        public string WebPage { get; set; }
        public string YomiCompanyName { get; set; }
        public string YomiFirstName { get; set; }
        public string YomiLastName { get; set; }
    }

    /// <summary>Time zone of an appointment.</summary>
    public class TimeZone
    {
        public TimeZone(string p_strStandardDesignation)
        {
            StandardDesignation = p_strStandardDesignation;
        }

        public string StandardDesignation { get; private set; }
    }

    public class AppointmentItem : AttachableItem
    {
        public AppointmentItem() : base("IPM.Appointment")
        {
            StartTimeZone = new TimeZone(TimeZoneInfo.Local.StandardName);
            EndTimeZone = StartTimeZone;
        }

        public bool AllDayEvent { get; set; }
        public int BusyStatus { get; set; }
        public bool ConferenceServerAllowExternal { get; set; }
        public string ConferenceServerPassword { get; set; }
        public int Duration { get; set; }
        public DateTime End { get; set; }
        public DateTime EndInEndTimeZone { get; set; }
        public TimeZone EndTimeZone { get; set; }
        public DateTime EndUTC { get; set; }
        public bool ForceUpdateToAllAttendees { get; set; }
        public string GlobalAppointmentID { get; set; }
        public int InternetCodepage { get; set; }
        public bool IsOnlineMeeting { get; set; }
        public bool IsRecurring { get; set; }
        public string Location { get; set; }
        public int MeetingStatus { get; set; }
        public string MeetingWorkspaceURL { get; set; }
        public bool NetMeetingAutoStart { get; set; }
        public string NetMeetingDocPathName { get; set; }
        public string NetMeetingOrganizerAlias { get; set; }
        public string NetMeetingServer { get; set; }
        public int NetMeetingType { get; set; }
        public string NetShowURL { get; set; }
        public string OptionalAttendees { get; set; }
        public string Organizer { get; set; }
        public int RecurrenceState { get; set; }
        public int ReminderMinutesBeforeStart { get; set; }
        public bool ReminderOverrideDefault { get; set; }
        public bool ReminderPlaySound { get; set; }
        public bool ReminderSet { get; set; }
        public string ReminderSoundFile { get; set; }
        public DateTime ReplyTime { get; set; }
        public string RequiredAttendees { get; set; }
        public string Resources { get; set; }
        public bool ResponseRequested { get; set; }
        public int ResponseStatus { get; set; }
        public DateTime Start { get; set; }
        public DateTime StartInStartTimeZone { get; set; }
        public TimeZone StartTimeZone { get; set; }
        public DateTime StartUTC { get; set; }
    }

    public class TaskItem : AttachableItem
    {
        public TaskItem() : base("IPM.Task")
        {
        }

        public int ActualWork { get; set; }
        public string CardData { get; set; }
        public bool Complete { get; set; }
        public string ContactNames { get; set; }
        public string Contacts { get; set; }
        public DateTime DateCompleted { get; set; }
        public int DelegationState { get; set; }
        public string Delegator { get; set; }
        public int DownloadState { get; set; }
        public DateTime DueDate { get; set; }
        public int InternetCodepage { get; set; }
        public bool IsRecurring { get; set; }
        public int Ordinal { get; set; }
        public string Owner { get; set; }
        public int Ownership { get; set; }
        public int PercentComplete { get; set; }
        public bool ReminderOverrideDefault { get; set; }
        public bool ReminderPlaySound { get; set; }
        public bool ReminderSet { get; set; }
        public string ReminderSoundFile { get; set; }
        public DateTime ReminderTime { get; set; }
        public string Role { get; set; }
        public string SchedulePlusPriority { get; set; }
        public DateTime StartDate { get; set; }
        public int Status { get; set; }
        public string StatusOnCompletionRecipients { get; set; }
        public string StatusUpdateRecipients { get; set; }
        public bool TeamTask { get; set; }
        public int TotalWork { get; set; }
    }

    public class NoteItem : OutlookItem
    {
        public NoteItem() : base("IPM.StickyNote")
        {
        }

        public int Height { get; set; }
        public int Left { get; set; }
        public int Top { get; set; }
        public int Width { get; set; }
    }

    public class JournalItem : AttachableItem
    {
        public JournalItem() : base("IPM.Activity")
        {
        }

        public string ContactNames { get; set; }
        public bool DocPosted { get; set; }
        public bool DocPrinted { get; set; }
        public bool DocRouted { get; set; }
        public bool DocSaved { get; set; }
        public int Duration { get; set; }
        public DateTime End { get; set; }
        public string Type { get; set; }
    }

    /// <summary>A file attached to an item; its content is kept in memory.</summary>
    public class Attachment
    {
        private readonly byte[] m_objContent;

        internal Attachment(string p_strFileName, byte[] p_objContent, int p_intIndex)
        {
            FileName = p_strFileName;
            m_objContent = p_objContent;
            Index = p_intIndex;
        }

        public string FileName { get; private set; }
        public int Index { get; private set; }

        public int Size
        {
            get { return m_objContent.Length; }
        }

        /// <summary>Writes the attachment's content to the given file.</summary>
        public void SaveAsFile(string Path)
        {
            System.IO.File.WriteAllBytes(Path, m_objContent);
        }
    }

    /// <summary>The attachments of an item.</summary>
    public class Attachments : IEnumerable
    {
        private readonly List<Attachment> m_objAttachments = new List<Attachment>();

        public int Count
        {
            get { return m_objAttachments.Count; }
        }

        /// <summary>Attaches a copy of the file at Source (a path).</summary>
        public Attachment Add(object Source)
        {
            string l_strPath = Convert.ToString(Source);
            Attachment l_objAttachment = new Attachment(System.IO.Path.GetFileName(l_strPath), System.IO.File.ReadAllBytes(l_strPath), m_objAttachments.Count + 1);
            m_objAttachments.Add(l_objAttachment);
            return l_objAttachment;
        }

        public IEnumerator GetEnumerator()
        {
            return m_objAttachments.GetEnumerator();
        }
    }

    /// <summary>A recipient of a mail.</summary>
    public class Recipient
    {
    }

    /// <summary>The recipients of a mail (the stand-in keeps them in the To, CC and BCC strings only).</summary>
    public class Recipients : IEnumerable
    {
        private readonly List<Recipient> m_objRecipients = new List<Recipient>();

        public IEnumerator GetEnumerator()
        {
            return m_objRecipients.GetEnumerator();
        }
    }
}
