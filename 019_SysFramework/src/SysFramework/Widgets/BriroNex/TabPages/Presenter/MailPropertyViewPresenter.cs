using System;
using System.Collections;
using System.Collections.Generic;
using System.Text;

using TORTEZA.SysMessagingItems;
using PropertyGridEx;

namespace SysFramework.Widgets.BriroNex.TabPages.Presenter
{
    /// <summary>
    /// Builds the property grid data for a single mail: fixed rows for identifiers, dates, flags,
    /// people, subject and bodies, then one row per internet header value.
    /// </summary>
    class MailPropertyViewPresenter : ViewPresenter
    {
        string CLASS_NAME;

        public MailPropertyViewPresenter()
        {
            CLASS_NAME = "MailPropertyViewPresenter";
            try
            {
                CLASS_NAME = Convert.ToString(this.GetType().Name);
            }
            catch (System.Exception ex)
            {
                MainUserControl.LogError(CLASS_NAME, "Constructor", ex);
            }
        }

        /// <summary>
        /// Returns null when the input is not a Mail, is null, or when an exception is thrown
        /// before the collection is created. An exception after that returns the rows added so far,
        /// because the catch only logs.
        /// </summary>
        internal override object InitViewDetails(object p_objectToView)
        {

            Mail objMail = null;
            string strName = "";
            string strCategory = "";
            string strDescription = "";
            CustomProperty objProperty = null;
            CustomPropertyGridClass CustomProperties = null;
            try
            {
                // A direct cast, so an object of another type throws InvalidCastException, which
                // is caught and logged and yields null.
                objMail = (Mail)p_objectToView;
                if (objMail != null)
                {
                    // Create collection (CustomPropertyCollection)
                    CustomProperties = new CustomPropertyGridClass();

                     

                    strName = ResourceFetcher.GetString("MAILLIST_PROPERTY_MSGHEADERID") ;
                    strCategory = ResourceFetcher.GetString("MAILLIST_PROPERTYCATEGORY_ADDITIONAL_INFO") ;
                    strDescription = ResourceFetcher.GetString("MAILLIST_PROPERTYDESCRIPTION_MSGHEADERID") ;
                    objProperty = new CustomProperty(strName, objMail.InternetMessageID, true,
                        true, strCategory, strDescription);
                    CustomProperties.Add(objProperty);

                    strName = ResourceFetcher.GetString("MAILLIST_PROPERTY_MSGCLASS") ;
                    strCategory = ResourceFetcher.GetString("MAILLIST_PROPERTYCATEGORY_ADDITIONAL_INFO") ;
                    strDescription = ResourceFetcher.GetString("MAILLIST_PROPERTYDESCRIPTION_MSGCLASS") ;
                    objProperty = new CustomProperty(strName, objMail.MessageClass, true,
                        true, strCategory, strDescription);
                    CustomProperties.Add(objProperty);

                    strName = ResourceFetcher.GetString("MAILLIST_PROPERTY_MSGSIZE") ;
                    strCategory = ResourceFetcher.GetString("MAILLIST_PROPERTYCATEGORY_ADDITIONAL_INFO") ;
                    strDescription = ResourceFetcher.GetString("MAILLIST_PROPERTYDESCRIPTION_MSGSIZE") ;
                    // Size is converted to text so every grid value is a string, like the other
                    // rows.
                    objProperty = new CustomProperty(strName, Convert.ToString(objMail.Size), true,
                        true, strCategory, strDescription);
                    CustomProperties.Add(objProperty);
                    
                    strName = ResourceFetcher.GetString("MAILLIST_PROPERTY_MD5") ;
                    strCategory = ResourceFetcher.GetString("MAILLIST_PROPERTYCATEGORY_ADDITIONAL_INFO") ;
                    strDescription = ResourceFetcher.GetString("MAILLIST_PROPERTYDESCRIPTION_MD5") ;
                    objProperty = new CustomProperty(strName, objMail.MD5, true,
                        true, strCategory, strDescription);
                    CustomProperties.Add(objProperty);

                    // Dates
                    strName = ResourceFetcher.GetString("MAILLIST_PROPERTY_RECEIVED")  ;
                    strCategory = ResourceFetcher.GetString("MAILLIST_PROPERTYCATEGORY_DATES") ;
                    strDescription = ResourceFetcher.GetString("MAILLIST_PROPERTYDESCRIPTION_RECEIVED")  ;
                    // Dates are formatted by Convert.ToString with the current culture, so the
                    // shown format follows the machine's regional settings.
                    objProperty = new CustomProperty(strName, Convert.ToString(objMail.ReceivedDateTime), true,
                        true, strCategory, strDescription);
                    CustomProperties.Add(objProperty);

                    strName = ResourceFetcher.GetString("MAILLIST_PROPERTY_SENT")  ;
                    strCategory = ResourceFetcher.GetString("MAILLIST_PROPERTYCATEGORY_DATES") ;
                    strDescription = ResourceFetcher.GetString("MAILLIST_PROPERTYDESCRIPTION_SENT")  ;
                    objProperty = new CustomProperty(strName, Convert.ToString(objMail.SentOn), true,
                        true, strCategory, strDescription);
                    CustomProperties.Add(objProperty);

                    // flags
                    strName = ResourceFetcher.GetString("MAILLIST_PROPERTY_DELETED")  ;
                    strCategory = ResourceFetcher.GetString("MAILLIST_PROPERTYCATEGORY_MSGFLAG")  ;
                    strDescription = ResourceFetcher.GetString("MAILLIST_PROPERTYDESCRIPTION_DELETED")  ;
                    objProperty = new CustomProperty(strName, IsMailDeleted(objMail), true,
                        true, strCategory, strDescription);
                    CustomProperties.Add(objProperty);

                    strName = ResourceFetcher.GetString("MAILLIST_PROPERTY_ENCRYPTED")  ;
                    strCategory = ResourceFetcher.GetString("MAILLIST_PROPERTYCATEGORY_MSGFLAG")  ;
                    strDescription = ResourceFetcher.GetString("MAILLIST_PROPERTYDESCRIPTION_ENCRYPTED")  ;
                    // The encrypted row is always added with an empty value; no mail field is read
                    // for it.
                    objProperty = new CustomProperty(strName, "", true,
                        true, strCategory, strDescription);
                    CustomProperties.Add(objProperty);

                    strName = ResourceFetcher.GetString("MAILLIST_PROPERTY_HASATTACHMENT")  ;
                    strCategory = ResourceFetcher.GetString("MAILLIST_PROPERTYCATEGORY_MSGFLAG")  ;
                    strDescription = ResourceFetcher.GetString("MAILLIST_PROPERTYDESCRIPTION_HASATTACHMENT")  ;
                    objProperty = new CustomProperty(strName, HasAttachments(objMail), true,
                        true, strCategory, strDescription);
                    CustomProperties.Add(objProperty);

                    strName = ResourceFetcher.GetString("MAILLIST_PROPERTY_IMPOERTANCE")  ;
                    strCategory = ResourceFetcher.GetString("MAILLIST_PROPERTYCATEGORY_MSGFLAG")  ;
                    strDescription = ResourceFetcher.GetString("MAILLIST_PROPERTYDESCRIPTION_IMPORTANCE")  ;
                    // Only 0, 1 and 2 get a label; any other importance shows as an empty string.
                    objProperty = new CustomProperty(strName, GetImportanceString(objMail.Importance), true,
                        true, strCategory, strDescription);
                    CustomProperties.Add(objProperty);

                    strName = ResourceFetcher.GetString("MAILLIST_PROPERTY_READ")  ;
                    strCategory = ResourceFetcher.GetString("MAILLIST_PROPERTYCATEGORY_MSGFLAG")  ;
                    strDescription = ResourceFetcher.GetString("MAILLIST_PROPERTYDESCRIPTION_READ")  ;
                    objProperty = new CustomProperty(strName, IsMailRead(objMail), true,
                        true, strCategory, strDescription);
                    CustomProperties.Add(objProperty);

                    // to
                    strName = ResourceFetcher.GetString("MAILLIST_PROPERTY_TO")  ;
                    strCategory = ResourceFetcher.GetString("MAILLIST_PROPERTYCATEGORY_RECEPIENTS")  ;
                    strDescription = ResourceFetcher.GetString("MAILLIST_PROPERTYDESCRIPTION_TO")  ;
                    objProperty = new CustomProperty(strName, objMail.To, true,
                        true, strCategory, strDescription);
                    CustomProperties.Add(objProperty);

          

                    // Represent
                    strName = ResourceFetcher.GetString("MAILLIST_PROPERTY_EMAIL") ;
                    strCategory = ResourceFetcher.GetString("MAILLIST_PROPERTYCATEGORY_REPRESENTSENDER") ;
                    strDescription = ResourceFetcher.GetString("MAILLIST_PROPERTYDESCRIPTION_EMAIL") ;
                    objProperty = new CustomProperty(strName, objMail.SenderEmailAddress, true,
                        true, strCategory, strDescription);
                    CustomProperties.Add(objProperty);

                    strName = ResourceFetcher.GetString("MAILLIST_PROPERTY_NAME") ;
                    strCategory = ResourceFetcher.GetString("MAILLIST_PROPERTYCATEGORY_REPRESENTSENDER") ;
                    strDescription = ResourceFetcher.GetString("MAILLIST_PROPERTYDESCRIPTION_NAME") ;
                    objProperty = new CustomProperty(strName, objMail.SenderName, true,
                        true, strCategory, strDescription);
                    CustomProperties.Add(objProperty);

                    //sender 
                    strName = ResourceFetcher.GetString("MAILLIST_PROPERTY_FROM") ;
                    strCategory = ResourceFetcher.GetString("MAILLIST_PROPERTYCATEGORY_SENDERDETAIL") ;
                    strDescription = ResourceFetcher.GetString("MAILLIST_PROPERTYDESCRIPTION_FROM") ;
                    objProperty = new CustomProperty(strName, objMail.SenderEmailAddress, true,
                        true, strCategory, strDescription);
                    CustomProperties.Add(objProperty);

                    strName = ResourceFetcher.GetString("MAILLIST_PROPERTY_NAME") ;
                    strCategory = ResourceFetcher.GetString("MAILLIST_PROPERTYCATEGORY_SENDERDETAIL") ;
                    strDescription = ResourceFetcher.GetString("MAILLIST_PROPERTYDESCRIPTION_NAME") ;
                    objProperty = new CustomProperty(strName, objMail.SenderName, true,
                        true, strCategory, strDescription);
                    CustomProperties.Add(objProperty);

                    strName = ResourceFetcher.GetString("MAILLIST_PROPERTY_ADDRESSTYPE") ;
                    strCategory = ResourceFetcher.GetString("MAILLIST_PROPERTYCATEGORY_SENDERDETAIL") ;
                    strDescription = ResourceFetcher.GetString("MAILLIST_PROPERTYDESCRIPTION_ADDRESSTYPE") ;
                    objProperty = new CustomProperty(strName, objMail.SenderEmailType, true,
                        true, strCategory, strDescription);
                    CustomProperties.Add(objProperty);

                    strName = ResourceFetcher.GetString("MAILLIST_PROPERTY_EMAIL") ;
                    strCategory = ResourceFetcher.GetString("MAILLIST_PROPERTYCATEGORY_SENDERDETAIL") ;
                    strDescription = ResourceFetcher.GetString("MAILLIST_PROPERTYDESCRIPTION_EMAIL") ;
                    objProperty = new CustomProperty(strName, objMail.SenderEmailAddress, true,
                        true, strCategory, strDescription);
                    CustomProperties.Add(objProperty);

                    //subject
                    strName = ResourceFetcher.GetString("MAILLIST_PROPERTY_SUBJECT") ;
                    strCategory = ResourceFetcher.GetString("MAILLIST_PROPERTYCATEGORY_SUBJECT") ;
                    strDescription = ResourceFetcher.GetString("MAILLIST_PROPERTYDESCRIPTION_SUBJECT") ;
                    objProperty = new CustomProperty(strName, objMail.Subject, true,
                        true, strCategory, strDescription);
                    CustomProperties.Add(objProperty);

                    //body 
                    strName = ResourceFetcher.GetString("MAILLIST_PROPERTY_BODY") ;
                    strCategory = ResourceFetcher.GetString("MAILLIST_PROPERTYCATEGORY_BODYDETAIL") ;
                    strDescription = ResourceFetcher.GetString("MAILLIST_PROPERTYDESCRIPTION_BODY") ;
                    objProperty = new CustomProperty(strName, objMail.Body, true,
                        true, strCategory, strDescription);
                    CustomProperties.Add(objProperty);

                    strName = ResourceFetcher.GetString("MAILLIST_PROPERTY_RTF") ;
                    strCategory = ResourceFetcher.GetString("MAILLIST_PROPERTYCATEGORY_BODYDETAIL") ;
                    strDescription = ResourceFetcher.GetString("MAILLIST_PROPERTYDESCRIPTION_RTF") ;
                    objProperty = new CustomProperty(strName, objMail.RTFBody, true,
                        true, strCategory, strDescription);
                    CustomProperties.Add(objProperty);

                    // The name is read from the description key, so this row's label and its
                    // description use the same resource text.
                    strName = ResourceFetcher.GetString("MAILLIST_PROPERTYDESCRIPTION_HTML") ;
                    strCategory = ResourceFetcher.GetString("MAILLIST_PROPERTYCATEGORY_BODYDETAIL") ;
                    strDescription = ResourceFetcher.GetString("MAILLIST_PROPERTYDESCRIPTION_HTML") ;
                    objProperty = new CustomProperty(strName, objMail.HTMLBody, true,
                        true, strCategory, strDescription);
                    CustomProperties.Add(objProperty);


                    // Header names map to lists of values, because a header such as Received can
                    // occur many times in one message.
                    Dictionary<string, System.Collections.ArrayList> msgIntHeaders =
                        objMail.m_dictInternetHeaderProps;
                    if (msgIntHeaders != null && msgIntHeaders.Count > 0)
                    {
                        ArrayList arrList;
                        int valueNumber, i;
                        foreach (KeyValuePair<string, System.Collections.ArrayList> kvp in msgIntHeaders)
                        {
                            arrList = kvp.Value;
                            if (arrList != null && arrList.Count > 0)
                            {
                                // Repeated headers get a 1-based suffix counted over non-null
                                // values only. Values [a, null, b] for "Received" give
                                // "Received_1" and "Received_2", with no gap for the null.
                                if (arrList.Count > 1)
                                {
                                    valueNumber = 0;
                                    for (i = 0; i < arrList.Count; i++)
                                    {
                                        if (arrList[i] != null)
                                        {
                                            valueNumber++;
                                            // Both the row name and its description use the
                                            // suffixed key, since no resource text exists for
                                            // arbitrary header names.
                                            objProperty = new CustomProperty(kvp.Key + "_" + valueNumber,
                                                arrList[i],
                                                true, true, "Internet Header Details", kvp.Key + "_" + valueNumber);
                                            CustomProperties.Add(objProperty);
                                        }
                                    }
                                }
                                else
                                {
                                    // A single-valued header keeps its bare name, with no suffix.
                                    objProperty = new CustomProperty(kvp.Key,
                                        kvp.Value[0],
                                        true, true, "Internet Header Details", kvp.Key);
                                    //to avoid duplicate exception
                                    if (!CustomProperties.Contains(objProperty))
                                    {
                                        CustomProperties.Add(objProperty);
                                    }
                                }
                            }
                        }
                    }

                }

            }
            catch (System.Exception ex)
            {
                MainUserControl.LogError(CLASS_NAME, "InitViewDetails", ex);
            }
            finally
            {
                p_objectToView = null;
                objMail = null;
                strName = null;
                strCategory = null;
                strDescription = null;
                objProperty = null;
            }
            // The collection is returned even if an exception was logged part way through, so the
            // grid can show a partial list of rows.
            return CustomProperties;
        }

        /// <summary>
        /// Returns "Yes" only when the flag's text form is "true", ignoring case, and "No"
        /// otherwise. On an exception it returns an empty string.
        /// </summary>
        private string IsMailDeleted(Mail p_objMail)
        {
            string strRetVal = string.Empty;
            try
            {
                // There is no null check here, unlike the sibling helpers, so a null mail throws
                // NullReferenceException; it is logged and an empty string is returned.
                string strValue = Convert.ToString(p_objMail.IsDeleted);
                if (!string.IsNullOrEmpty(strValue))
                {
                    if (strValue.ToLower() == "true")
                    {
                        strRetVal = "Yes";
                    }
                    else
                    {
                        strRetVal = "No";
                    }
                }
                else
                {
                    strRetVal = "No";
                }
            }
            catch (Exception ex)
            {
                MainUserControl.LogError(CLASS_NAME, "IsMailDeleted", ex);
            }
            return strRetVal;

        }
        /// <summary>
        /// Returns "Yes" when there is at least one attachment, "No" for a null or empty list, and
        /// an empty string for a null mail.
        /// </summary>
        private string HasAttachments(Mail p_objMail)
        {
            string strRetVal = string.Empty;
            try
            {
                if (p_objMail != null)
                {
                    System.Collections.ArrayList objAttach = p_objMail.Attachments;
                    if (objAttach != null && objAttach.Count > 0)
                    {
                        strRetVal = "Yes";
                    }
                    else
                    {
                        strRetVal = "No";
                    }
                }
            }
            catch (Exception ex)
            {
                MainUserControl.LogError(CLASS_NAME, "HasAttachments", ex);
            }
            return strRetVal;
        }
        /// <summary>
        /// Inverts the UnRead flag: "true" gives "No" (not read) and anything else gives "Yes". A
        /// null mail returns an empty string.
        /// </summary>
        private string IsMailRead(Mail p_objMail)
        {
            string strRetVal = string.Empty;
            try
            {
                if (p_objMail != null)
                {
                        // Calling ToString on a value that is null would throw
                        // NullReferenceException; it is caught and logged, and an empty string is
                        // returned.
                        string strValue = p_objMail.UnRead.ToString();
                    if (!string.IsNullOrEmpty(strValue))
                    {
                        if (strValue.ToLower() == "true")
                        {
                            strRetVal = "No";
                        }
                        else
                        {
                            strRetVal = "Yes";
                        }
                    }
                    else
                    {
                        strRetVal = "Yes";
                    }
                }
            }
            catch (Exception ex)
            {
                MainUserControl.LogError(CLASS_NAME, "IsMailRead", ex);
            }
            return strRetVal;
        }

        /// <summary>
        /// Maps importance 0, 1 and 2 to Low, Normal and High. Any other value, negative values
        /// included, returns an empty string.
        /// </summary>
        internal string GetImportanceString(int p_Importance)
        {
            string strRetVal = string.Empty;
            try
            {
                // The switch compares the decimal text of the int, so it behaves the same as
                // switching on the numbers themselves.
                switch (p_Importance.ToString())
                {
                    case "0":
                        strRetVal = "Low";
                        break;
                    case "1":
                        strRetVal = "Normal";
                        break;
                    case "2":
                        strRetVal = "High";
                        break;
                    default:
                        break;
                }
            }
            catch (System.Exception ex)
            {
                MainUserControl.LogError(CLASS_NAME, "GetImportanceString", ex);
            }
            return strRetVal;
        }

    }
}
