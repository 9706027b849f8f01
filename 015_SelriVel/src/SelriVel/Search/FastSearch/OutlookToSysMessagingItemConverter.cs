using System;
using System.Windows.Forms;
using SelriVel;
using TORTEZA.SysMessagingItems;
using System.Collections;

namespace SelriVel.Search.FastSearch
{
    public class OutlookToSysMessagingItemConverter
    {
        public OutlookToSysMessagingItemConverter() 
        {        
        }

        /// <summary>
        /// Copies one attachment's name, size, extension and full content into a new Attachment. No
        /// AttachmentID is set here. On failure the method still returns the partly filled object
        /// and never returns null.
        /// </summary>
        private Attachment GetSysAttachmentFromOutlookAttachmentObject(Microsoft.Office.Interop.Outlook.Attachment f_objAttachment)
        {
            Attachment objSysAttachment = null;
            try
            {
                objSysAttachment = new Attachment();                

                // The destination folder is created on demand, because the temporary copy below
                // needs it to exist.
                if (!System.IO.Directory.Exists(Common.m_objFastSearchInputParams.m_strAppDestinationPath))
                    System.IO.Directory.CreateDirectory(Common.m_objFastSearchInputParams.m_strAppDestinationPath);

                // The temporary file is named from the attachment's file name only.
                // Path.GetFileName removes any directory part, so the file always lands inside the
                // destination folder. Two attachments with the same name reuse the same path.
                string strAttachmentFilePath = Common.m_objFastSearchInputParams.m_strAppDestinationPath + "\\" + System.IO.Path.GetFileName(f_objAttachment.FileName);

                objSysAttachment.FileName = f_objAttachment.FileName;
                objSysAttachment.FileSize = f_objAttachment.Size;
                objSysAttachment.Extension = System.IO.Path.GetExtension(f_objAttachment.FileName.ToString());
                // The attachment is written to disk, read back into memory and then deleted,
                // because the interop Attachment exposes its content only through SaveAsFile. If
                // any step fails, the catch returns an Attachment whose FileName, Size or AsArray
                // may be unset, and the temporary file can be left behind.
                f_objAttachment.SaveAsFile(strAttachmentFilePath);
                objSysAttachment.AsArray = System.IO.File.ReadAllBytes(strAttachmentFilePath);
                System.IO.File.Delete(strAttachmentFilePath);
            }
            catch (Exception ex)
            {
                // Do nothing...
            }

            return objSysAttachment;
        }

        /// <summary>
        /// Builds a FolderID from the store ID and entry ID of the item's parent folder, tagged
        /// with a type chosen by the item's interop type. It returns null for any other item type,
        /// or if Parent is not a MAPIFolder or its properties cannot be read.
        /// </summary>
        public FolderID GetFolderIDFromOutlookItem(object p_objOutlookItem, string p_strReaderID)
        {
            Microsoft.Office.Interop.Outlook.MAPIFolder objOutlookMailFolder = null;
            FolderID objFolderID = null;

            try
            {
                if (p_objOutlookItem is Microsoft.Office.Interop.Outlook.MailItem)
                {
                    objOutlookMailFolder = (Microsoft.Office.Interop.Outlook.MAPIFolder)(p_objOutlookItem as Microsoft.Office.Interop.Outlook.MailItem).Parent;
                    objFolderID = new FolderID(p_strReaderID, objOutlookMailFolder.StoreID, objOutlookMailFolder.EntryID, FolderType.Inbox);
                }
                else if (p_objOutlookItem is Microsoft.Office.Interop.Outlook.ContactItem)
                {
                    objOutlookMailFolder = (Microsoft.Office.Interop.Outlook.MAPIFolder)(p_objOutlookItem as Microsoft.Office.Interop.Outlook.ContactItem).Parent;
                    objFolderID = new FolderID(p_strReaderID, objOutlookMailFolder.StoreID, objOutlookMailFolder.EntryID, FolderType.Contact);
                }
                else if (p_objOutlookItem is Microsoft.Office.Interop.Outlook.AppointmentItem)
                {
                    objOutlookMailFolder = (Microsoft.Office.Interop.Outlook.MAPIFolder)(p_objOutlookItem as Microsoft.Office.Interop.Outlook.AppointmentItem).Parent;
                    objFolderID = new FolderID(p_strReaderID, objOutlookMailFolder.StoreID, objOutlookMailFolder.EntryID, FolderType.Calender);
                }
                else if (p_objOutlookItem is Microsoft.Office.Interop.Outlook.TaskItem)
                {
                    objOutlookMailFolder = (Microsoft.Office.Interop.Outlook.MAPIFolder)(p_objOutlookItem as Microsoft.Office.Interop.Outlook.TaskItem).Parent;
                    objFolderID = new FolderID(p_strReaderID, objOutlookMailFolder.StoreID, objOutlookMailFolder.EntryID, FolderType.Task);
                }
                else if (p_objOutlookItem is Microsoft.Office.Interop.Outlook.NoteItem)
                {
                    objOutlookMailFolder = (Microsoft.Office.Interop.Outlook.MAPIFolder)(p_objOutlookItem as Microsoft.Office.Interop.Outlook.NoteItem).Parent;
                    objFolderID = new FolderID(p_strReaderID, objOutlookMailFolder.StoreID, objOutlookMailFolder.EntryID, FolderType.Note);
                }
                else if (p_objOutlookItem is Microsoft.Office.Interop.Outlook.JournalItem)
                {
                    objOutlookMailFolder = (Microsoft.Office.Interop.Outlook.MAPIFolder)(p_objOutlookItem as Microsoft.Office.Interop.Outlook.JournalItem).Parent;
                    objFolderID = new FolderID(p_strReaderID, objOutlookMailFolder.StoreID, objOutlookMailFolder.EntryID, FolderType.Jornal);
                }
            }
            catch (Exception ex)
            {
                // Do nothing...
            }

            return objFolderID;
        }

        /// <summary>
        /// Dispatches on the runtime interop type to the matching converter. For every type except
        /// mail it first overwrites m_FolderType on the FolderID that was passed in, so the
        /// caller's object is modified. It returns null for unsupported types. It also returns null
        /// when p_strFolderID is null and the item is not mail, because the resulting
        /// NullReferenceException is caught.
        /// </summary>
        public GenericMessageItem GetSysMessagingGenericItemFromOutlookItem(object f_objOutlookItem, FolderID p_strFolderID)
        {
            GenericMessageItem objGenericMessageItem = null;
            try
            {
                if (f_objOutlookItem is Microsoft.Office.Interop.Outlook.MailItem)
                {
                    // The folder type is not set for mail here; GetSysMailItemFromOutlookMail
                    // derives it from the parent folder instead.
                    objGenericMessageItem = GetSysMailItemFromOutlookMail((Microsoft.Office.Interop.Outlook.MailItem)f_objOutlookItem, p_strFolderID);
                }
                else if (f_objOutlookItem is Microsoft.Office.Interop.Outlook.ContactItem)
                {
                    p_strFolderID.m_FolderType = (int)FolderType.Contact;
                    objGenericMessageItem = GetSysContactItemFromOutlookContact((Microsoft.Office.Interop.Outlook.ContactItem)f_objOutlookItem, p_strFolderID);
                }
                else if (f_objOutlookItem is Microsoft.Office.Interop.Outlook.AppointmentItem)
                {
                    p_strFolderID.m_FolderType = (int)FolderType.Calender;
                    objGenericMessageItem = GetSysCalenderItemFromOutlookCalender((Microsoft.Office.Interop.Outlook.AppointmentItem)f_objOutlookItem, p_strFolderID);
                }
                else if (f_objOutlookItem is Microsoft.Office.Interop.Outlook.TaskItem)
                {
                    p_strFolderID.m_FolderType = (int)FolderType.Task;
                    objGenericMessageItem = GetSysTaskItemFromOutlookTask((Microsoft.Office.Interop.Outlook.TaskItem)f_objOutlookItem, p_strFolderID);
                }
                else if (f_objOutlookItem is Microsoft.Office.Interop.Outlook.NoteItem)
                {
                    p_strFolderID.m_FolderType = (int)FolderType.Note;
                    objGenericMessageItem = GetSysNoteItemFromOutlookNote((Microsoft.Office.Interop.Outlook.NoteItem)f_objOutlookItem, p_strFolderID);
                }
                else if (f_objOutlookItem is Microsoft.Office.Interop.Outlook.JournalItem)
                {
                    p_strFolderID.m_FolderType = (int)FolderType.Jornal;
                    objGenericMessageItem = GetSysJournalItemFromOutlookJournal((Microsoft.Office.Interop.Outlook.JournalItem)f_objOutlookItem, p_strFolderID);
                }                
            }
            catch (Exception ex)
            {
                // do nothing...
            }

            return objGenericMessageItem;
        }

        /// <summary>
        /// Converts a journal entry. Each attachment is handled in its own try block, so one
        /// failing attachment is skipped and the rest are kept. An exception while copying
        /// properties returns the item with only the fields filled so far, and some attachments may
        /// already have been collected.
        /// </summary>
        private GenericMessageItem GetSysJournalItemFromOutlookJournal(Microsoft.Office.Interop.Outlook.JournalItem p_objOutlookJournalItem, FolderID p_strFolderID)
        {
            JournalItem objJournalItem = null;

            Attachment objSysAttachment = new Attachment();
            ArrayList objArrSysAttachments = new ArrayList();
            try
            {
                objJournalItem = new JournalItem();

                foreach (Microsoft.Office.Interop.Outlook.Attachment objOLAttachment in p_objOutlookJournalItem.Attachments)
                {
                    try
                    {
                        objSysAttachment = new Attachment();
                        // For journal, task, appointment and contact attachments the reader ID
                        // slot gets an empty string. Only mail attachments carry the reader ID.
                        AttachmentID objSysAttachmentId = new AttachmentID("", p_strFolderID.m_objMailboxId.m_strMailboxID, p_strFolderID.m_strFolderID, p_objOutlookJournalItem.EntryID, objOLAttachment.Index.ToString(), IPMClassType.JOURNAL);

                        if (!System.IO.Directory.Exists(Common.m_objFastSearchInputParams.m_strAppDestinationPath))
                            System.IO.Directory.CreateDirectory(Common.m_objFastSearchInputParams.m_strAppDestinationPath);

                        string strAttachmentFilePath = Common.m_objFastSearchInputParams.m_strAppDestinationPath + "\\" + System.IO.Path.GetFileName(objOLAttachment.FileName);

                        objSysAttachment.Attachment_ID = objSysAttachmentId;
                        objSysAttachment.FileName = objOLAttachment.FileName;
                        objSysAttachment.FileSize = objOLAttachment.Size;
                        objSysAttachment.Extension = System.IO.Path.GetExtension(objOLAttachment.FileName.ToString());
                        objOLAttachment.SaveAsFile(strAttachmentFilePath);
                        objSysAttachment.AsArray = System.IO.File.ReadAllBytes(strAttachmentFilePath);
                        System.IO.File.Delete(strAttachmentFilePath);
                        objArrSysAttachments.Add(objSysAttachment);

                        // Clearing the reference only matters for the next pass; a new Attachment
                        // is created at the top of every iteration.
                        objSysAttachment = null;
                    }
                    catch (Exception ex)
                    {
                        // Do nothing...
                    }
                }
                objJournalItem.Attachments = objArrSysAttachments;
                objJournalItem.BillingInformation = p_objOutlookJournalItem.BillingInformation;
                objJournalItem.Body = p_objOutlookJournalItem.Body;
                objJournalItem.Categories = p_objOutlookJournalItem.Categories;
                objJournalItem.Companies = p_objOutlookJournalItem.Companies;
                objJournalItem.ContactNames = p_objOutlookJournalItem.ContactNames;
                objJournalItem.ConversationIndex = p_objOutlookJournalItem.ConversationIndex;
                objJournalItem.ConversationTopic = p_objOutlookJournalItem.ConversationTopic;
                objJournalItem.CreationTime = p_objOutlookJournalItem.CreationTime;
                objJournalItem.DocPosted = p_objOutlookJournalItem.DocPosted;
                objJournalItem.DocPrinted = p_objOutlookJournalItem.DocPrinted;
                objJournalItem.DocRouted = p_objOutlookJournalItem.DocRouted;
                objJournalItem.DocSaved = p_objOutlookJournalItem.DocSaved;
                objJournalItem.Duration = p_objOutlookJournalItem.Duration;
                objJournalItem.End = p_objOutlookJournalItem.End;
                objJournalItem.EntryID = p_objOutlookJournalItem.EntryID;
                objJournalItem.LastModificationTime = p_objOutlookJournalItem.LastModificationTime;
                objJournalItem.MessageClass = p_objOutlookJournalItem.MessageClass;
                objJournalItem.Mileage = p_objOutlookJournalItem.Mileage;
                objJournalItem.NoAging = p_objOutlookJournalItem.NoAging;
                objJournalItem.OutlookInternalVersion = p_objOutlookJournalItem.OutlookInternalVersion;
                objJournalItem.OutlookVersion = p_objOutlookJournalItem.OutlookVersion;
                // Interop enums are stored as their integer values so that the message model does
                // not depend on the interop assembly.
                objJournalItem.Sensitivity = Convert.ToInt32(p_objOutlookJournalItem.Sensitivity);
                objJournalItem.Size = p_objOutlookJournalItem.Size;
                objJournalItem.Subject = p_objOutlookJournalItem.Subject;
                objJournalItem.Type = p_objOutlookJournalItem.Type;
                objJournalItem.UnRead = p_objOutlookJournalItem.UnRead;
                JournalID objJournalId = new JournalID(p_strFolderID.m_objMailboxId.m_strReaderID, p_strFolderID.m_objMailboxId.m_strMailboxID, p_strFolderID.m_strFolderID, objJournalItem.EntryID);
                objJournalItem.Journal_ID = objJournalId;
                
                objJournalItem.m_objIPMClassType = IPMClassType.JOURNAL;
                objJournalItem.IPMClass = Convert.ToString(IPMClassType.JOURNAL);
            }
            catch (Exception ex)
            {

            }

            return objJournalItem;
        }

        /// <summary>
        /// Converts a note. Attachments are not read, so the list declared above stays unused. BCC
        /// is set to an empty string explicitly. The IPM class is EMAIL, not a note-specific class.
        /// </summary>
        private GenericMessageItem GetSysNoteItemFromOutlookNote(Microsoft.Office.Interop.Outlook.NoteItem p_objOutlookNoteItem, FolderID p_strFolderID)
        {
            NoteItem objNoteItem = null;

            Attachment objSysAttachment = new Attachment();
            ArrayList objArrSysAttachments = new ArrayList();
            try
            {
                objNoteItem = new NoteItem();

                //Read logging properties from outlook item and set it in sysMessagingItem
                objNoteItem.BCC = "";
                objNoteItem.Body = p_objOutlookNoteItem.Body;
                objNoteItem.Categories = p_objOutlookNoteItem.Categories;
                objNoteItem.CreationTime = p_objOutlookNoteItem.CreationTime;
                objNoteItem.EntryID = p_objOutlookNoteItem.EntryID;
                objNoteItem.Height = p_objOutlookNoteItem.Height;
                objNoteItem.LastModificationTime = p_objOutlookNoteItem.LastModificationTime;
                objNoteItem.Left = p_objOutlookNoteItem.Left;
                objNoteItem.MessageClass = p_objOutlookNoteItem.MessageClass;
                objNoteItem.Size = p_objOutlookNoteItem.Size;
                objNoteItem.Subject = p_objOutlookNoteItem.Subject;
                objNoteItem.Top = p_objOutlookNoteItem.Top;
                objNoteItem.Width = p_objOutlookNoteItem.Width;
                NoteID objNoteId = new NoteID(p_strFolderID.m_objMailboxId.m_strReaderID, p_strFolderID.m_objMailboxId.m_strMailboxID, p_strFolderID.m_strFolderID, objNoteItem.EntryID);
                objNoteItem.Note_ID = objNoteId;
                objNoteItem.m_objIPMClassType = IPMClassType.EMAIL;
                objNoteItem.IPMClass = Convert.ToString(IPMClassType.EMAIL);
            }
            catch (Exception ex)
            {

            }

            return objNoteItem;
        }

        /// <summary>
        /// Converts a task with the same per-attachment error handling as journal entries.
        /// ActualWork is copied before the attachment loop, so it is set even if the loop throws.
        /// </summary>
        private GenericMessageItem GetSysTaskItemFromOutlookTask(Microsoft.Office.Interop.Outlook.TaskItem p_objOutlookTaskItem, FolderID p_strFolderID)
        {
            TaskItem objTaskItem = null;

            Attachment objSysAttachment = new Attachment();
            ArrayList objArrSysAttachments = new ArrayList();
            try
            {
                objTaskItem = new TaskItem();

                //Read logging properties from outlook item and set it in sysMessagingItem
                objTaskItem.ActualWork = p_objOutlookTaskItem.ActualWork;
                foreach (Microsoft.Office.Interop.Outlook.Attachment objOLAttachment in p_objOutlookTaskItem.Attachments)
                {
                    try
                    {
                        objSysAttachment = new Attachment();
                        AttachmentID objSysAttachmentId = new AttachmentID("", p_strFolderID.m_objMailboxId.m_strMailboxID, p_strFolderID.m_strFolderID, p_objOutlookTaskItem.EntryID, objOLAttachment.Index.ToString(), IPMClassType.TASK);

                        if (!System.IO.Directory.Exists(Common.m_objFastSearchInputParams.m_strAppDestinationPath))
                            System.IO.Directory.CreateDirectory(Common.m_objFastSearchInputParams.m_strAppDestinationPath);

                        string strAttachmentFilePath = Common.m_objFastSearchInputParams.m_strAppDestinationPath + "\\" + System.IO.Path.GetFileName(objOLAttachment.FileName);

                        objSysAttachment.Attachment_ID = objSysAttachmentId;
                        objSysAttachment.FileName = objOLAttachment.FileName;
                        objSysAttachment.FileSize = objOLAttachment.Size;
                        objSysAttachment.Extension = System.IO.Path.GetExtension(objOLAttachment.FileName.ToString());
                        objOLAttachment.SaveAsFile(strAttachmentFilePath);
                        objSysAttachment.AsArray = System.IO.File.ReadAllBytes(strAttachmentFilePath);
                        System.IO.File.Delete(strAttachmentFilePath);
                        objArrSysAttachments.Add(objSysAttachment);

                        objSysAttachment = null;
                    }
                    catch (Exception ex)
                    {
                        // Do nothing...
                    }
                }
                objTaskItem.Attachments = objArrSysAttachments;
                objTaskItem.BillingInformation = p_objOutlookTaskItem.BillingInformation;
                objTaskItem.Body = p_objOutlookTaskItem.Body;
                objTaskItem.CardData = p_objOutlookTaskItem.CardData;
                objTaskItem.Categories = p_objOutlookTaskItem.Categories;
                objTaskItem.Companies = p_objOutlookTaskItem.Companies;
                objTaskItem.Complete = p_objOutlookTaskItem.Complete;
                objTaskItem.ContactNames = p_objOutlookTaskItem.ContactNames;
                objTaskItem.Contacts = p_objOutlookTaskItem.Contacts;
                objTaskItem.ConversationIndex = p_objOutlookTaskItem.ConversationIndex;
                objTaskItem.ConversationTopic = p_objOutlookTaskItem.ConversationTopic;
                objTaskItem.CreationTime = p_objOutlookTaskItem.CreationTime;
                objTaskItem.DateCompleted = p_objOutlookTaskItem.DateCompleted;
                objTaskItem.DelegationState = Convert.ToInt32(p_objOutlookTaskItem.DelegationState);
                objTaskItem.Delegator = p_objOutlookTaskItem.Delegator;
                // DownloadState is reduced to a boolean: any nonzero enum value becomes true.
                objTaskItem.DownloadPictures = Convert.ToBoolean(p_objOutlookTaskItem.DownloadState);
                objTaskItem.DueDate = p_objOutlookTaskItem.DueDate;
                objTaskItem.EntryID = p_objOutlookTaskItem.EntryID;
                objTaskItem.Importance = Convert.ToInt32(p_objOutlookTaskItem.Importance);
                objTaskItem.InternetCodepage = p_objOutlookTaskItem.InternetCodepage;
                objTaskItem.IsRecurring = p_objOutlookTaskItem.IsRecurring;
                objTaskItem.LastModificationTime = p_objOutlookTaskItem.LastModificationTime;
                objTaskItem.MessageClass = p_objOutlookTaskItem.MessageClass;
                objTaskItem.Mileage = p_objOutlookTaskItem.Mileage;
                objTaskItem.NoAging = p_objOutlookTaskItem.NoAging;
                objTaskItem.Ordinal = p_objOutlookTaskItem.Ordinal;
                objTaskItem.OutlookInternalVersion = p_objOutlookTaskItem.OutlookInternalVersion;
                objTaskItem.OutlookVersion = p_objOutlookTaskItem.OutlookVersion;
                objTaskItem.Owner = p_objOutlookTaskItem.Owner;
                objTaskItem.Ownership = Convert.ToInt32(p_objOutlookTaskItem.Ownership);
                objTaskItem.PercentComplete = p_objOutlookTaskItem.PercentComplete;
                objTaskItem.ReminderOverrideDefault = p_objOutlookTaskItem.ReminderOverrideDefault;
                objTaskItem.ReminderPlaySound = p_objOutlookTaskItem.ReminderPlaySound;
                objTaskItem.ReminderSet = p_objOutlookTaskItem.ReminderSet;
                objTaskItem.ReminderSoundFile = p_objOutlookTaskItem.ReminderSoundFile;
                objTaskItem.ReminderTime = p_objOutlookTaskItem.ReminderTime;
                objTaskItem.Role = p_objOutlookTaskItem.Role;
                objTaskItem.SchedulePlusPriority = p_objOutlookTaskItem.SchedulePlusPriority;
                objTaskItem.Sensitivity = Convert.ToInt32(p_objOutlookTaskItem.Sensitivity);
                objTaskItem.Size = p_objOutlookTaskItem.Size;
                objTaskItem.StartDate = p_objOutlookTaskItem.StartDate;
                // The interop status is cast through int into the model's Status enum. This relies
                // on both enums having the same numeric values.
                objTaskItem.Status = (Status)Convert.ToInt32(p_objOutlookTaskItem.Status);
                objTaskItem.StatusOnCompletionRecipients = p_objOutlookTaskItem.StatusOnCompletionRecipients;
                objTaskItem.StatusUpdateRecipients = p_objOutlookTaskItem.StatusUpdateRecipients;
                objTaskItem.Subject = p_objOutlookTaskItem.Subject;
                objTaskItem.TeamTask = p_objOutlookTaskItem.TeamTask;
                objTaskItem.TotalWork = p_objOutlookTaskItem.TotalWork;
                objTaskItem.UnRead = p_objOutlookTaskItem.UnRead;
                TaskID objTaskId = new TaskID(p_strFolderID.m_objMailboxId.m_strReaderID, p_strFolderID.m_objMailboxId.m_strMailboxID, p_strFolderID.m_strFolderID, objTaskItem.EntryID);
                objTaskItem.Task_ID = objTaskId;
                objTaskItem.m_objIPMClassType = IPMClassType.TASK;
                objTaskItem.IPMClass = Convert.ToString(IPMClassType.TASK);
            }
            catch (Exception ex)
            {

            }

            return objTaskItem;
        }

        /// <summary>
        /// Converts an appointment. Here the directory check runs outside the per-attachment try
        /// block, so a failure to create the folder ends the whole conversion.
        /// </summary>
        private GenericMessageItem GetSysCalenderItemFromOutlookCalender(Microsoft.Office.Interop.Outlook.AppointmentItem p_objAppointmentItem, FolderID p_strFolderID)
        {
            AppointmentItem objAppointmentItem = null;

            Attachment objSysAttachment = new Attachment();
            ArrayList objArrSysAttachments = new ArrayList();
            try
            {
                objAppointmentItem = new AppointmentItem();

                //Read logging properties from outlook item and set it in sysMessagingItem
                objAppointmentItem.AllDayEvent = p_objAppointmentItem.AllDayEvent;
                foreach (Microsoft.Office.Interop.Outlook.Attachment objOLAttachment in p_objAppointmentItem.Attachments)
                {
                    objSysAttachment = new Attachment();
                    AttachmentID objSysAttachmentId = new AttachmentID("", p_strFolderID.m_objMailboxId.m_strMailboxID, p_strFolderID.m_strFolderID, p_objAppointmentItem.EntryID, objOLAttachment.Index.ToString(), IPMClassType.APPOINTMENT);

                    if (!System.IO.Directory.Exists(Common.m_objFastSearchInputParams.m_strAppDestinationPath))
                        System.IO.Directory.CreateDirectory(Common.m_objFastSearchInputParams.m_strAppDestinationPath);

                    try
                    {
                        string strAttachmentFilePath = Common.m_objFastSearchInputParams.m_strAppDestinationPath + "\\" + System.IO.Path.GetFileName(objOLAttachment.FileName);

                        objSysAttachment.Attachment_ID = objSysAttachmentId;
                        objSysAttachment.FileName = objOLAttachment.FileName;
                        objSysAttachment.FileSize = objOLAttachment.Size;
                        objSysAttachment.Extension = System.IO.Path.GetExtension(objOLAttachment.FileName.ToString());
                        objOLAttachment.SaveAsFile(strAttachmentFilePath);
                        objSysAttachment.AsArray = System.IO.File.ReadAllBytes(strAttachmentFilePath);
                        System.IO.File.Delete(strAttachmentFilePath);
                        objArrSysAttachments.Add(objSysAttachment);

                        objSysAttachment = null;
                    }
                    catch (Exception ex)
                    {
                        // Do nothing...
                    }
                }
                objAppointmentItem.Attachments = objArrSysAttachments;
                objAppointmentItem.BillingInformation = p_objAppointmentItem.BillingInformation;
                objAppointmentItem.Body = p_objAppointmentItem.Body;
                objAppointmentItem.BusyStatus = Convert.ToInt32(p_objAppointmentItem.BusyStatus);
                objAppointmentItem.Categories = p_objAppointmentItem.Categories;
                objAppointmentItem.Companies = p_objAppointmentItem.Companies;
                objAppointmentItem.ConferenceServerAllowExternal = p_objAppointmentItem.ConferenceServerAllowExternal;
                objAppointmentItem.ConferenceServerPassword = p_objAppointmentItem.ConferenceServerPassword;
                objAppointmentItem.ConversationIndex = p_objAppointmentItem.ConversationIndex;
                objAppointmentItem.ConversationTopic = p_objAppointmentItem.ConversationTopic;
                objAppointmentItem.CreationTime = p_objAppointmentItem.CreationTime;
                objAppointmentItem.Duration = p_objAppointmentItem.Duration;
                objAppointmentItem.End = p_objAppointmentItem.End;
                objAppointmentItem.EndInEndTimeZone = p_objAppointmentItem.EndInEndTimeZone;
                // Only the time zone's standard designation string is kept. If EndTimeZone is
                // null, the exception drops every field that follows.
                objAppointmentItem.EndTimeZone = p_objAppointmentItem.EndTimeZone.StandardDesignation.ToString();
                objAppointmentItem.EndUTC = p_objAppointmentItem.EndUTC;
                objAppointmentItem.EntryID = p_objAppointmentItem.EntryID;
                objAppointmentItem.ForceUpdateToAllAttendees = p_objAppointmentItem.ForceUpdateToAllAttendees;
                objAppointmentItem.GlobalAppointmentID = p_objAppointmentItem.GlobalAppointmentID;
                objAppointmentItem.Importance = Convert.ToInt32(p_objAppointmentItem.Importance);
                objAppointmentItem.InternetCodepage = p_objAppointmentItem.InternetCodepage;
                objAppointmentItem.IsOnlineMeeting = p_objAppointmentItem.IsOnlineMeeting;
                objAppointmentItem.IsRecurring = p_objAppointmentItem.IsRecurring;
                objAppointmentItem.LastModificationTime = p_objAppointmentItem.LastModificationTime;
                objAppointmentItem.Location = p_objAppointmentItem.Location;
                objAppointmentItem.MeetingStatus = Convert.ToInt32(p_objAppointmentItem.MeetingStatus);
                objAppointmentItem.MeetingWorkspaceURL = p_objAppointmentItem.MeetingWorkspaceURL;
                objAppointmentItem.MessageClass = p_objAppointmentItem.MessageClass;
                objAppointmentItem.Mileage = p_objAppointmentItem.Mileage;
                objAppointmentItem.NetMeetingAutoStart = p_objAppointmentItem.NetMeetingAutoStart;
                objAppointmentItem.NetMeetingDocPathName = p_objAppointmentItem.NetMeetingDocPathName;
                objAppointmentItem.NetMeetingOrganizerAlias = p_objAppointmentItem.NetMeetingOrganizerAlias;
                objAppointmentItem.NetMeetingServer = p_objAppointmentItem.NetMeetingServer;
                objAppointmentItem.NetMeetingType = Convert.ToInt32(p_objAppointmentItem.NetMeetingType);
                objAppointmentItem.NetShowURL = p_objAppointmentItem.NetShowURL;
                objAppointmentItem.NoAging = p_objAppointmentItem.NoAging;
                objAppointmentItem.OptionalAttendees = p_objAppointmentItem.OptionalAttendees;
                objAppointmentItem.Organizer = p_objAppointmentItem.Organizer;
                objAppointmentItem.OutlookInternalVersion = p_objAppointmentItem.OutlookInternalVersion;
                objAppointmentItem.OutlookVersion = p_objAppointmentItem.OutlookVersion;
                objAppointmentItem.RecurrenceState = p_objAppointmentItem.RecurrenceState.ToString();
                objAppointmentItem.ReminderMinutesBeforeStart = p_objAppointmentItem.ReminderMinutesBeforeStart;
                objAppointmentItem.ReminderOverrideDefault = p_objAppointmentItem.ReminderOverrideDefault;
                objAppointmentItem.ReminderPlaySound = p_objAppointmentItem.ReminderPlaySound;
                objAppointmentItem.ReminderSet = p_objAppointmentItem.ReminderSet;
                objAppointmentItem.ReminderSoundFile = p_objAppointmentItem.ReminderSoundFile;
                objAppointmentItem.ReplyTime = p_objAppointmentItem.ReplyTime;
                objAppointmentItem.RequiredAttendees = p_objAppointmentItem.RequiredAttendees;
                objAppointmentItem.Resources = p_objAppointmentItem.Resources;
                objAppointmentItem.ResponseRequested = p_objAppointmentItem.ResponseRequested;
                objAppointmentItem.ResponseStatus = Convert.ToInt32(p_objAppointmentItem.ResponseStatus);
                objAppointmentItem.Sensitivity = Convert.ToInt32(p_objAppointmentItem.Sensitivity);
                objAppointmentItem.Size = p_objAppointmentItem.Size;
                objAppointmentItem.Start = p_objAppointmentItem.Start;
                objAppointmentItem.StartInStartTimeZone = p_objAppointmentItem.StartInStartTimeZone;
                objAppointmentItem.StartTimeZone = p_objAppointmentItem.StartTimeZone.StandardDesignation.ToString();
                objAppointmentItem.StartUTC = p_objAppointmentItem.StartUTC;
                objAppointmentItem.Subject = p_objAppointmentItem.Subject;
                objAppointmentItem.UnRead = p_objAppointmentItem.UnRead;
                // EntryID was just copied from the interop item. If it is null, ToString throws
                // and the ID and IPM class are never set.
                AppointmentID objAppointmentId = new AppointmentID(p_strFolderID.m_objMailboxId.m_strReaderID, p_strFolderID.m_objMailboxId.m_strMailboxID, p_strFolderID.m_strFolderID, objAppointmentItem.EntryID.ToString());
                objAppointmentItem.Appointment_ID = objAppointmentId;
                objAppointmentItem.IPMClass = Convert.ToString(IPMClassType.APPOINTMENT);
                objAppointmentItem.m_objIPMClassType = IPMClassType.APPOINTMENT;
													}
			catch (Exception ex)
			{

				}

				return objAppointmentItem;
			}

			/// <summary>
			/// Converts a mail item. Recipients are enumerated but nothing is stored, so only the
			/// To, CC and BCC strings carry recipient data. Attachments are processed after the ID
			/// is built, and unlike the other converters they have no try block per attachment.
			/// </summary>
			internal Mail GetSysMailItemFromOutlookMail(Microsoft.Office.Interop.Outlook.MailItem f_objOutlookMailItem, FolderID p_strFolderID)
			{
			    Mail objMail = null;
			
					Attachment objSysAttachment = new Attachment();
					ArrayList objArrSysAttachments = new ArrayList();
					try
					{
							objMail = new Mail();
			
							//Read logging properties from outlook item and set it in sysMessagingItem
							objMail.AlternateRecipientAllowed = f_objOutlookMailItem.AlternateRecipientAllowed;
							objMail.AutoForwarded = f_objOutlookMailItem.AutoForwarded;
							objMail.BCC = f_objOutlookMailItem.BCC;
							objMail.BillingInformation = f_objOutlookMailItem.BillingInformation;
							objMail.Body = f_objOutlookMailItem.Body;
							objMail.BodyFormat = Convert.ToInt32(f_objOutlookMailItem.BodyFormat);
							objMail.Categories = f_objOutlookMailItem.Categories;
							objMail.CC = f_objOutlookMailItem.CC;
							objMail.Companies = f_objOutlookMailItem.Companies;
							objMail.ConversationIndex = f_objOutlookMailItem.ConversationIndex;
							objMail.ConversationTopic = f_objOutlookMailItem.ConversationTopic;
							objMail.CreationTime = f_objOutlookMailItem.CreationTime;
							objMail.DeferredDeliveryTime = f_objOutlookMailItem.DeferredDeliveryTime;
							objMail.DeleteAfterSubmit = f_objOutlookMailItem.DeleteAfterSubmit;
							objMail.ExpiryTime = f_objOutlookMailItem.ExpiryTime;
							objMail.FlagDueBy = f_objOutlookMailItem.FlagDueBy;
							objMail.FlagIcon = Convert.ToInt32(f_objOutlookMailItem.FlagIcon);
							objMail.FlagRequest = f_objOutlookMailItem.FlagRequest;
							// Flags and FlagStatus both get the numeric value of FlagStatus.
							objMail.Flags = Convert.ToInt32(f_objOutlookMailItem.FlagStatus);
							objMail.FlagStatus = Convert.ToInt32(f_objOutlookMailItem.FlagStatus);
            
							objMail.HTMLBody = f_objOutlookMailItem.HTMLBody;
							objMail.Importance =Convert.ToInt32(f_objOutlookMailItem.Importance);
							objMail.InternetCodepage = f_objOutlookMailItem.InternetCodepage;
							// Items converted here are always marked as not deleted.
							objMail.IsDeleted = false;
							objMail.LastModificationTime = f_objOutlookMailItem.LastModificationTime;
							objMail.MessageClass = f_objOutlookMailItem.MessageClass;
							objMail.Mileage = f_objOutlookMailItem.Mileage;
							objMail.NoAging = f_objOutlookMailItem.NoAging;
							objMail.OriginatorDeliveryReportRequested = f_objOutlookMailItem.OriginatorDeliveryReportRequested;
							objMail.OutlookInternalVersion = f_objOutlookMailItem.OutlookInternalVersion;
							objMail.OutlookVersion = f_objOutlookMailItem.OutlookVersion;
							// Convert.ToString on the COM Parent object gives the wrapper's type
							// name rather than a folder path or ID.
							objMail.Parent = Convert.ToString(f_objOutlookMailItem.Parent);
							objMail.ReadReceiptRequested = f_objOutlookMailItem.ReadReceiptRequested;
							objMail.ReceivedByEntryID = f_objOutlookMailItem.ReceivedByEntryID;
							objMail.ReceivedByName = f_objOutlookMailItem.ReceivedByName;
							objMail.ReceivedDateTime = f_objOutlookMailItem.ReceivedTime;
							objMail.ReceivedOnBehalfOfEntryID = f_objOutlookMailItem.ReceivedOnBehalfOfEntryID;
							objMail.ReceivedOnBehalfOfName = f_objOutlookMailItem.ReceivedOnBehalfOfName;
							objMail.RecipientReassignmentProhibited = f_objOutlookMailItem.RecipientReassignmentProhibited;
							foreach (Microsoft.Office.Interop.Outlook.Recipient recipient in f_objOutlookMailItem.Recipients)
							{
				
							}
							objMail.ReminderOverrideDefault = f_objOutlookMailItem.ReminderOverrideDefault;
							objMail.ReminderPlaySound = f_objOutlookMailItem.ReminderPlaySound;
							objMail.ReminderSet = f_objOutlookMailItem.ReminderSet;
							objMail.ReminderSoundFile = f_objOutlookMailItem.ReminderSoundFile;
							objMail.ReminderTime = f_objOutlookMailItem.ReminderTime;
							objMail.ReplyRecipientNames = f_objOutlookMailItem.ReplyRecipientNames;
							// ReplyTo gets the reply recipient display names, the same string as
							// ReplyRecipientNames.
							objMail.ReplyTo = f_objOutlookMailItem.ReplyRecipientNames;
							objMail.SenderEmailAddress = f_objOutlookMailItem.SenderEmailAddress;
							objMail.SenderEmailType = f_objOutlookMailItem.SenderEmailType;
							objMail.SenderName = f_objOutlookMailItem.SenderName;
							objMail.Sensitivity = Convert.ToInt32(f_objOutlookMailItem.Sensitivity);
							objMail.Sent = f_objOutlookMailItem.Sent;
							objMail.SentOn = f_objOutlookMailItem.SentOn;
							objMail.SentOnBehalfOfName = f_objOutlookMailItem.SentOnBehalfOfName;
							objMail.Size = f_objOutlookMailItem.Size;
							objMail.Subject = f_objOutlookMailItem.Subject;
							objMail.Submitted = Convert.ToString(f_objOutlookMailItem.Submitted);
							objMail.To = f_objOutlookMailItem.To;
							objMail.UnRead = f_objOutlookMailItem.UnRead;
							objMail.VotingOptions = f_objOutlookMailItem.VotingOptions;
							objMail.VotingResponse = f_objOutlookMailItem.VotingResponse;
							// The store entry ID is kept twice: in RemoteEID and in EntryID below.
							objMail.RemoteEID = f_objOutlookMailItem.EntryID.ToString();
							MailID objMailId = new MailID(p_strFolderID.m_objMailboxId.m_strReaderID, p_strFolderID.m_objMailboxId.m_strMailboxID, p_strFolderID.m_strFolderID, f_objOutlookMailItem.EntryID.ToString());
                
							// Overrides the folder type that the caller put into the folder ID.
							// The value comes from the parent folder's DefaultItemType, so a mail
							// item stored in a contacts folder is tagged as Contact, not Inbox.
							// This runs only after the MailID has been built from p_strFolderID.
							objMailId.m_objFolderID.m_FolderType = GetFolderType(((Microsoft.Office.Interop.Outlook.MAPIFolder)f_objOutlookMailItem.Parent).DefaultItemType);
                
							objMail.m_objMailID = objMailId;
							objMail.EntryID = f_objOutlookMailItem.EntryID.ToString();
							objMail.IPMClass = Convert.ToString( IPMClassType.EMAIL);
							objMail.m_objIPMClassType = IPMClassType.EMAIL;
							////Set Attachments
							foreach (Microsoft.Office.Interop.Outlook.Attachment objOLAttachment in f_objOutlookMailItem.Attachments)
							{
								objSysAttachment = new Attachment();
								AttachmentID objSysAttachmentId = new AttachmentID(p_strFolderID.m_objMailboxId.m_strReaderID, p_strFolderID.m_objMailboxId.m_strMailboxID, p_strFolderID.m_strFolderID, f_objOutlookMailItem.EntryID, objOLAttachment.Index.ToString(), IPMClassType.EMAIL);

								if (!System.IO.Directory.Exists(Common.m_objFastSearchInputParams.m_strAppDestinationPath))
										System.IO.Directory.CreateDirectory(Common.m_objFastSearchInputParams.m_strAppDestinationPath);

								// A new GUID is put in front of the file name so that two
								// attachments with the same name, on this item or on another,
								// never write to the same temporary file. The other converters use
								// the bare file name, so same-named attachments there share one
								// path.
								string strAttachmentFilePath = Common.m_objFastSearchInputParams.m_strAppDestinationPath + "\\" + System.Guid.NewGuid() + System.IO.Path.GetFileName(objOLAttachment.FileName);

								objSysAttachment.Attachment_ID = objSysAttachmentId;
								objSysAttachment.FileName = objOLAttachment.FileName;
								objSysAttachment.FileSize = objOLAttachment.Size;
								objSysAttachment.Extension = System.IO.Path.GetExtension(objOLAttachment.FileName.ToString());
								// An attachment that fails to save or read back is left out; the
								// remaining attachments are still copied.
								try
								{
								  objOLAttachment.SaveAsFile(strAttachmentFilePath);
								  objSysAttachment.AsArray = System.IO.File.ReadAllBytes(strAttachmentFilePath);
								  System.IO.File.Delete(strAttachmentFilePath);
								  objArrSysAttachments.Add(objSysAttachment);
																					}
								catch (Exception ex)
								{
				
								}

								objSysAttachment = null;
							}

							objMail.Attachments = objArrSysAttachments;

					}
					catch (Exception ex)
					{

					}

					return objMail;
			}

            /// <summary>
            /// Maps the folder's default item type to the numeric FolderType code. Any type not
            /// listed, for example distribution lists or posts, falls back to Inbox. Rethrowing
            /// with "throw ex" resets the stack trace, although the switch itself cannot throw.
            /// </summary>
            private int GetFolderType(Microsoft.Office.Interop.Outlook.OlItemType p_enumItemType)
            {
                int l_intFolderType = 0;

                try
                {
                    switch (p_enumItemType)
                    {
                        case Microsoft.Office.Interop.Outlook.OlItemType.olMailItem:
                            l_intFolderType = (int)FolderType.Inbox;
                            break;

                        case Microsoft.Office.Interop.Outlook.OlItemType.olContactItem:
                            l_intFolderType = (int)FolderType.Contact;
                            break;

                        case Microsoft.Office.Interop.Outlook.OlItemType.olAppointmentItem:
                            l_intFolderType = (int)FolderType.Calender;
                            break;

                        case Microsoft.Office.Interop.Outlook.OlItemType.olTaskItem:
                            l_intFolderType = (int)FolderType.Task;
                            break;

                        case Microsoft.Office.Interop.Outlook.OlItemType.olJournalItem:
                            l_intFolderType = (int)FolderType.Jornal;
                            break;

                        case Microsoft.Office.Interop.Outlook.OlItemType.olNoteItem:
                            l_intFolderType = (int)FolderType.Note;
                            break;

                        default:
                            l_intFolderType = (int)FolderType.Inbox;
                            break;
                    }
                }
                catch (Exception ex)
                {
                    throw ex;
                }

                return l_intFolderType;
            }

			/// <summary>
			/// Converts a contact. Attachments are captured before most fields, so a property read
			/// that throws later still leaves the attachment list assigned.
			/// </summary>
			internal ContactItem GetSysContactItemFromOutlookContact(Microsoft.Office.Interop.Outlook.ContactItem f_objContactItem, FolderID p_strFolderID)
			{
			    ContactItem objContact = null;
			
					Attachment objSysAttachment = new Attachment();
					ArrayList objArrSysAttachments = new ArrayList();
					try
					{
							objContact = new ContactItem();
							objContact.Anniversary = f_objContactItem.Anniversary;
							objContact.AssistantName = f_objContactItem.AssistantName;
							objContact.AssistantTelephoneNumber = f_objContactItem.AssistantTelephoneNumber;
							foreach (Microsoft.Office.Interop.Outlook.Attachment objOLAttachment in f_objContactItem.Attachments)
							{
								objSysAttachment = new Attachment();
								AttachmentID objSysAttachmentId = new AttachmentID("", p_strFolderID.m_objMailboxId.m_strMailboxID, p_strFolderID.m_strFolderID, f_objContactItem.EntryID, objOLAttachment.Index.ToString(), IPMClassType.CONTACT);

								if (!System.IO.Directory.Exists(Common.m_objFastSearchInputParams.m_strAppDestinationPath))
										System.IO.Directory.CreateDirectory(Common.m_objFastSearchInputParams.m_strAppDestinationPath);

								try
								{
										string strAttachmentFilePath = Common.m_objFastSearchInputParams.m_strAppDestinationPath + "\\" + System.IO.Path.GetFileName(objOLAttachment.FileName);

										objSysAttachment.Attachment_ID = objSysAttachmentId;
										objSysAttachment.FileName = objOLAttachment.FileName;
										objSysAttachment.FileSize = objOLAttachment.Size;
										objSysAttachment.Extension = System.IO.Path.GetExtension(objOLAttachment.FileName.ToString());
										objOLAttachment.SaveAsFile(strAttachmentFilePath);
										objSysAttachment.AsArray = System.IO.File.ReadAllBytes(strAttachmentFilePath);
										System.IO.File.Delete(strAttachmentFilePath);
										objArrSysAttachments.Add(objSysAttachment);

										objSysAttachment = null;
								}
								catch (Exception ex)
								{
								
								}
							}

							objContact.Attachments = objArrSysAttachments;
							
							// HasPicture is set here from the attachment count, but it is
							// overwritten further down by the item's own HasPicture property. This
							// assignment therefore only survives if a property read in between
							// throws.
							if (objContact.Attachments.Count > 0)
									objContact.HasPicture = true;

							// AutoForwarded is filled from AutoResolvedWinner, not from a
							// forwarding flag.
							objContact.AutoForwarded = f_objContactItem.AutoResolvedWinner;
							
							objContact.BillingInformation = f_objContactItem.BillingInformation;
							objContact.Birthday = f_objContactItem.Birthday;
							objContact.Body = f_objContactItem.Body;
							objContact.Business2TelephoneNumber = f_objContactItem.Business2TelephoneNumber;
							objContact.BusinessAddress = f_objContactItem.BusinessAddress;
							objContact.BusinessAddressCity = f_objContactItem.BusinessAddressCity;
							objContact.BusinessAddressCountry = f_objContactItem.BusinessAddressCountry;
							objContact.BusinessAddressPostalCode = f_objContactItem.BusinessAddressPostalCode;
							objContact.BusinessAddressPostOfficeBox = f_objContactItem.BusinessAddressPostOfficeBox;
							objContact.BusinessAddressState = f_objContactItem.BusinessAddressState;
							objContact.BusinessAddressStreet = f_objContactItem.BusinessAddressStreet;
							objContact.BusinessFaxNumber = f_objContactItem.BusinessFaxNumber;
							objContact.BusinessHomePage = f_objContactItem.BusinessHomePage;
							objContact.BusinessTelephoneNumber = f_objContactItem.BusinessTelephoneNumber;
							objContact.CallbackTelephoneNumber = f_objContactItem.CallbackTelephoneNumber;
							objContact.CarTelephoneNumber = f_objContactItem.CarTelephoneNumber;
							objContact.Categories = f_objContactItem.Categories;
							objContact.Children = f_objContactItem.Children;
							objContact.Companies = f_objContactItem.Companies;
							objContact.CompanyAndFullName = f_objContactItem.CompanyAndFullName;
							objContact.CompanyLastFirstNoSpace = f_objContactItem.CompanyLastFirstNoSpace;
							objContact.CompanyLastFirstSpaceOnly = f_objContactItem.CompanyLastFirstSpaceOnly;
							objContact.CompanyMainTelephoneNumber = f_objContactItem.CompanyMainTelephoneNumber;
							objContact.CompanyName = f_objContactItem.CompanyName;
							objContact.ComputerNetworkName = f_objContactItem.ComputerNetworkName;
							objContact.ConversationIndex = f_objContactItem.ConversationIndex;
							objContact.ConversationTopic = f_objContactItem.ConversationTopic;
							objContact.CreationTime = f_objContactItem.CreationTime;
							objContact.CustomerID = f_objContactItem.CustomerID;
							objContact.Department = f_objContactItem.Department;
							// Any nonzero DownloadState becomes true.
							objContact.DownloadPictures = Convert.ToBoolean( f_objContactItem.DownloadState);
							objContact.Email1Address = f_objContactItem.Email1Address;
							objContact.Email1AddressType = f_objContactItem.Email1AddressType;
							objContact.Email1DisplayName = f_objContactItem.Email1DisplayName;
							objContact.Email1EntryID = f_objContactItem.Email1EntryID;
							objContact.Email2Address = f_objContactItem.Email2Address;
							objContact.Email2AddressType = f_objContactItem.Email2AddressType;
							objContact.Email2DisplayName = f_objContactItem.Email2DisplayName;
							objContact.Email2EntryID = f_objContactItem.Email2EntryID;
							objContact.Email3Address = f_objContactItem.Email3Address;
							objContact.Email3AddressType = f_objContactItem.Email3AddressType;
							objContact.Email3DisplayName = f_objContactItem.Email3DisplayName;
							objContact.Email3EntryID = f_objContactItem.Email3EntryID;
							objContact.EntryID = f_objContactItem.EntryID;
							objContact.FileAs = f_objContactItem.FileAs;
							objContact.FirstName = f_objContactItem.FirstName;
							objContact.FTPSite = f_objContactItem.FTPSite;
							objContact.FullName = f_objContactItem.FullName;
							objContact.FullNameAndCompany = f_objContactItem.FullNameAndCompany;
							objContact.Gender = Convert.ToInt32(f_objContactItem.Gender);
							objContact.GovernmentIDNumber = f_objContactItem.GovernmentIDNumber;
							objContact.HasPicture = f_objContactItem.HasPicture;
							objContact.Hobby = f_objContactItem.Hobby;
							objContact.Home2TelephoneNumber = f_objContactItem.Home2TelephoneNumber;
							objContact.HomeAddress = f_objContactItem.HomeAddress;
							objContact.HomeAddressCity = f_objContactItem.HomeAddressCity;
							objContact.HomeAddressCountry = f_objContactItem.HomeAddressCountry;
							// HomeAddressCountryCode receives the postal code, the same value as
							// HomeAddressPostalCode on the next line.
							objContact.HomeAddressCountryCode = f_objContactItem.HomeAddressPostalCode;
							objContact.HomeAddressPostalCode = f_objContactItem.HomeAddressPostalCode;
							objContact.HomeAddressPostOfficeBox = f_objContactItem.HomeAddressPostOfficeBox;
							objContact.HomeAddressState = f_objContactItem.HomeAddressState;
							objContact.HomeAddressStreet = f_objContactItem.HomeAddressStreet;
							objContact.HomeFaxNumber = f_objContactItem.HomeFaxNumber;
							objContact.HomeTelephoneNumber = f_objContactItem.HomeTelephoneNumber;
							objContact.IMAddress = f_objContactItem.IMAddress;
							objContact.Importance =Convert.ToInt32(f_objContactItem.Importance);
							objContact.Initials = f_objContactItem.Initials;
							objContact.InternetFreeBusyAddress = f_objContactItem.InternetFreeBusyAddress;
							objContact.ISDNNumber = f_objContactItem.ISDNNumber;
							objContact.JobTitle = f_objContactItem.JobTitle;
							objContact.Journal = f_objContactItem.Journal;
							objContact.Language = f_objContactItem.Language;
							objContact.LastFirstAndSuffix = f_objContactItem.LastFirstAndSuffix;
							objContact.LastFirstNoSpace = f_objContactItem.LastFirstNoSpace;
							objContact.LastFirstNoSpaceAndSuffix = f_objContactItem.LastFirstNoSpaceAndSuffix;
							objContact.LastFirstNoSpaceCompany = f_objContactItem.LastFirstNoSpaceCompany;
							objContact.LastFirstSpaceOnly = f_objContactItem.LastFirstSpaceOnly;
							objContact.LastFirstSpaceOnlyCompany = f_objContactItem.LastFirstSpaceOnlyCompany;
							objContact.LastModificationTime = f_objContactItem.LastModificationTime;
							objContact.LastName = f_objContactItem.LastName;
							objContact.LastNameAndFirstName = f_objContactItem.LastNameAndFirstName;
							objContact.MailingAddress = f_objContactItem.MailingAddress;
							objContact.MailingAddressCity = f_objContactItem.MailingAddressCity;
							objContact.MailingAddressCountry = f_objContactItem.MailingAddressCountry;
							objContact.MailingAddressPostalCode = f_objContactItem.MailingAddressPostalCode;
							objContact.MailingAddressPostOfficeBox = f_objContactItem.MailingAddressPostOfficeBox;
							objContact.MailingAddressState = f_objContactItem.MailingAddressState;
							objContact.MailingAddressStreet = f_objContactItem.MailingAddressStreet;
							objContact.ManagerName = f_objContactItem.ManagerName;
							objContact.MiddleName = f_objContactItem.MiddleName;
							objContact.MessageClass = f_objContactItem.MessageClass;
							objContact.Mileage = f_objContactItem.Mileage;
							objContact.MobileTelephoneNumber = f_objContactItem.MobileTelephoneNumber;
							objContact.NetMeetingAlias = f_objContactItem.NetMeetingAlias;
							objContact.NetMeetingServer = f_objContactItem.NetMeetingServer;
							objContact.NickName = f_objContactItem.NickName;
							objContact.NoAging = f_objContactItem.NoAging;
							objContact.OfficeLocation = f_objContactItem.OfficeLocation;
							objContact.OrganizationalIDNumber = f_objContactItem.OrganizationalIDNumber;
							objContact.OtherAddress = f_objContactItem.OtherAddress;
							objContact.OtherAddressCity = f_objContactItem.OtherAddressCity;
							objContact.OtherAddressCountry = f_objContactItem.OtherAddressCountry;
							objContact.OtherAddressPostalCode = f_objContactItem.OtherAddressPostalCode;
							objContact.OtherAddressPostOfficeBox = f_objContactItem.OtherAddressPostOfficeBox;
							objContact.OtherAddressState = f_objContactItem.OtherAddressState;
							objContact.OtherAddressStreet = f_objContactItem.OtherAddressStreet;
							objContact.OtherFaxNumber = f_objContactItem.OtherFaxNumber;
							objContact.OtherTelephoneNumber = f_objContactItem.OtherTelephoneNumber;
							objContact.OutlookInternalVersion = f_objContactItem.OutlookInternalVersion;
							objContact.OutlookVersion = f_objContactItem.OutlookVersion;
							objContact.PagerNumber = f_objContactItem.PagerNumber;
							objContact.PersonalHomePage = f_objContactItem.PersonalHomePage;
							objContact.PrimaryTelephoneNumber = f_objContactItem.PrimaryTelephoneNumber;
							objContact.Profession = f_objContactItem.Profession;
							objContact.RadioTelephoneNumber = f_objContactItem.RadioTelephoneNumber;
							objContact.ReferredBy = f_objContactItem.ReferredBy;
							objContact.ReminderOverrideDefault = f_objContactItem.ReminderOverrideDefault;
							objContact.ReminderSet = f_objContactItem.ReminderSet;
							objContact.ReminderSoundFile = f_objContactItem.ReminderSoundFile;
							objContact.ReminderTime = f_objContactItem.ReminderTime;
							objContact.SelectedMailingAddress =Convert.ToInt32( f_objContactItem.SelectedMailingAddress);
							objContact.Sensitivity = Convert.ToInt32(f_objContactItem.Sensitivity);
							objContact.Size = f_objContactItem.Size;
							objContact.Spouse = f_objContactItem.Spouse;
							objContact.Subject = f_objContactItem.Subject;
							objContact.Suffix = f_objContactItem.Suffix;
							objContact.TelexNumber = f_objContactItem.TelexNumber;
							objContact.Title = f_objContactItem.Title;
							objContact.TTYTDDTelephoneNumber = f_objContactItem.TTYTDDTelephoneNumber;
							objContact.UnRead = f_objContactItem.UnRead;
							objContact.User1 = f_objContactItem.User1;
							objContact.User2 = f_objContactItem.User2;
							objContact.User3 = f_objContactItem.User3;
							objContact.User4 = f_objContactItem.User4;
							objContact.UserCertificate = f_objContactItem.UserCertificate;
							objContact.WebPage = f_objContactItem.WebPage;
							objContact.YomiCompanyName = f_objContactItem.YomiCompanyName;
							objContact.YomiFirstName = f_objContactItem.YomiFirstName;
							objContact.YomiLastName = f_objContactItem.YomiLastName;
							ContactID objContactId = new ContactID(p_strFolderID.m_objMailboxId.m_strReaderID, p_strFolderID.m_objMailboxId.m_strMailboxID, p_strFolderID.m_strFolderID, objContact.EntryID);
							objContact.Contact_ID = objContactId;
							objContact.IPMClass = Convert.ToString(IPMClassType.CONTACT);
							objContact.m_objIPMClassType = IPMClassType.CONTACT;
					}
					catch (Exception ex)
					{

					}

					return objContact;
			}
    }
}
