namespace TORTEZA.FileSystemItems
{
    public enum FileSystemType
    {
        NTFS = 0,
        FAT32 = 1
    }

    public enum StorageType
    {
        E01 = 0,
        VMWARE = 1,
        HDD = 2,
        VHD = 3,
        PENDRIVE = 4
    }

    public enum ScanType
    {
        Quick = 0,
        Advance = 1
    }

    public enum ATTRIBUTES
    {
        /// <summary>
        /// These are NTFS attribute type codes, matched against on-disk values, so they must not be
        /// renumbered.
        /// </summary>
        STANDARD_INFO = 0x10,
        ATTR_LIST = 0x20,
        FILE_NAME = 0x30,
        DATA = 0x80
    }

    public enum SearchFilterType
    {
        /// <summary>
        /// Values run 0 to 3 in declaration order, so a new member should go at the end to keep
        /// stored numbers stable.
        /// </summary>
        None=0,
        Created,
        Modified,
        LastAccess
    }

    public struct SCAN_FILTER
    {
        public bool EDB;
        public bool EML;
        public bool MSG;
        public bool DBX;
        public bool NSF;
        public bool OLM;
        public bool BAT;
        public bool PST;
        public bool OST;
        public bool MBOX;
        public bool ALL;
    }
}
