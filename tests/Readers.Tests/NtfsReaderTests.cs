using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using TORTEZA.FileSystemItems;
using TORTEZA.FileSystemReader;
using Xunit;

namespace Readers.Tests
{
    /// <summary>
    /// 017 NTFSReader on images made by mkntfs and ntfscp, loaded through 014 and fed raw bytes.
    /// </summary>
    public class NtfsReaderTests : IDisposable
    {
        readonly string folder = TestImages.NewFolder();

        public void Dispose()
        {
            Directory.Delete(folder, true);
        }

        [Theory]
        [InlineData(4096)]
        [InlineData(1024)]
        public void ScanFindsRootSubfolderAndDeletedFilesAndReadsTheirBytes(int clusterSize)
        {
            IFileSystemReader reader = TestImages.Open(TestImages.MakeNtfs(folder, clusterSize));
            Dictionary<string, SysFile> files = TestImages.Scan(reader).OfType<SysFile>().ToDictionary(f => f.FilePath[0]);

            Assert.Equal(TestImages.Text, TestImages.ReadAll(reader, files["Partition0\\root.txt"]));
            Assert.Equal(TestImages.Eight, TestImages.ReadAll(reader, files["Partition0\\eight.bin"]));
            Assert.Equal(TestImages.Pst, TestImages.ReadAll(reader, files["Partition0\\big.pst"]));
            Assert.Equal(TestImages.Text, TestImages.ReadAll(reader, files["Partition0\\$Extend\\sub.txt"]));
            SysFile gone = files["Partition0\\gone.txt"];
            Assert.True(gone.Deleted);
            Assert.False(files["Partition0\\root.txt"].Deleted);
            Assert.Equal(new[] { "root.txt", "eight.bin", "big.pst", "gone.txt" }, reader.GetRootDirectoryFiles().Select(f => f.Name));
        }

        [Fact]
        public void ResidentFileIsReadFromTheOffset()
        {
            IFileSystemReader reader = TestImages.Open(TestImages.MakeNtfs(folder, 4096));
            SysFile root = TestImages.Scan(reader).OfType<SysFile>().Single(f => f.Name == "root.txt");
            byte[] buffer;

            Assert.Equal(5, reader.Read(root.FileID, out buffer, 2, 5));
            Assert.Equal(TestImages.Text.Skip(2).Take(5), buffer);
        }
    }
}
