using System;

namespace SelriVel.Search.FastSearch
{
    /// <summary>
    /// This class will have TEXT/DATE/COMBO/ETC.
    /// contorl's all required details.
    /// </summary>
    [Serializable]
    internal class FilterCriteria
    {
        /// <summary>
        /// Name is combination of controltype display name (we can say controls HEADER)
        /// </summary>
        private String m_strName;       
       
        /// <summary>
        /// Type of the control (Normal/Dropdown/Date/No of days)
        /// </summary>
        private string m_strFieldType;

        /// <summary>
        /// Display name for the label of the control
        /// </summary>
        private string m_strDisplayName;

        /// <summary>
        /// Defines the type of messaging item.
        /// </summary>
        private MessagingItemType m_strType;

        /// <summary>
        /// Starts false for every new criterion; callers set it once the filter has been placed on
        /// the tool strip so it is not added twice.
        /// </summary>
        private bool m_bIsAddedInToolStrip = false;

        /// <summary>
        /// Plain accessor with no validation, so null or empty names are stored as given.
        /// </summary>
        public string Name
        {
            get
            {
                return this.m_strName;
            }
            set
            {
                m_strName = value;
            }
        }

        /// <summary>
        /// The field type is a free string, not an enum, so values are compared by text and a
        /// misspelt type is not rejected here.
        /// </summary>
        public string FieldType
        {
            get
            {
                return this.m_strFieldType;
            }
            set
            {
                m_strFieldType = value;
            }
        }

        /// <summary>
        /// Text shown on the control's label, kept apart from Name so the label can be localized
        /// without changing the key.
        /// </summary>
        public string Display_name
        {
            get
            {
                return m_strDisplayName;
            }
            set
            {
                m_strDisplayName = value;
            }
        }

        /// <summary>
        /// Defaults to MAIL, because the enum value 0 is MAIL and the field is never initialised.
        /// </summary>
        public MessagingItemType ItemType
        {
            get
            {
                return m_strType;
            }
            set
            {
                m_strType = value;
            }
        }

        /// <summary>
        /// Tells whether this criterion already has an item on the tool strip.
        /// </summary>
        public bool isAddedInToolStrip
        {
            get
            {
                return this.m_bIsAddedInToolStrip;
            }
            set
            {
                m_bIsAddedInToolStrip = value;
            }
        }
    }
}
