using System;
using System.Runtime.InteropServices;
using TORTEZA.FileSystemItems;

namespace TORTEZA.FAT32Reader
{
    public class FAT32CommonStructures
    {
        #region FAT32Structures

        #region FAT32Sectors
        /// <summary>
        /// Pack = 1 stops padding so that fields map byte for byte onto the sector; BytesPerSector
        /// at offset 11 would otherwise shift and misread every later field.
        /// </summary>
        [StructLayout(LayoutKind.Sequential,CharSet = CharSet.Ansi,Pack = 1)]
        [Serializable]
        public struct FAT32_BOOT_SECTOR
        {
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 3)]
            public byte[] JumpInstruction;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 8)]
            public byte[] Signature;

            /// <summary>
            /// Held as two raw bytes rather than UInt16 so marshalling needs no alignment; callers
            /// must combine them little-endian themselves, for example bytes 00 02 give 512.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 2)]
            public byte[] BytesPerSector;

            public byte SectorsPerCluster;

            public UInt16 ReservedSectorCount;

            public byte NumberOfFATS;

            /// <summary>
            /// Fifteen bytes skipped here keep TotalSectors at the offset the layout expects.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 15)]
            public byte[] Unused1;

            public UInt32 TotalSectors;

            public UInt32 SectorsPerFAT;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 2)]
            public byte[] Flags;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 2)]
            public byte[] Version;

            /// <summary>
            /// Raw little-endian bytes; bytes 02 00 00 00 give cluster 2.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 4)]
            public byte[] RootDirectoryCluster;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 2)]
            public byte[] FileSystemInfoSector;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 2)]
            public byte[] MirrorBootSector;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 12)]
            public byte[] ReservedSector;

            public byte BIOSDrive;

            public byte Unused2;

            public byte ExtBootSignature;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 4)]
            public byte[] VolumeSerial;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 11)]
            public byte[] VolumeLable;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 8)]
            public byte[] VolumeFileSystem;
        }

        #endregion

        #region FATFileAndDirEntryStructures

        //Long(LNF) entry structure
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi, Pack = 1)]
        public struct FATLongEntry
        {
            public byte SequenceNumber;

            /// <summary>
            /// The name parts hold two bytes per character, so 10, 12 and 4 bytes carry 5, 6 and 2
            /// characters, 13 in all per entry.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            public byte[] FileNameFirstPart;

            public byte Attribute;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 1)]
            public byte[] Unused1;

            public byte SNFChecksum;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 12)]
            public byte[] FileNameSecondPart;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 2)]
            public byte[] Unused2;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 4)]
            public byte[] FileNameThirdPart;
        }

        //Normal(SFN) entr structure (32 bytes)
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi, Pack = 1)]
        public struct FATShortEntry
        {
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 8)]
            public byte[] FileName;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 3)]
            public byte[] FileExtension;

            public byte FileAttributes;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 2)]
            public byte[] Reserved;

            public UInt16 CreateTime;

            public UInt16 CreateDate;

            public UInt16 LastAccessDate;

            /// <summary>
            /// High 16 bits of the start cluster; combined with Location they form the full 32-bit
            /// cluster number.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 2)]
            public byte[] HighBit;

            public UInt16 ModifyTime;

            public UInt16 ModifyDate;

            public UInt16 Location;

            public UInt32 SizeOfFile;
        }
        #endregion

        #endregion

        #region Own Structures
        //Own structure
        internal class DirectoryEntry
        {
            public String m_strName;

            /// <summary>
            /// Sequence numbers are kept as strings; an empty string means none has been assigned.
            /// </summary>
            public String m_strSeqNo;

            public String m_strParentSeqNo;

            public Int64 m_lRootDIROffset;

            public uint m_uiRawSectorNo;

            public uint m_uiClusterNo;

            public Int64 m_lStartOffsetInBytes;

            public Boolean m_bisDeleted;

            public DirectoryEntry()
            {
                this.m_strName = "";

                this.m_strSeqNo = "";

                this.m_strParentSeqNo = "";

                this.m_lRootDIROffset = 0;

                this.m_uiRawSectorNo = 0;

                this.m_uiClusterNo = 0;

                this.m_lStartOffsetInBytes = 0;

                this.m_bisDeleted = false;
            }
        }

        //Own structure (inherited from folder IDs)
        internal class FAT32FolderID : FolderID
        {
            private int m_intClusterNo;

            //Gets and sets the clusterNO to the folder
            public int ClusterNo
            {
                get
                {
                    return this.m_intClusterNo;
                }
                set
                {
                    this.m_intClusterNo = value;
                }
            }
        }
        #endregion
    }
}
