using System;
using System.Collections.Generic;

namespace TORTEZA.FileSystemItems
{
    /// <summary>
    /// Display labels for the filter choices; LastAccess is shown with a space, so mapping a label
    /// to the enum by name needs explicit handling.
    /// </summary>
    public class SearchFilterItems
    {
        public const string None = "None";
        public const string Created = "Created";
        public const string Modified = "Modified";
        public const string LastAccess = "Last Access";
    }

    /// <summary>
    /// Holds one search request; every property is a plain field with no checks, so From may be
    /// later than To and any value may be left unset.
    /// </summary>
    public class SearchReaderParams
    {
        private DateTime m_dtFrom;
        private DateTime m_dtTo;
        private String m_strTextToSearch;
        private SearchFilterType m_enmFilterType;
        private List<Object> m_objFoldersToSearch;

        public String TextToSearch
        {
            get { return m_strTextToSearch; }
            set { m_strTextToSearch = value; }
        }

        public DateTime From
        {
            get { return m_dtFrom; }
            set { m_dtFrom = value; }
        }

        public DateTime To
        {
            get { return m_dtTo; }
            set { m_dtTo = value; }
        }

        public SearchFilterType FilterType
        {
            get { return m_enmFilterType; }
            set { m_enmFilterType = value; }
        }

        public List<Object> FoldersToSearch
        {
            get { return m_objFoldersToSearch; }
            set { m_objFoldersToSearch = value;} 
        }
    }
}
