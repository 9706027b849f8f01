namespace TORTEZA.SysMessagingItems
{
    /// <summary>DistListEntry data container class</summary>
    [System.Serializable()]
    public class DistListEntry
    {
        /// <summary>This structure is specifically used for workflow processing where users and distro entries must be evaluated and verified for proper syntax and spelling.</summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public DistListEntry()
        {
        }
		
        /// <summary>Distribution list entry Display Name</summary>
        public string Name;

        /// <summary>Flags provided for agent handling, value can be indication of local user, external email address, or display name not found.</summary>
        public string flags;

        /// <summary>Distribution list entry recipient type, defined by constant values.  0 is TO, 1 is CC, 2 is BCC.</summary>
        public string Type;

        /// <summary>Tracking field that can be used by agent for source recipient entry index or by workflow processing for approver identification.</summary>
        public string EmailID;

        /// <summary>Distribution list entry EntryID of sender, used for tracking the message delivery receipts.</summary>
        public string EntryID;
    }
}
