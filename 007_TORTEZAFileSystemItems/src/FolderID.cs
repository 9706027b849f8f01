using System;

namespace TORTEZA.FileSystemItems
{
    /// <summary>
    /// Class that handles that holds metadata for a folder id object
    /// </summary>
    [Serializable]
    public class FolderID
    {
        //Folder Node Number
        long m_lngFolderNodeNumber;
        //Reader identification
        string m_strReaderID;
        /// <summary>
        /// Folder Node Number
        /// </summary>
        public long FolderNodeNumber { get { return m_lngFolderNodeNumber; } set { m_lngFolderNodeNumber = value; } }
        /// <summary>
        /// Reader ID
        /// </summary>
        public string ReaderID { get { return m_strReaderID; } set { m_strReaderID = value; } }
    }
}
