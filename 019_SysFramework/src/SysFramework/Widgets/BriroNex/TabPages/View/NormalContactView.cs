using System;
using System.Collections.Generic;
using System.Windows.Forms;
using TORTEZA.SysMessagingItems;

namespace SysFramework.Widgets.BriroNex.TabPages.View
{
    /// <summary>Contact tab: the contact's card (name, company, e-mail addresses, phones, addresses, web pages), one row per filled field.</summary>
    internal class NormalContactView : ViewUserControl
    {
        private ListView m_listContact;

        public NormalContactView()
        {
            m_listContact = new ListView();
            m_listContact.Dock = DockStyle.Fill;
            m_listContact.View = System.Windows.Forms.View.Details;
            m_listContact.FullRowSelect = true;
            m_listContact.HeaderStyle = ColumnHeaderStyle.None;
            m_listContact.Columns.Add("Field", 160);
            m_listContact.Columns.Add("Value", 500);
            m_listContact.Visible = false;
            Controls.Add(m_listContact);
        }

        protected override void createPresenter()
        {
            ObjViewPresenter = new Presenter.NormalContactViewPresenter();
        }

        internal override bool LoadViewDetails(object p_viewDetails)
        {
            SetNoPreviewImage();
            List<KeyValuePair<string, string>> l_lstRows = p_viewDetails as List<KeyValuePair<string, string>>;
            m_listContact.Items.Clear();
            if (l_lstRows == null)
                return false;
            foreach (KeyValuePair<string, string> l_kvpRow in l_lstRows)
                m_listContact.Items.Add(new ListViewItem(new string[] { l_kvpRow.Key, l_kvpRow.Value }));
            m_listContact.Visible = true;
            return true;
        }

        internal override void ResetControl()
        {
            m_listContact.Items.Clear();
            m_listContact.Visible = false;
            base.ResetControl();
        }
    }
}

namespace SysFramework.Widgets.BriroNex.TabPages.Presenter
{
    /// <summary>Presenter of the contact tab: the filled card fields of a ContactItem as (label, value) rows.</summary>
    internal class NormalContactViewPresenter : ViewPresenter
    {
        internal override object InitViewDetails(object p_objectToView)
        {
            ContactItem l_objContact = p_objectToView as ContactItem;
            if (l_objContact == null)
                return null;
            List<KeyValuePair<string, string>> l_lstRows = new List<KeyValuePair<string, string>>();
            string[,] l_arrFields = {
                { "Full Name", l_objContact.FullName }, { "Company", l_objContact.CompanyName }, { "Job Title", l_objContact.JobTitle },
                { "File As", l_objContact.FileAs }, { "E-mail", l_objContact.Email1Address }, { "E-mail 2", l_objContact.Email2Address },
                { "E-mail 3", l_objContact.Email3Address }, { "Business Phone", l_objContact.BusinessTelephoneNumber },
                { "Home Phone", l_objContact.HomeTelephoneNumber }, { "Mobile Phone", l_objContact.MobileTelephoneNumber },
                { "Business Fax", l_objContact.BusinessFaxNumber }, { "Business Address", l_objContact.BusinessAddress },
                { "Home Address", l_objContact.HomeAddress }, { "Web Page", l_objContact.WebPage }, { "Notes", l_objContact.Body } };
            for (int i = 0; i < l_arrFields.GetLength(0); i++)
                if (!string.IsNullOrEmpty(l_arrFields[i, 1]))
                    l_lstRows.Add(new KeyValuePair<string, string>(l_arrFields[i, 0], l_arrFields[i, 1]));
            return l_lstRows;
        }
    }
}
