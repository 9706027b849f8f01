using TORTEZA.FileSystemReader;
using TORTEZA.FileSystemItems;
using System.Runtime.CompilerServices;

namespace TORTEZA.FAT32Reader
{
    /// <summary>
    /// Creates FAT32 readers behind the common reader interface, so callers treat FAT32 volumes
    /// like any other supported file system.
    /// </summary>
    public class FAT32ReaderFactory : IFileSystemReaderFactory
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        public override IFileSystemReader CreateInstance(FileSystemReaderParams p_objFileSystemReaderParams)
        {
            // Each call builds a new reader from the given settings; no instance is cached or
            // shared.
            return new FAT32Reader(p_objFileSystemReaderParams);
        }

    }
}
