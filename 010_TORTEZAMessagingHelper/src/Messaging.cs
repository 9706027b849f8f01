using System;
using System.IO;
using System.Text;
using System.Collections.Generic;
using System.Reflection;
using System.Security.Cryptography;
using System.Windows.Forms;
using TORTEZA.SysMessagingItems;

namespace TORTEZA.MessagingHelper
{
    public class MessageCLASS
    {
        public const string Subject = "Subject";
        public const string SenderEmailAddress = "senderemailaddress";
        public const string ReceivedDateTime = "receiveddatetime";
        public const string AttachmentsFileName = "attachmentsfilename";
        public const string AttachmentCount = "attachmentcount";
        public const string RTFBody = "rtfbody";
        public const string Body = "body";
        public const string HTMLBody = "htmlbody";
    }
    class HashCodeCalculator
    {
        #region Variable declaration
        public static Logger.ExceptionLogger m_objLogFile = new Logger.ExceptionLogger("");
        #endregion
        #region Implementation of Methods
        /// <summary>
        /// Builds one MD5 fingerprint from the mail fields named in MD5PropertyList. Fields are
        /// joined with commas in list order, so the same names in a different order give a
        /// different hash. Entries that match no case and no public property add nothing. If the
        /// list is empty, resultText stays null, TrimEnd throws, the error is logged and null is
        /// returned.
        /// </summary>
        internal string getMailHashCode(Mail p_objMail, List<string> MD5PropertyList)
        {
            string resultText = null;
            string subject = string.Empty;
            string senderEM = string.Empty;
            string receivedDateTime = null;
            string attachmentsFileName = string.Empty;
            string temp = string.Empty;
            try
            {
                // "Subject" and "senderemailaddress" have no case here. They fall through to the
                // reflection branch, and there only a property with exactly that name matches.
                foreach (string propertyName in MD5PropertyList)
                {
                    switch (propertyName)
                    {
                        case MessageCLASS.ReceivedDateTime:
                            DateTime dtReceivedDateTime = p_objMail.ReceivedDateTime;
                            receivedDateTime = p_objMail.ReceivedDateTime.ToString();
                            // The arguments follow createDateTime's own parameter order (day,
                            // month, sec, min, hour, year), not the usual date order.
                            receivedDateTime = createDateTime(p_objMail.ReceivedDateTime.Day, p_objMail.ReceivedDateTime.Month, p_objMail.ReceivedDateTime.Second, p_objMail.ReceivedDateTime.Minute, p_objMail.ReceivedDateTime.Hour, p_objMail.ReceivedDateTime.Year);
                            resultText = resultText + receivedDateTime + ",";
                            break;
                        case MessageCLASS.AttachmentsFileName:
                            if (p_objMail.Attachments != null)
                            {
                                for (int ctAttachments = 0; ctAttachments < p_objMail.Attachments.Count; ctAttachments++)
                                {
                                    attachmentsFileName = attachmentsFileName + ((Attachment)p_objMail.Attachments[ctAttachments]).FileName + "-";
                                }
                            }
                            // attachmentsFileName was reset to null at the end of an earlier pass.
                            // A second "attachmentsfilename" entry then starts from null, and the
                            // concatenation above treats null as empty.
                            if (attachmentsFileName != null)
                            {
                                attachmentsFileName = attachmentsFileName.TrimEnd('-');
                            }
                            resultText = resultText + attachmentsFileName + ",";
                            // Resetting the name here keeps a later duplicate entry from repeating
                            // the file names already added.
                            attachmentsFileName = null;
                            break;
                        case MessageCLASS.AttachmentCount:
                            resultText = resultText + p_objMail.AttachmentCount + ",";
                            break;
                        case MessageCLASS.RTFBody:
                            if (p_objMail.RTFBody != null)
                            {
                                temp = p_objMail.RTFBody.Trim();
                                // Each body adds its own MD5 to the outer string rather than its
                                // raw text. Leading and trailing whitespace and every space
                                // character are removed first, so a change only in spaces leaves
                                // the fingerprint unchanged. Tabs and line breaks inside the text
                                // still count.
                                resultText = resultText + createMD5Hash(temp.Replace(" ", string.Empty)) + ",";
                                temp = null;
                            }
                            break;
                        case MessageCLASS.Body:
                            if (p_objMail.Body != null)
                            {
                                temp = p_objMail.Body.Trim();
                                resultText = resultText + createMD5Hash(temp.Replace(" ", string.Empty)) + ",";
                                temp = null;
                            }
                            break;
                        case MessageCLASS.HTMLBody:
                            if (p_objMail.HTMLBody != null)
                            {
                                temp = p_objMail.HTMLBody.Trim();
                                resultText = resultText + createMD5Hash(temp.Replace(" ", string.Empty)) + ",";
                                temp = null;
                            }
                            break;
                        default:
                            // GetProperty matches names case-sensitively, so an entry like
                            // "subject" finds nothing and is skipped silently. A null property
                            // value adds an empty field, because Convert.ToString turns null into
                            // an empty string.
                            Type type = p_objMail.GetType();
                            if (type.GetProperty(propertyName) != null)
                            {
                                temp = Convert.ToString(type.GetProperty(propertyName).GetValue(p_objMail, null));
                                resultText = resultText + temp + ",";
                            }
                            break;
                    }
                }
                // This drops the comma left after the last field before the final hash.
                resultText = resultText.TrimEnd(',');
                resultText = createMD5Hash(resultText);
            }
            catch (Exception exc)
            {
                m_objLogFile.LogError("HashCodeCalculator", "getMailHashCode", exc);
            }
            finally
            {
                subject = null;
                senderEM = null;
                receivedDateTime = null;
                attachmentsFileName = null;
                temp = null;
            }
            return resultText;
        }

        /// <summary>
        /// This is the fixed-layout mail fingerprint: sender, subject, received time, attachment
        /// count, attachment names, then one MD5 for each body that is not null, all joined by
        /// commas and hashed again. A body that is null adds no field, so a mail without an RTF
        /// body hashes differently from one whose RTF body is empty. On any exception the logged
        /// error leaves InputString at the last value assigned, which may be unhashed.
        /// </summary>
        internal string getMailHashCode(TORTEZA.SysMessagingItems.Mail p_objMail)
        {
            string subject = string.Empty;
            string senderEM = string.Empty;
            string receivedDateTime = null;
            string attachmentsFileName = string.Empty;
            string temp = string.Empty;
            string InputString = string.Empty;
            try
            {
                if (string.IsNullOrEmpty(p_objMail.Subject))
                    subject = "";
                else
                {
                    subject = p_objMail.Subject;
                    subject = subject.Trim();
                    // Single quotes are doubled before hashing. Any other fingerprint compared
                    // against this one must apply the same doubling.
                    subject = subject.Replace("'", "''");
                }

                if (string.IsNullOrEmpty(p_objMail.SenderEmailAddress))
                    senderEM = "";
                else
                {
                    senderEM = p_objMail.SenderEmailAddress;
                    senderEM = senderEM.Replace("'", "''");

                }
                DateTime dtReceivedDateTime = p_objMail.ReceivedDateTime;
                receivedDateTime = p_objMail.ReceivedDateTime.ToString();
                receivedDateTime = createDateTime(p_objMail.ReceivedDateTime.Day, p_objMail.ReceivedDateTime.Month, p_objMail.ReceivedDateTime.Second, p_objMail.ReceivedDateTime.Minute, p_objMail.ReceivedDateTime.Hour, p_objMail.ReceivedDateTime.Year);
                if (p_objMail.Attachments != null)
                {
                    for (int ctAttachments = 0; ctAttachments < p_objMail.Attachments.Count; ctAttachments++)
                    {
                        attachmentsFileName = attachmentsFileName + ((Attachment)p_objMail.Attachments[ctAttachments]).FileName + "-";
                    }
                }
                // Names are joined with "-" and the trailing dash is removed. Two attachments
                // a.txt and b.pdf give "a.txt-b.pdf".
                attachmentsFileName = attachmentsFileName.TrimEnd('-');
                InputString = senderEM.Trim() + "," + subject.Trim() + "," + receivedDateTime.Trim() + "," + p_objMail.AttachmentCount + "," + attachmentsFileName.Trim();


                if (p_objMail.RTFBody != null)
                {
                    temp = p_objMail.RTFBody.Trim();
                    InputString = InputString + "," + createMD5Hash(temp.Replace(" ", string.Empty));
                }
                if (p_objMail.Body != null)
                {
                    temp = p_objMail.Body.Trim();
                    InputString = InputString + "," + createMD5Hash(temp.Replace(" ", string.Empty));
                }
                if (p_objMail.HTMLBody != null)
                {
                    temp = p_objMail.HTMLBody.Trim();
                    InputString = InputString + "," + createMD5Hash(temp.Replace(" ", string.Empty));
                }

                InputString = createMD5Hash(InputString);
            }
            catch (Exception exc)
            {
                m_objLogFile.LogError("HashCodeCalculator", "getMailHashCode", exc);
            }
            finally
            {
                subject = null;
                senderEM = null;
                receivedDateTime = null;
                attachmentsFileName = null;
                temp = null;
            }
            return InputString;
        }
        /// <summary>
        ///     gets hash code for each contact
        /// </summary> 
        /// <returns> hash code of contact </returns>
        internal string getContactHashCode(ContactItem p_objContact)
        {
            string fullName = "";
            string emailAdd = "";
            string fileAs = "";
            string hashString = "";
            try
            {
                if (string.IsNullOrEmpty(p_objContact.FullName))
                    fullName = "";
                else
                {
                    fullName = p_objContact.FullName;
                    fullName = fullName.Replace("'", "''");
                }
                if (string.IsNullOrEmpty(p_objContact.Email1Address))
                    emailAdd = "";
                else
                {
                    emailAdd = p_objContact.Email1Address;
                    emailAdd = emailAdd.Replace("'", "''");
                }
                if (string.IsNullOrEmpty(p_objContact.FileAs))
                    fileAs = "";
                else
                {
                    fileAs = p_objContact.FileAs;
                    fileAs = fileAs.Replace("'", "''");
                }
                hashString = fullName.Trim() + "," + emailAdd.Trim() + "," + fileAs.Trim();
            }
            catch (Exception exc)
            {
                m_objLogFile.LogError("HashCodeCalculator", "getContactHashCode", exc);
            }
            return hashString;
        }

        /// <summary>
        ///     gets hash code for each appointment
        /// </summary> 
        /// <returns> hash code of appointment </returns>
        internal string getCalenderHashCode(AppointmentItem p_objCalender)
        {
            string subject = null;
            string location = null;
            string hashString = "";
            try
            {
                if (string.IsNullOrEmpty(p_objCalender.Subject))
                    subject = "";
                else
                {
                    subject = p_objCalender.Subject;
                    subject = subject.Trim();
                    subject = subject.Replace("'", "''");
                }
                if (string.IsNullOrEmpty(p_objCalender.Location))
                    location = "";
                else
                {
                    location = p_objCalender.Location;
                    location = location.Replace("'", "''");
                }
                DateTime dtStart = p_objCalender.Start;
                string formatedStart = ANSIDateFormat(dtStart.Year, dtStart.Month, dtStart.Day, dtStart.Hour, dtStart.Minute, dtStart.Second, false);
                hashString = location + "," + formatedStart + "," + subject.Trim();
            }
            catch (Exception exc)
            {
                m_objLogFile.LogError("HashCodeCalculator", "getCalenderHashCode", exc);
            }
            return hashString;
        }

        /// <summary>
        ///     gets hash code for each journal
        /// </summary> 
        /// <returns> hash code of journal </returns>
        internal string getJournalHashCode(JournalItem p_objJournal)
        {
            string subject = "";
            string type = "";
            string hashString = "";
            try
            {
                if (string.IsNullOrEmpty(p_objJournal.Subject))
                    subject = "";
                else
                {
                    subject = p_objJournal.Subject;
                    subject = subject.Replace("'", "''");
                }
                if (string.IsNullOrEmpty(p_objJournal.Type))
                    type = "";
                else
                {
                    type = p_objJournal.Type;
                }
                DateTime dtStart = p_objJournal.Start;
                string formatedStart = ANSIDateFormat(dtStart.Year, dtStart.Month, dtStart.Day, dtStart.Hour, dtStart.Minute, dtStart.Second, false);
                hashString = subject.Trim() + "," + type.Trim() + "," + formatedStart;

            }
            catch (Exception exc)
            {
                m_objLogFile.LogError("HashCodeCalculator", "getJournalHashCode", exc);
            }
            return hashString;
        }

        /// <summary>
        ///     gets hash code for each task
        /// </summary> 
        /// <returns> hash code of task </returns>
        internal string getTaskHashCode(TaskItem p_objTask)
        {
            string subject = "";
            string categories = "";
            string owner = "";
            string hashString = "";

            try
            {
                if (string.IsNullOrEmpty(p_objTask.Subject))
                    subject = "";
                else
                {
                    subject = p_objTask.Subject;
                    subject = subject.Replace("'", "''");
                }
                if (string.IsNullOrEmpty(p_objTask.Categories))
                    categories = "";
                else
                {
                    categories = p_objTask.Categories;

                }
                if (string.IsNullOrEmpty(p_objTask.Owner))
                    owner = "";
                else
                {
                    owner = p_objTask.Owner;

                }

                DateTime dtStart = p_objTask.StartDate;
                string formatedStart = ANSIDateFormat(dtStart.Year, dtStart.Month, dtStart.Day, dtStart.Hour, dtStart.Minute, dtStart.Second, false);
                hashString = subject.Trim() + "," + categories.Trim() + "," + owner.Trim() + "," + formatedStart;

            }
            catch (Exception exc)
            {
                m_objLogFile.LogError("HashCodeCalculator", "getTaskHashCode", exc);
            }
            return hashString;
        }

        #endregion

        #region Private functions
        #region GetNoteHashCode
        /// <summary>
        ///     gets hash code for each Note
        /// </summary> 
        /// <returns> hash code of note </returns>
        internal string getNoteHashCode(NoteItem p_objNote)
        {
            int day = 0;
            int month = 0;
            int min = 0;
            int secMinus = 0;
            int secPlus = 0;
            int sec = 0;
            int hr = 0;
            string strHr = "";
            string strHr1 = "";
            string strMinus = "";
            string strPlus = "";
            string strDay = "";
            string strMonth = "";
            string strMin = "";
            string subject = "";
            string match = "";
            try
            {
                if (string.IsNullOrEmpty(p_objNote.Subject))
                    subject = "";
                else
                {
                    subject = p_objNote.Subject;
                    subject = subject.Replace("'", "''");
                }
                day = p_objNote.ReceivedTime.Day;
                month = p_objNote.ReceivedTime.Month;
                min = p_objNote.ReceivedTime.Minute;
                sec = p_objNote.ReceivedTime.Second;
                hr = p_objNote.ReceivedTime.Hour;

                if (hr < 10)
                {
                    strHr = "0" + hr.ToString();
                }
                else
                {
                    strHr = hr.ToString();
                }
                if (min < 10)
                {
                    strMin = "0" + min.ToString();
                }
                else
                {
                    strMin = min.ToString();
                }

                if (sec > 0)
                {
                    secMinus = sec - 1;
                    if (secMinus < 10)
                    {
                        strMinus = "0" + secMinus.ToString();
                    }
                    else
                    {
                        strMinus = secMinus.ToString();
                    }
                }
                else
                {
                    secMinus = sec;
                    strMinus = "0" + secMinus.ToString();

                }

                // Below 59 the seconds are raised by one and padded, so 8 gives "09" and 30 gives
                // "31".
                if (sec < 59)
                {
                    secPlus = sec + 1;
                    if (secPlus < 10)
                    {
                        strPlus = "0" + secPlus.ToString();
                    }
                    else
                    {
                        strPlus = secPlus.ToString();
                    }
                }
                else
                {
                    secMinus = sec;
                    strPlus = "0" + secPlus.ToString();

                }

                if (day < 10)
                {
                    strDay = "0" + day.ToString();
                }
                else
                {
                    strDay = day.ToString();
                }
                if (month < 10)
                {
                    strMonth = "0" + month.ToString();
                }
                else
                {
                    strMonth = month.ToString();
                }
                //String format yyyy-MM-dd HH:MM:SS

                StringBuilder formattedDateMinus = new StringBuilder(100);
                StringBuilder formattedDatePlus = new StringBuilder(100);
                formattedDateMinus.AppendFormat("{0}-{1}-{2} {3}:{4}:{5}", p_objNote.ReceivedTime.Year, strMonth, strDay, strHr, strMin, strMinus);
                formattedDatePlus.AppendFormat("{0}-{1}-{2} {3}:{4}:{5}", p_objNote.ReceivedTime.Year, strMonth, strDay, strHr, strMin, strPlus);

                formattedDateMinus.ToString();
                formattedDatePlus.ToString();
                // Concatenating a StringBuilder with a string calls its ToString.
                match = formattedDatePlus + "," + subject.Trim();

            }
            catch (Exception exc)
            {
                m_objLogFile.LogError("HashCodeCalculator", "getNoteHashCode", exc);
            }
            return match;
        }
        #endregion
        /// <summary>
        ///     gets date format as (yyyy-mm-dd 12:60:60)
        /// </summary> 
        /// <returns> new formatted date </returns>
        private string createDateTime(int p_iDay, int p_iMonth, int p_iSec, int p_iMin, int p_iHr, int p_iYear)
        {
            int day = 0;
            int month = 0;
            int min = 0;
            int sec = 0;
            int hr = 0;
            string strSec = "";
            string strMin = "";
            string strHr = "";
            string strDay = "";
            string strMonth = "";
            string strYear = "";
            string resultDate = "";

            try
            {
                day = p_iDay;
                month = p_iMonth;
                sec = p_iSec;
                min = p_iMin;
                hr = p_iHr;
                strYear = p_iYear.ToString();

                int checksec = 0;
                if (sec > 0)
                {
                    checksec = sec;
                    if (checksec < 10)
                    {
                        strSec = "0" + checksec.ToString();
                    }
                    else
                    {
                        strSec = checksec.ToString();
                    }
                }
                else
                {
                    checksec = sec;
                    if (min > 0)
                    {
                        min = min - 1;
                    }
                    strSec = "0" + checksec.ToString();
                }
                if (min < 10)
                {
                    strMin = "0" + min.ToString();
                }
                else
                {
                    strMin = min.ToString();
                }
                if (hr < 10)
                {
                    strHr = "0" + hr.ToString();
                }
                else
                {
                    strHr = hr.ToString();
                }
                if (day < 10)
                {
                    strDay = "0" + day.ToString();
                }
                else
                {
                    strDay = day.ToString();
                }
                if (month < 10)
                {
                    strMonth = "0" + month.ToString();
                }
                else
                {
                    strMonth = month.ToString();
                }
                //String format yyyy-MM-dd HH:MM:SS
                StringBuilder formattedDate = new StringBuilder(100);
                formattedDate.AppendFormat("{0}-{1}-{2} {3}:{4}:{5}", strYear, strMonth, strDay, strHr, strMin, strSec);
                resultDate = formattedDate.ToString();
            }
            catch (Exception exc)
            {
                m_objLogFile.LogError("HashCodeCalculator", "createDateTime", exc);
            }
            return resultDate;
        }
        /// <summary>
        ///     Creates MD5 Hash Code for the p_input string
        /// </summary> 
        /// <returns> hashCode </returns>
        private string createMD5Hash(string input)
        {
            StringBuilder hash = new StringBuilder();
            try
            {
                MD5 md5Hash = MD5.Create();
                byte[] encodedValue = Encoding.ASCII.GetBytes(input);
                byte[] hashCode = md5Hash.ComputeHash(encodedValue);
                for (int ctHashCode = 0; ctHashCode < hashCode.Length; ctHashCode++)
                {
                    hash.Append(hashCode[ctHashCode].ToString("X2"));
                }
            }
            catch (Exception exc)
            {
                m_objLogFile.LogError("HashCodeCalculator", "createMD5Hash", exc);
            }
            return hash.ToString();
        }
        /// <summary>
        ///     Creates new ansi format date
        /// </summary> 
        /// <returns> new formatted date </returns>
        private string ANSIDateFormat(int p_iYear, int p_iMonth, int p_iDay, int p_iHr, int p_iMin, int p_iSec, Boolean OnlyDate)
        {
            int day = 0;
            int month = 0;
            int hour = 0;
            int min = 0;
            int sec = 0;
            string strSec = "";
            string strMin = "";
            string strHr = "";
            string strDay = "";
            string strMonth = "";
            string strYear = "";
            string resultDate = "";
            try
            {
                month = p_iMonth;
                day = p_iDay;
                hour = p_iHr;
                min = p_iMin;
                sec = p_iSec;
                strYear = p_iYear.ToString();
                if (month < 10)
                {
                    strMonth = "0" + month.ToString();
                }
                else
                {
                    strMonth = month.ToString();
                }
                if (day < 10)
                {
                    strDay = "0" + day.ToString();
                }
                else
                {
                    strDay = day.ToString();
                }
                if (hour < 10)
                {
                    strHr = "0" + hour.ToString();
                }
                else
                {
                    strHr = hour.ToString();
                }
                if (min < 10)
                {
                    strMin = "0" + min.ToString();
                }
                else
                {
                    strMin = min.ToString();
                }
                if (sec < 10)
                {
                    strSec = "0" + sec.ToString();
                }
                else
                {
                    strSec = sec.ToString();
                }
                //String format yyyy-MM-dd HH:MM:SS
                StringBuilder formattedDate = new StringBuilder(100);

                if (OnlyDate)
                    formattedDate.AppendFormat("{0}-{1}-{2}", strYear, strMonth, strDay);
                else
                    formattedDate.AppendFormat("{0}-{1}-{2} {3}:{4}:{5}", strYear, strMonth, strDay, strHr, strMin, strSec);
                resultDate = formattedDate.ToString();
            }
            catch (Exception exc)
            {
                m_objLogFile.LogError("HashCodeCalculator", "ANSIDateFormat", exc);
            }
            return resultDate;
        }
        #endregion
    }

}
