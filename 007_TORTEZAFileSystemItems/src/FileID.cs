using System;

namespace TORTEZA.FileSystemItems
{
    /// <summary>
    /// Class that handles that holds metadata for a file id object
    /// </summary>
    [Serializable]
    public class FileID
    {
        long m_lngFileNodeNumber;
        FolderID m_objParentFolderID;
        /// <summary>
        /// File Node Number
        /// </summary>
        public long FileNodeNumber { get { return m_lngFileNodeNumber; } set { m_lngFileNodeNumber = value; } }
        /// <summary>
        /// Parent Folder ID
        /// </summary>
        public FolderID ParentFolderID { get { return m_objParentFolderID; } set { m_objParentFolderID = value; } }
    }
}
