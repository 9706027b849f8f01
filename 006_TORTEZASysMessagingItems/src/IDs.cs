using System;

namespace TORTEZA.SysMessagingItems
{
    /// <summary>Identifies a mailbox (store) inside a reader.</summary>
    [Serializable()]
    public class MailboxID
    {
        public string m_strReaderID;
        public string m_strMailboxID;

        public MailboxID(string p_strReaderID, string p_strMailboxID)
        {
            m_strReaderID = p_strReaderID;
            m_strMailboxID = p_strMailboxID;
        }
    }

    /// <summary>Identifies a messaging folder: reader, mailbox (store) and folder entry ID.</summary>
    [Serializable()]
    public class FolderID
    {
        public MailboxID m_objMailboxId;
        public string m_strFolderID;
        /// <summary>Numeric FolderType value.</summary>
        public int m_FolderType;

        public FolderID(string p_strReaderID, string p_strMailboxID, string p_strFolderID)
            : this(p_strReaderID, p_strMailboxID, p_strFolderID, FolderType.Inbox)
        {
        }

        public FolderID(string p_strReaderID, string p_strMailboxID, string p_strFolderID, FolderType p_FolderType)
        {
            m_objMailboxId = new MailboxID(p_strReaderID, p_strMailboxID);
            m_strFolderID = p_strFolderID;
            m_FolderType = (int)p_FolderType;
        }

        /// <summary>Reader ID, mailbox ID and folder ID joined, so the value starts with the reader ID.</summary>
        public string GetUniqueFolderID()
        {
            return m_objMailboxId.m_strReaderID + "_" + m_objMailboxId.m_strMailboxID + "_" + m_strFolderID;
        }
    }

    /// <summary>Identifies one item (by its entry ID) inside a folder.</summary>
    [Serializable()]
    public class ItemID
    {
        public FolderID m_objFolderID;
        public string m_strItemID;

        public ItemID(string p_strReaderID, string p_strMailboxID, string p_strFolderID, string p_strItemID)
        {
            m_objFolderID = new FolderID(p_strReaderID, p_strMailboxID, p_strFolderID);
            m_strItemID = p_strItemID;
        }
    }

    /// <summary>Identifies a mail.</summary>
    [Serializable()]
    public class MailID : ItemID
    {
        public string m_strMailID;

        public MailID(string p_strReaderID, string p_strMailboxID, string p_strFolderID, string p_strMailID)
            : base(p_strReaderID, p_strMailboxID, p_strFolderID, p_strMailID)
        {
            m_strMailID = p_strMailID;
        }
    }

    /// <summary>Identifies a contact.</summary>
    [Serializable()]
    public class ContactID : ItemID
    {
        public ContactID(string p_strReaderID, string p_strMailboxID, string p_strFolderID, string p_strEntryID)
            : base(p_strReaderID, p_strMailboxID, p_strFolderID, p_strEntryID) { }
    }

    /// <summary>Identifies an appointment.</summary>
    [Serializable()]
    public class AppointmentID : ItemID
    {
        public AppointmentID(string p_strReaderID, string p_strMailboxID, string p_strFolderID, string p_strEntryID)
            : base(p_strReaderID, p_strMailboxID, p_strFolderID, p_strEntryID) { }
    }

    /// <summary>Identifies a task.</summary>
    [Serializable()]
    public class TaskID : ItemID
    {
        public TaskID(string p_strReaderID, string p_strMailboxID, string p_strFolderID, string p_strEntryID)
            : base(p_strReaderID, p_strMailboxID, p_strFolderID, p_strEntryID) { }
    }

    /// <summary>Identifies a note.</summary>
    [Serializable()]
    public class NoteID : ItemID
    {
        public NoteID(string p_strReaderID, string p_strMailboxID, string p_strFolderID, string p_strEntryID)
            : base(p_strReaderID, p_strMailboxID, p_strFolderID, p_strEntryID) { }
    }

    /// <summary>Identifies a journal entry.</summary>
    [Serializable()]
    public class JournalID : ItemID
    {
        public JournalID(string p_strReaderID, string p_strMailboxID, string p_strFolderID, string p_strEntryID)
            : base(p_strReaderID, p_strMailboxID, p_strFolderID, p_strEntryID) { }
    }

    /// <summary>Identifies an attachment: the ID of the item holding it and its 1-based index there.</summary>
    [Serializable()]
    public class AttachmentID
    {
        /// <summary>ID of the owning item; a MailID for mail, else the ID class of its item type.</summary>
        public ItemID m_objItemID;
        /// <summary>1-based attachment index as text.</summary>
        public string m_strAttachmentID;

        public AttachmentID(string p_strReaderID, string p_strMailboxID, string p_strFolderID, string p_strItemID,
                            string p_strAttachmentID, IPMClassType p_objIPMClassType)
        {
            switch (p_objIPMClassType)
            {
                case IPMClassType.CONTACT:
                    m_objItemID = new ContactID(p_strReaderID, p_strMailboxID, p_strFolderID, p_strItemID);
                    break;
                case IPMClassType.APPOINTMENT:
                    m_objItemID = new AppointmentID(p_strReaderID, p_strMailboxID, p_strFolderID, p_strItemID);
                    break;
                case IPMClassType.TASK:
                    m_objItemID = new TaskID(p_strReaderID, p_strMailboxID, p_strFolderID, p_strItemID);
                    break;
                case IPMClassType.JOURNAL:
                    m_objItemID = new JournalID(p_strReaderID, p_strMailboxID, p_strFolderID, p_strItemID);
                    break;
                default:
                    m_objItemID = new MailID(p_strReaderID, p_strMailboxID, p_strFolderID, p_strItemID);
                    break;
            }
            m_strAttachmentID = p_strAttachmentID;
        }
    }
}
