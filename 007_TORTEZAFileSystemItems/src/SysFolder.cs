using System;
using System.IO;

namespace TORTEZA.FileSystemItems
{
    /// <summary>
    /// Class that handles that holds metadata for a system folder object
    /// </summary>
    [Serializable]
    public class SysFolder
    {
        //Folder Name
        string m_strName;
        //Short Name
        string m_strShortName;
        //Folder Path
        string m_strFolderPath;
        //Every file system folder under the root folder has its parent folder id only
        long m_intParentFolderID;
        //Created
        DateTime m_dtCreated;
        //Modified
        DateTime m_dtModified;
        //LastAccess
        DateTime m_dtLastAccess;
        //Folder ID from Folder object
        FolderID m_objFolderID;
        //Deleted 
        bool m_blDeleted;


        /// <summary>
        /// Name
        /// </summary>
        public string Name { get { return m_strName; } set { m_strName = value; } }
        /// <summary>
        /// Parent Folder ID
        /// </summary>
        public long ParentFolderID { get { return m_intParentFolderID; } set { m_intParentFolderID = value; } }
        /// <summary>
        /// ShortName
        /// </summary>
        public string ShortName { get { return m_strShortName; } set { m_strShortName = value; } }
        /// <summary>
        /// FolderPath
        /// </summary>
        public string FolderPath { get { return m_strFolderPath; } set { m_strFolderPath = value; } }
        /// <summary>
        /// Created
        /// </summary>
        public DateTime Created { get { return m_dtCreated; } set { m_dtCreated = value; } }
        /// <summary>
        /// Modified
        /// </summary>
        public DateTime Modified { get { return m_dtModified; } set { m_dtModified = value; } }
        /// <summary>
        /// LastAccess
        /// </summary>
        public DateTime LastAccess { get { return m_dtLastAccess; } set { m_dtLastAccess = value; } }
        /// <summary>
        /// FolderID from FolderID object
        /// </summary>
        public FolderID FolderID { get { return m_objFolderID; } set { m_objFolderID = value; } }
        /// <summary>
        /// Deleted
        /// </summary>
        public bool Deleted { get { return m_blDeleted; } set { m_blDeleted = value; } }
    }
}
