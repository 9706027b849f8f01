using System;
using System.Text;
using SysFramework.Tools.SysMVPCommon;
using TORTEZA.SysMessagingItems;
using SysFramework.Widgets.BriroNex;
using PropertyGridEx;

namespace SysFramework.Widgets.BriroNex.TabPages.Presenter
{
    /// <summary>
    /// Subclass of <see cref="SysFramework.Widgets.BriroNex.ViewPresenter"/> class
    /// that is responsible for retrieving all the properties of a ContactItem
    /// object to be displayed in the property viewer tab of the mail preview object.
    /// </summary>
    internal class ContactPropertyViewPresenter : ViewPresenter
    {
        //This string gets the class name
        private string CLASS_NAME;

        #region Constructor
        /// <summary>
        /// NoInlining keeps this method as its own frame, so it appears by name in stack traces.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public ContactPropertyViewPresenter()
        {
            // A fixed name is set first so that the catch block still has a name to log under if
            // reading the type name fails.
            CLASS_NAME = "ContactPropertyViewPresenter";
            try
            {
                // The runtime type name is used, so a subclass logs under its own name.
                CLASS_NAME = Convert.ToString(GetType().Name);
            }

            catch (Exception e) //Catch the exception that could arise from the try statement.
            {
                MainUserControl.LogError(CLASS_NAME, "Constructor", e); //Call the Logger
            }
        }
        #endregion

        #region Public_Methods

        /// <summary>
        /// Returns a <see cref="CustomPropertyGridClass"/> Object containing the
        /// properties of the contact obtained vide a ContactItem object
        /// </summary>
        /// <param name="p_objectToView"></param>
        /// <returns></returns>

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal override object InitViewDetails(object p_objectToView)
        {
            //The incoming ContactItem Object
            ContactItem l_contactMessageObject = null;
            //The property to display
            string l_property = "";
            //The category to list the property(-ies) in
            string l_category = "";
            //A short description of the property to be displayed.
            string l_description = "";

            //The Property Class that encapsulates all the above parameters.
            CustomProperty property = null;
            //The property grid class to return
            CustomPropertyGridClass AllPropertiesList = null;


            // A non-null object that is not a ContactItem makes the cast throw. That is logged
            // below and the method returns null rather than throwing to the caller.
            try
            {
                //Cast the incoming Object to ContactItem
                l_contactMessageObject = (ContactItem)p_objectToView;

                //Check if l_contactMessageObject is not null.
                if (l_contactMessageObject != null)
                {
                    // The list is created only for a non-null contact, so a null input yields
                    // null, not an empty grid.
                    AllPropertiesList = new CustomPropertyGridClass();

                    //Add a new row to the propertygrid- message class.
                    
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_MSGCLASS");
                    // Rows with the same category string are grouped together in the grid. The
                    // category key decides the group, not the position of the Add call.
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_ADDINFO");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_MSGCLASS");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, l_contactMessageObject.MessageClass,
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);



                    
                    //Add a new row to the propertygrid- date etc.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_CREATIONDATE");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_DATES");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_CREATIONDATE");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.CreationTime),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);





                    //Add a new row to the propertygrid- date etc.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_SENTDATE");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_DATES");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_SENTDATE");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.SentOn),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);




                    //Add a new row to the propertygrid- date etc.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_RECEIVEDDATE");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_DATES");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_RECEIVEDDATE");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.ReceivedTime),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);




                    //Add a new row to the propertygrid- home address etc.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_HOMEADDR");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_HOME");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_HOMEADDR");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.HomeAddress),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);





                    //Add a new row to the propertygrid- home address etc.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_HOMECITY");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_HOME");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_HOMECITY");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.HomeAddressCity),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);




                    //Add a new row to the propertygrid- home address etc.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_HOMECOUNTRY");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_HOME");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_HOMECOUNTRY");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.HomeAddressCountry),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);





                    //Add a new row to the propertygrid- home fax.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_HOMEFAX");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_HOME");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_HOMEFAX");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.HomeFaxNumber), true, true, l_category, l_description);
                    AllPropertiesList.Add(property);



                    //Add a new row to the propertygrid- mobile number.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_HOMEMOBILE");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_HOME");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_HOMEMOBILE");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.MobileTelephoneNumber),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);




                    //Add a new row to the propertygrid- home phone.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_HOMEPHONE");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_HOME");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_HOMEPHONE");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.HomeTelephoneNumber),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);




                    //Add a new row to the propertygrid- home address etc.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_HOMESTATE");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_HOME");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_HOMESTATE");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.HomeAddressState),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);




                    //Add a new row to the propertygrid- web page.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_HOMEWEBSITE");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_HOME");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_HOMEWEBSITE");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.WebPage),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);




                    //Add a new row to the propertygrid- home address etc.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_HOMEZIP");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_HOME");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_HOMEZIP");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.HomeAddressPostalCode),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);




                    //Add a new row to the propertygrid- attachment flag.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_MSG_ATTACH");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_MSG_FLAG");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_MSG_ATTACH");

                    // YES and NO are literal strings, not resource lookups, so they are not
                    // localised like the row labels.
                    string l_attachmentexists = "NO";

                    // The contact is viewed through GenericMessageItem to reach Attachments. A
                    // null collection counts as no attachments, and the && stops Count from being
                    // read on null.
                    if (((GenericMessageItem)l_contactMessageObject).Attachments != null && ((GenericMessageItem)l_contactMessageObject).Attachments.Count > 0)
                    {
                        l_attachmentexists = "YES";
                    }

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, l_attachmentexists, true, true, l_category, l_description);
                    AllPropertiesList.Add(property);





                    //Add a new row to the propertygrid- read flag.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_MSG_READ");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_MSG_FLAG");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_MSG_READ");

                    // The displayed value is the inverse of UnRead: an unread contact shows NO, a
                    // read one shows YES.
                    string l_readexists = "NO";
                    if (l_contactMessageObject.UnRead)
                    {
                        l_readexists = "NO";
                    }
                    else
                    {
                        l_readexists = "YES";
                    }
                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, l_readexists, true, true, l_category, l_description);
                    AllPropertiesList.Add(property);


                    //Add a new row to the propertygrid- importance.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_MSG_IMP");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_MSG_FLAG");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_MSG_IMP");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, l_contactMessageObject.Importance, 
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);






                    //Add a new row to the propertygrid- notes.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_NOTES");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_NOTES");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_NOTES");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.Body),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);




                    //Add a new row to the propertygrid- other email.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_OTHEREMAIL");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_OTHER");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_OTHEREMAIL");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, "", true, true, l_category, l_description);
                    AllPropertiesList.Add(property);



                    
                    //Add a new row to the propertygrid- other phone.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_OTHERPHONE");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_OTHER");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_OTHERPHONE");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.OtherTelephoneNumber),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);




                    
                    
                    //Join all the email addresses of the contact.

                    string l_allemails = "";

                    // Only non-empty addresses are joined, and the second and third always get a
                    // leading "; ". For example, with Email1 empty, Email2 a@x and Email3 b@x, the
                    // result is "; a@x; b@x". With all three empty it is "".
                    if (!string.IsNullOrEmpty(l_contactMessageObject.Email1Address))
                    {
                        l_allemails = l_allemails + (l_contactMessageObject.Email1Address);
                    }

                    if (!string.IsNullOrEmpty(l_contactMessageObject.Email2Address))
                    {
                        l_allemails = l_allemails + (@"; " + l_contactMessageObject.Email2Address);
                    }

                    if (!string.IsNullOrEmpty(l_contactMessageObject.Email3Address))
                    {
                        l_allemails = l_allemails + (@"; " + l_contactMessageObject.Email3Address);
                    }
                    

                    //Add a new row to the propertygrid- email addresses.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_PERSONAL_EMAILS");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_PERSONAL");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_PERSONAL_EMAILS");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_allemails), true, true, l_category, l_description);
                    AllPropertiesList.Add(property);



                    //Add a new row to the propertygrid- first name.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_PERSONAL_FIRST");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_PERSONAL");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_PERSONAL_FIRST");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.FirstName),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);




                    //Add a new row to the propertygrid- middle name.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_PERSONAL_MIDNAME");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_PERSONAL");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_PERSONAL_MIDNAME");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.MiddleName),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);




                    //Add a new row to the propertygrid- last name.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_PERSONAL_LASTNAME");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_PERSONAL");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_PERSONAL_LASTNAME");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.LastName),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);




                    //Add a new row to the propertygrid- nick name.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_PERSONAL_NICKNAME");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_PERSONAL");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_PERSONAL_NICKNAME");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.NickName),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);

                    //Add a new row to the propertygrid- sender email address.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_SENDER_FROM");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_SENDER");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_SENDER_FROM");

                    // The sender rows are read from the contact item's own sender fields.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.SenderEmailAddress),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);



                    //Add a new row to the propertygrid- sender email type.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_SENDER_EMAILTYPE");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_SENDER");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_SENDER_EMAILTYPE");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.SenderEmailType),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);




                    //Add a new row to the propertygrid- sender name.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_SENDER_Name");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_SENDER");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_SENDER_Name");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.SenderName),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);




                    //Add a new row to the propertygrid- subject.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_SUBJECT");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_SUBJECT");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_SUBJECT");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.Subject),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);




                    //Add a new row to the propertygrid- organization.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_WORK_ORG");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_WORK");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_WORK_ORG");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.OrganizationalIDNumber),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);



                    //Add a new row to the propertygrid- title.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_WORK_TITLE");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_WORK");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_WORK_TITLE");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.Title),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);





                    //Add a new row to the propertygrid- work address etc.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_WORK_ADDR");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_WORK");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_WORK_ADDR");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.BusinessAddress),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);




                    //Add a new row to the propertygrid- work address etc.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_WORK_CITY");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_WORK");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_WORK_CITY");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.BusinessAddressCity),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);




                    //Add a new row to the propertygrid- work address etc.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_WORK_COUNTRY");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_WORK");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_WORK_COUNTRY");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.BusinessAddressCountry),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);




                    //Add a new row to the propertygrid- work fax.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_WORK_FAX");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_WORK");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_WORK_FAX");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.BusinessFaxNumber),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);




                    //Add a new row to the propertygrid- work mobile.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_WORK_MOBILE");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_WORK");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_WORK_MOBILE");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.Business2TelephoneNumber),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);



                    //Add a new row to the propertygrid- work phone.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_WORK_PHONE");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_WORK");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_WORK_PHONE");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.BusinessTelephoneNumber),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);




                    //Add a new row to the propertygrid- work address etc.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_WORK_STATE");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_WORK");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_WORK_STATE");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.BusinessAddressState),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);




                    //Add a new row to the propertygrid- work web page.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_WORK_WEB");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_WORK");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_WORK_WEB");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.BusinessHomePage),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);




                    //Add a new row to the propertygrid- work address etc.
                    l_property = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DISPNAME_WORK_ZIP");
                    l_category = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_CATEGORY_WORK");
                    l_description = ResourceFetcher.GetString("CONTACTPROPERTYDETAILS_DESCRIP_WORK_ZIP");

                    //Instantiate the Property class with the parameter to be displayed.
                    property = new CustomProperty(l_property, Convert.ToString(l_contactMessageObject.BusinessAddressPostalCode),
                                                  true, true, l_category, l_description);
                    AllPropertiesList.Add(property);

                }
            }

            catch (Exception e) //Catch the exception that could arise from the try statement.
            {
                // Errors are logged under this method's name and never rethrown, so callers only
                // see a null or partly filled result.
                MainUserControl.LogError(CLASS_NAME, "InitViewDetails", e); //Call the Logger
            }
            // Returns null when the input is null or when an exception is thrown before the list
            // is created. If an exception is thrown partway through, the rows added so far are
            // still returned.
            return AllPropertiesList;
        }

        #endregion
    }
}
