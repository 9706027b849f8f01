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
            string image = TestImages.MakeNtfs(folder, clusterSize);
            using (FileStream stream = File.Open(image, FileMode.Open))
            {
                // $Extend (record 11) deleted: its in-use flag cleared, its directory flag kept.
                byte[] boot = new byte[512];
                stream.Read(boot, 0, 512);
                stream.Seek(BitConverter.ToInt64(boot, 0x30) * BitConverter.ToUInt16(boot, 0x0B) * boot[0x0D] + 11 * 1024 + 0x16, SeekOrigin.Begin);
                stream.WriteByte(2);
            }
            IFileSystemReader reader = TestImages.Open(image);
            List<object> found = TestImages.Scan(reader);
            Dictionary<string, SysFile> files = found.OfType<SysFile>().ToDictionary(f => f.FilePath[0]);
            SysFolder extend = found.OfType<SysFolder>().Single(f => f.Name == "$Extend");
            Assert.True(extend.Deleted);
            FolderID root = new FolderID();
            root.FolderNodeNumber = 5;
            Assert.Contains(extend, reader.GetFolderObjects(root));

            Assert.Equal(TestImages.Text, TestImages.ReadAll(reader, files["Partition0\\root.txt"]));
            Assert.Equal(TestImages.Eight, TestImages.ReadAll(reader, files["Partition0\\eight.bin"]));
            Assert.Equal(TestImages.Pst, TestImages.ReadAll(reader, files["Partition0\\big.pst"]));
            Assert.Equal(TestImages.Text, TestImages.ReadAll(reader, files["Partition0\\$Extend\\sub.txt"]));
            SysFile gone = files["Partition0\\gone.txt"];
            Assert.True(gone.Deleted);
            Assert.False(files["Partition0\\root.txt"].Deleted);
            Assert.Equal(new[] { "root.txt", "eight.bin", "big.pst", "gone.txt" }, reader.GetRootDirectoryFiles().Select(f => f.Name));
        }

        /// <summary>
        /// mkntfs puts the MFT at cluster 4, 19 clusters in one run. Here its clusters from 8 on (records 16 to 75,
        /// the files among them) are moved to cluster 8000 and $MFT's run list is rewritten as two runs.
        /// </summary>
        [Fact]
        public void RecordsInTheSecondRunOfAFragmentedMftAreRead()
        {
            string image = TestImages.MakeNtfs(folder, 4096);
            using (FileStream stream = File.Open(image, FileMode.Open))
            {
                byte[] runs = new byte[8];
                stream.Seek(4 * 4096 + 320, SeekOrigin.Begin);
                stream.Read(runs, 0, 8);
                Assert.Equal(new byte[] { 0x11, 19, 4, 0, 0, 0, 0, 0 }, runs);
                stream.Seek(4 * 4096 + 320, SeekOrigin.Begin);
                // 4 clusters at cluster 4, then 15 clusters 7996 (0x1F3C) clusters further on.
                stream.Write(new byte[] { 0x11, 4, 4, 0x21, 15, 0x3C, 0x1F, 0 }, 0, 8);
                byte[] moved = new byte[15 * 4096];
                stream.Seek(8 * 4096, SeekOrigin.Begin);
                stream.Read(moved, 0, moved.Length);
                stream.Seek(8000 * 4096, SeekOrigin.Begin);
                stream.Write(moved, 0, moved.Length);
                stream.Seek(8 * 4096, SeekOrigin.Begin);
                stream.Write(new byte[moved.Length], 0, moved.Length);
            }
            IFileSystemReader reader = TestImages.Open(image);
            Dictionary<string, SysFile> files = TestImages.Scan(reader).OfType<SysFile>().ToDictionary(f => f.FilePath[0]);

            Assert.Equal(TestImages.Text, TestImages.ReadAll(reader, files["Partition0\\root.txt"]));
            Assert.Equal(TestImages.Pst, TestImages.ReadAll(reader, files["Partition0\\big.pst"]));
            Assert.Equal(TestImages.Text, TestImages.ReadAll(reader, files["Partition0\\$Extend\\sub.txt"]));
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
