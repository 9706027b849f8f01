using TORTEZA.FileSystemItems;
using TORTEZA.FileSystemReader;
using System.Runtime.CompilerServices;

namespace TORTEZA.NTFSReader
{
  /// <summary>
  /// Returns readers only through IFileSystemReader, so callers need not know the NTFSReader type.
  /// </summary>
  public class NTFSReaderFactory : IFileSystemReaderFactory
  {
    [MethodImpl(MethodImplOptions.NoInlining)]
    public override IFileSystemReader CreateInstance(FileSystemReaderParams p_objFileSystemReaderParams)
    {
      // Passes the caller's settings unchanged; each call builds a new reader.
      return new NTFSReader(p_objFileSystemReaderParams);
    }
  }
}
