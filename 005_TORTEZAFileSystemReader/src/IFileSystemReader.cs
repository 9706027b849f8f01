/*
 * Defines the contract for file system readers: events report found files and folders and
 * progress, and a buffer event requests raw bytes by offset and size. Readers scan, read file
 * contents, list folders and parse boot sectors, and an abstract factory builds them from
 * parameters.
 */
using System.Collections.Generic;

using TORTEZA.FileSystemItems;

namespace TORTEZA.FileSystemReader
{
    public delegate int DelGetBuffer(out byte[] btBuffer, long lngOffset, long lngSize);
    public delegate void DelFileFound(SysFile objFile);
    public delegate void DelFolderFound(SysFolder objFolder);
    public delegate void UpdatePercent(int Percent);

    public interface IFileSystemReader
    {
        event DelFileFound eFileFoundEvent;
        event DelFolderFound eFolderFoundEvent;
        event DelGetBuffer eGetBufferEvent;
        event UpdatePercent eUpdatePercent;
        bool NormalScan(FSReaderScanParams p_objScanParams);
        bool FormattedScan(FSReaderScanParams p_objScanParams);
        SysFile[] ReadFileNodes(FileID[] p_objFileIDs);
        object[] GetFolderObjects(FolderID p_objFolderID);
        int Read(FileID p_objFileID, out byte[] p_btBuffer, long p_lngOffset, int p_intSize);
        PartitionInfo GetPartitionInfo(byte[] p_btBootSector, long p_lngRelativeOffset);
        List<SysFile> GetRootDirectoryFiles();
    }

    /// <summary>
    /// The constructor is protected, so only derived factories can be created, and each one
    /// supplies its own reader type.
    /// </summary>
    public abstract class IFileSystemReaderFactory
    {
        public abstract IFileSystemReader CreateInstance(FileSystemReaderParams p_objFileSystemReaderParams);

        protected IFileSystemReaderFactory()
        {
        }
    }
}
