using System;
using System.Collections.Generic;

namespace TORTEZA.FileSystemItems
{
    /// <summary>
    /// Class that handles that holds metadata for a system file object
    /// </summary>
    [Serializable]
    public class SysFile
    {
        string m_strName;
        string m_strShortName;
        List<string> m_lstFilePath;
        List<string> m_strParentFolderNames;
        List<FolderID> m_lstParentFolderIDs;
        DateTime m_dtCreated;
        DateTime m_dtModified;
        DateTime m_dtLastAccess;
        //Offset(s) of allocation unit fragment(s).
        //Can also be the physical address
        List<long> m_lstOffsets;
        //Size(s) of fragment(s)
        List<long> m_lstSizes;
        //Size of actual file that is, size of metadata + size of actual data
        //This is usally different from SizeOnDisk, SizeOnDisk - the size of actual content. 
        //SizeOnDisk indicates amount of space that is allocated on the disk volume.
        long m_lngSizeOnDisk;
        //Size of actual file that is, size of metadata + size of actual data
        //This is usally different from SizeOnDisk, SizeOnDisk - the size of actual content. 
        //SizeOnDisk indicates amount of space that is allocated on the disk volume.
        long m_lngActualSize;
        //This metadata contains both the file and its parent folder information.
        //which includes FileNodeNumber, ParentFolderNodeNumber (FolderID)
        //This field can be derived from the information passed along the 
        //path of this file - full path. 
        FileID m_objFileID;
        //Deleted
        bool m_blDeleted;
        //Is data resident
        bool m_blDataResident;

        /// <summary>
        /// Name
        /// </summary>
        public string Name { get { return m_strName; } set { m_strName = value; } }
        /// <summary>
        /// Deleted
        /// </summary>
        public bool Deleted { get { return m_blDeleted; } set { m_blDeleted = value; } }
        /// <summary>
        /// IsDataResident
        /// </summary>
        public bool IsDataResident { get { return m_blDataResident; } set { m_blDataResident = value; } }
        /// <summary>
        /// ParentFolderIDs
        /// </summary>
        public List<FolderID> ParentFolderIDs { get { return m_lstParentFolderIDs; } set { m_lstParentFolderIDs = value; } }
        /// <summary>
        /// ShortName
        /// </summary>
        public string ShortName { get { return m_strShortName; } set { m_strShortName = value; } }
        /// <summary>
        /// FilePath
        /// </summary>
        public List<string> FilePath { get { return m_lstFilePath; } set { m_lstFilePath = value; } }
        /// <summary>
        /// ParentFolderNames
        /// </summary>
        public List<string> ParentFolderNames { get { return m_strParentFolderNames; } set { m_strParentFolderNames = value; } }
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
        /// Offsets
        /// </summary>
        public List<long> Offsets { get { return m_lstOffsets; } set { m_lstOffsets = value; } }
        /// <summary>
        /// Sizes
        /// </summary>
        public List<long> Sizes { get { return m_lstSizes; } set { m_lstSizes = value; } }
        /// <summary>
        /// SizeOnDisk
        /// </summary>
        public long SizeOnDisk { get { return m_lngSizeOnDisk; } set { m_lngSizeOnDisk = value; } }
        /// <summary>
        /// ActualSize
        /// </summary>
        public long ActualSize { get { return m_lngActualSize; } set { m_lngActualSize = value; } }
        /// <summary>
        /// FileID - includes FileNodeNumber and ParentFolderNodeNumber (FolderID)
        /// </summary>
        public FileID FileID { get { return m_objFileID; } set { m_objFileID = value; } }
    }
}
