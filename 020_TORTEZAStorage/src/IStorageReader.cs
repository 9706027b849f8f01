using System.Collections.Generic;
using TORTEZA.FileSystemItems;

namespace TORTEZA.Storage
{
    /// <summary>
    /// Raised for each file a storage reader finds during a scan, listing or search.
    /// </summary>
    public delegate void FileFound(SysFile objFile);

    /// <summary>
    /// Raised for each folder a storage reader finds during a scan.
    /// </summary>
    public delegate void FolderFound(SysFolder objFolder);

    /// <summary>
    /// Raised to report scan progress in percent.
    /// </summary>
    public delegate void UpdateProgress(int Percent);

    /// <summary>
    /// A reader over one storage (e.g. an image file) that hands its partitions, files and folders
    /// to the caller; the file system itself is parsed by an IFileSystemReader.
    /// </summary>
    public interface IStorageReader
    {
        string ReaderID { get; }
        string FilePath { get; }
        SysFile FileToPreview { get; set; }

        event FileFound eFileFound;
        event FolderFound eFolderFound;
        event UpdateProgress eUpdatePercent;

        bool Scan(FSReaderScanParams p_objScanParams);
        PartitionInfo[] GetPartitions();
        SysFile[] GetFiles(FileID[] p_objFileIDs);
        /// <summary>
        /// Reads the data of a file into the out buffer starting at the offset.
        /// </summary>
        int Read(FileID p_objFileID, out byte[] p_btBuffer, long p_lngOffset, int p_intSize);
        /// <summary>
        /// Reads the data of FileToPreview into the out buffer starting at the offset.
        /// </summary>
        int Read(out byte[] p_btBuffer, long p_lngOffset, int p_intSize);
        bool GetFolderFiles(FolderID p_objFolderID);
        List<SysFolder> GetSubFolders(FolderID p_objFolderID);
        void Search(SearchReaderParams p_objSearchReaderParams);
        void GetRootDirectoryFiles();
        /// <summary>
        /// Closes the image's streams (segment files); called when the image is closed.
        /// </summary>
        void CloseStream();
    }

    /// <summary>
    /// Abstract class despite the interface-style name; a storage reader DLL holds one subclass,
    /// found by the storage reader manager by reflection.
    /// </summary>
    public abstract class IStorageFactory
    {
        public abstract IStorageReader CreateInstance(StorageParams p_objStorageParams);
    }
}
