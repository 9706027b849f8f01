namespace TORTEZA.SysMessagingItems
{
    /// <summary>Kind of folder an item lies in; the numbers follow the Outlook default item types
    /// (mail 0, appointment 1, contact 2, task 3, journal 4, note 5).</summary>
    public enum FolderType
    {
        Inbox = 0,
        Calender = 1,
        Contact = 2,
        Task = 3,
        Jornal = 4,
        Note = 5
    }

    /// <summary>Kind of messaging item.</summary>
    public enum IPMClassType
    {
        EMAIL,
        CONTACT,
        APPOINTMENT,
        TASK,
        JOURNAL
    }

    /// <summary>Task status; the numbers follow the Outlook task status values.</summary>
    public enum Status
    {
        NotStarted = 0,
        InProgress = 1,
        Complete = 2,
        Waiting = 3,
        Deferred = 4
    }
}
