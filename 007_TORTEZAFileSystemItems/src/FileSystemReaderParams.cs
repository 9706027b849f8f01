using System;

namespace TORTEZA.FileSystemItems
{
    /// <summary>
    /// Class used for containing scan parameters of a FileSystemReader object
    /// </summary>
    public class FSReaderScanParams
    {
        //Scan Filter parameter
        private SCAN_FILTER m_stScanFilter;
        //Type of scan
        private ScanType m_enmScanType;
        /// <summary>
        /// Filter to use when acquiring data from the storage. SCAN_FILTER is 
        /// a structure containing information of how to filter the data from the 
        /// storage.
        /// </summary>
        public SCAN_FILTER ScanFilter { get { return m_stScanFilter; } set { m_stScanFilter = value; } }
        /// <summary>
        /// Type of scan that would be perform OnDemand or full scan
        /// </summary>
        public ScanType ScanType { get { return m_enmScanType; } set { m_enmScanType = value; } }
    }

    /// <summary>
    /// Class used for containing parameters to create FileSystemReader object
    /// </summary>
    public class FileSystemReaderParams
    {
        //Drive file path
        private string m_strDriveFilePath;
        //desired access parameter
        private uint m_uintDesiredAccess;
        //shared mode parameter setting
        private uint m_uintSharedMode;
        //Security attributes parameter
        private IntPtr m_iptrSecurityAttributes;
        //Creation disposition parameter
        private uint m_uintCreationDisposition;
        //Flags and attributes parameter
        private uint m_uintFlagsAndAttributes;
        //TemplateFile parameter
        private IntPtr m_iptrTemplateFile;
        //Boot sector block byte array
        private byte[] m_btBootSectorBlock;
        //Reader ID
        private string m_strReaderID;
        /// <summary>
        /// Drive file path, with the logical drive
        /// </summary>
        public string DriveFilePath { get { return m_strDriveFilePath; } set { m_strDriveFilePath = value; } }
        /// <summary>
        /// Reader ID
        /// </summary>
        public string ReaderID { get { return m_strReaderID; } set { m_strReaderID = value; } }
        /// <summary>
        /// Desired access value to the storage. Possible values are:
        /// GENERIC_READ
        /// GENERIC_WRITE
        /// GENERIC_READ | GENERIC_WRITE
        /// </summary>
        public UInt32 DesiredAccess { get { return m_uintDesiredAccess; } set { m_uintDesiredAccess = value; } }
        /// <summary>
        /// Action when object is already being opnened Possible values are:
        /// FILE_SHARE_DELETE
        /// FILE_SHARE_READ
        /// FILE_SHARE_WRITE
        /// Or a combination of the value above.
        /// </summary>
        public UInt32 SharedMode { get { return m_uintSharedMode; } set { m_uintSharedMode = value; } }
        /// <summary>
        /// Pointer to security attributes structure, if NULL handle cannot be inherited.
        /// </summary>
        public IntPtr SecurityAttributes { get { return m_iptrSecurityAttributes; } set { m_iptrSecurityAttributes = value; } }
        /// <summary>
        /// Sets the action to take on the storage. Possible values are:
        /// CREATE_NEW
        /// CREATE_ALWAYS
        /// OPEN_EXISTING
        /// OPEN_ALWAYS
        /// TRUNCATE_EXISTING
        /// </summary>
        public UInt32 CreationDisposition { get { return m_uintCreationDisposition; } set { m_uintCreationDisposition = value; } }
        /// <summary>
        /// How to work with the storage. Possible values are:
        /// FILE_ATTRIBUTE_NORMAL
        /// FILE_FLAG_BACKUP_SEMANTICS
        /// FILE_FLAG_NO_BUFFERING
        /// FILE_FLAG_OVERLAPPED
        /// FILE_FLAG_POSIX_SEMANTICS
        /// FILE_FLAG_RANDOM_ACCESS
        /// FILE_FLAG_SEQUENTIAL_SCAN
        /// FILE_FLAG_WRITE_THROUGH
        /// FILE_ATTRIBUTE_ENCRYPTED
        /// FILE_ATTRIBUTE_READONLY
        /// FILE_ATTRIBUTE_TEMPORARY
        /// FILE_ATTRIBUTE_OFFLINE
        /// SECURITY_ANONYMOUS
        /// SECURITY_CONTEXT_TRACKING
        /// SECURITY_DELEGATION
        /// SECURITY_EFFECTIVE_ONLY
        /// SECURITY_IDENTIFICATION
        /// SECURITY_IMPERSONATION
        /// This parameter can also specify Security QoS information by specifying 
        /// the SECURITY_SQOS_PRESENT flag. Additional SQOS-related flags information 
        /// is presented in the table following the attributes and flags tables. 
        /// When the file is opened with TRUNCATE_EXISTING, the file must have been 
        /// opened with GENERIC_WRITE access for the call to succeed.
        /// </summary>
        public UInt32 FlagsAndAttributes { get { return m_uintFlagsAndAttributes; } set { m_uintFlagsAndAttributes = value; } }
        /// <summary>
        /// Creates a new file with the attributes of a specified template file, specifies 
        /// the file attributes and flags for the file in dwFlagsAndAttributes, copies 
        /// the extended attributes assigned to the specified template file to the new 
        /// file, and opens the new file, returning a read/write handle to the new file. 
        /// If hTemplateFile specifies an alternate data stream, this function fails with 
        /// INVALID_PARAMETER.
        /// </summary>
        public IntPtr TemplateFile { get { return m_iptrTemplateFile; } set { m_iptrTemplateFile = value; } }
        /// <summary>
        /// Array of bytes representing the boot sector for a device.
        /// </summary>
        public byte[] BootSectorBlock { get { return m_btBootSectorBlock; } set { m_btBootSectorBlock = value; } }
    }
}
