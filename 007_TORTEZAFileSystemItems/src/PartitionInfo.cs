using System;
using System.IO;

namespace TORTEZA.FileSystemItems
{
    /// <summary>
    /// Class used for containing information about a partition
    /// </summary>
    public class PartitionInfo
    {
        //Partition label
        private string m_strPartitionLabel;
        //File system type
        private FileSystemType m_enmFileSystemType;
        //Total space
        private long m_lngTotalSpace;
        //Offset
        private long m_lngOffset;

        /// <summary>
        /// Partition label
        /// </summary>
        public string PartitionLabel { get { return m_strPartitionLabel; } set { m_strPartitionLabel = value; } }
        /// <summary>
        /// File system type of the partition
        /// </summary>
        public FileSystemType FileSystemType { get { return m_enmFileSystemType; } set { m_enmFileSystemType = value; } }
        /// <summary>
        /// Total space of the partition
        /// </summary>
        public Int64 TotalSpace { get { return m_lngTotalSpace; } set { m_lngTotalSpace = value; } }
        /// <summary>
        /// Offset of the partition
        /// </summary>
        public Int64 Offset { get { return m_lngOffset; } set { m_lngOffset = value; } }
    }
}
