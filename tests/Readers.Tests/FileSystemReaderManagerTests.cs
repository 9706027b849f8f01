using System;
using System.IO;
using Xunit;

namespace Readers.Tests
{
    /// <summary>
    /// 014 FileSystemReaderManager: the file system named in sector 0 picks a Reader entry of
    /// XML/FileSystemReader.xml beside the program, whose DLL is loaded and factory called.
    /// </summary>
    public class FileSystemReaderManagerTests : IDisposable
    {
        readonly string folder = TestImages.NewFolder();

        public void Dispose()
        {
            Directory.Delete(folder, true);
        }

        [Fact]
        public void ReaderIsLoadedForFat32AndNtfsAndNoneForOtherSectors()
        {
            Assert.StartsWith("<?xml", File.ReadAllText(Path.Combine(Path.GetDirectoryName(typeof(TestImages).Assembly.Location), "XML", "FileSystemReader.xml")));
            Assert.Equal("TORTEZA.FAT32Reader.FAT32Reader", TestImages.Open(TestImages.MakeFat32(folder)).GetType().FullName);
            Assert.Equal("TORTEZA.NTFSReader.NTFSReader", TestImages.Open(TestImages.MakeNtfs(folder, 4096)).GetType().FullName);
            File.WriteAllBytes(Path.Combine(folder, "zero.img"), new byte[512]);
            Assert.Null(TestImages.Open(Path.Combine(folder, "zero.img")));
        }
    }
}
