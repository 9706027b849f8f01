using System;

namespace TORTEZA.SysMessagingItems
{
    /// <summary>A calendar appointment.</summary>
    [Serializable()]
    public class AppointmentItem : GenericMessageItem
    {
        public AppointmentID Appointment_ID { get; set; }
        public bool AllDayEvent { get; set; }
        public int BusyStatus { get; set; }
        public bool ConferenceServerAllowExternal { get; set; }
        public string ConferenceServerPassword { get; set; }
        public int Duration { get; set; }
        public DateTime Start { get; set; }
        public DateTime End { get; set; }
        public DateTime StartInStartTimeZone { get; set; }
        public DateTime EndInEndTimeZone { get; set; }
        public DateTime StartUTC { get; set; }
        public DateTime EndUTC { get; set; }
        public string StartTimeZone { get; set; }
        public string EndTimeZone { get; set; }
        public bool ForceUpdateToAllAttendees { get; set; }
        public string GlobalAppointmentID { get; set; }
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
        public string RecurrenceState { get; set; }
        public int ReminderMinutesBeforeStart { get; set; }
        public DateTime ReplyTime { get; set; }
        public string RequiredAttendees { get; set; }
        public string Resources { get; set; }
        public bool ResponseRequested { get; set; }
        public int ResponseStatus { get; set; }
    }

    /// <summary>A task.</summary>
    [Serializable()]
    public class TaskItem : GenericMessageItem
    {
        public TaskID Task_ID { get; set; }
        public int ActualWork { get; set; }
        public string CardData { get; set; }
        public bool Complete { get; set; }
        public string ContactNames { get; set; }
        public string Contacts { get; set; }
        public DateTime DateCompleted { get; set; }
        public int DelegationState { get; set; }
        public string Delegator { get; set; }
        public DateTime DueDate { get; set; }
        public bool IsRecurring { get; set; }
        public int Ordinal { get; set; }
        public string Owner { get; set; }
        public int Ownership { get; set; }
        public int PercentComplete { get; set; }
        public string Role { get; set; }
        public string SchedulePlusPriority { get; set; }
        public DateTime StartDate { get; set; }
        public Status Status { get; set; }
        public string StatusOnCompletionRecipients { get; set; }
        public string StatusUpdateRecipients { get; set; }
        public bool TeamTask { get; set; }
        public int TotalWork { get; set; }
    }

    /// <summary>A note.</summary>
    [Serializable()]
    public class NoteItem : GenericMessageItem
    {
        public NoteID Note_ID { get; set; }
        public string BCC { get; set; }
        public int Height { get; set; }
        public int Width { get; set; }
        public int Left { get; set; }
        public int Top { get; set; }
    }

    /// <summary>A journal entry.</summary>
    [Serializable()]
    public class JournalItem : GenericMessageItem
    {
        public JournalID Journal_ID { get; set; }
        public string ContactNames { get; set; }
        public bool DocPosted { get; set; }
        public bool DocPrinted { get; set; }
        public bool DocRouted { get; set; }
        public bool DocSaved { get; set; }
        public int Duration { get; set; }
        public DateTime Start { get; set; }
        public DateTime End { get; set; }
        public string Type { get; set; }
    }
}
