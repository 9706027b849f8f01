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
    /// 013 FAT32Reader on images made by mkfs.vfat and mtools, loaded through 014 and fed raw bytes.
    /// </summary>
    public class Fat32ReaderTests : IDisposable
    {
        readonly string folder = TestImages.NewFolder();

        public void Dispose()
        {
            Directory.Delete(folder, true);
        }

        [Fact]
        public void ScanFindsRootSubfolderLongNameAndDeletedFilesAndReadsTheirBytes()
        {
            IFileSystemReader reader = TestImages.Open(TestImages.MakeFat32(folder));
            List<object> found = TestImages.Scan(reader);

            SysFolder mail = found.OfType<SysFolder>().Single();
            Assert.Equal("Partition0\\Mail", mail.FolderPath);
            SysFile pst = found.OfType<SysFile>().Single(f => f.FilePath[0] == "Partition0\\Mail\\INBOX.PST");
            Assert.Contains(pst, reader.GetFolderObjects(mail.FolderID));
            Assert.Equal(TestImages.Pst, TestImages.ReadAll(reader, pst));

            SysFile gone = found.OfType<SysFile>().Single(f => f.Deleted);
            Assert.Equal(TestImages.Text, TestImages.ReadAll(reader, gone));
            List<SysFile> root = reader.GetRootDirectoryFiles();
            Assert.Equal(new[] { "Long File Name.txt", gone.Name }, root.Select(f => f.Name));
            Assert.Equal(TestImages.Text, TestImages.ReadAll(reader, root[0]));
        }

        /// <summary>
        /// 150 long names fill several directory clusters, so entries and long names run on into
        /// the next cluster of the chain.
        /// </summary>
        [Fact]
        public void DirectorySpanningClustersKeepsEveryLongName()
        {
            string image = TestImages.MakeFat32(folder);
            string[] names = Enumerable.Range(1, 150).Select(i => "a long file name number " + i + ".txt").ToArray();
            foreach (string name in names)
                File.WriteAllText(Path.Combine(folder, name), name);
            TestImages.Run(folder, "mcopy", "-i fat32.img " + string.Join(" ", names.Select(n => "\"" + n + "\"")) + " ::/Mail/");

            IFileSystemReader reader = TestImages.Open(image);
            List<SysFile> files = TestImages.Scan(reader).OfType<SysFile>().Where(f => f.Name.StartsWith("a long")).ToList();

            Assert.Equal(names.OrderBy(n => n), files.Select(f => f.Name).OrderBy(n => n));
            SysFile last = files.Single(f => f.Name == names[149]);
            Assert.Equal(names[149], System.Text.Encoding.ASCII.GetString(TestImages.ReadAll(reader, last)));
        }

        /// <summary>
        /// inbox.pst fills the hole a deleted 600000-byte file left and goes on after another file,
        /// so the second 512000-byte chunk crosses to a later cluster.
        /// </summary>
        [Fact]
        public void FragmentedFileIsReadAlongItsClusterChain()
        {
            string image = Path.Combine(folder, "fat32.img");
            using (FileStream stream = File.Create(image)) stream.SetLength(300 * 1024 * 1024);
            TestImages.Run(folder, "mkfs.vfat", "-F 32 -S 512 -s 8 fat32.img");
            File.WriteAllBytes(Path.Combine(folder, "hole"), new byte[600000]);
            TestImages.Run(folder, "mcopy", "-i fat32.img hole text ::/");
            TestImages.Run(folder, "mdel", "-i fat32.img ::/hole");
            using (FileStream stream = File.Open(image, FileMode.Open))
            {
                // FSInfo's next-free hint back to cluster 2, so mtools fills the hole first.
                stream.Seek(512 + 492, SeekOrigin.Begin);
                stream.Write(BitConverter.GetBytes(2), 0, 4);
            }
            TestImages.Run(folder, "mcopy", "-i fat32.img pst ::/inbox.pst");
            // inbox.pst, which takes the root's first entry (the deleted hole's), is hidden: hidden plus archive.
            TestImages.Run(folder, "mattrib", "-i fat32.img +h ::/inbox.pst");

            IFileSystemReader reader = TestImages.Open(image);
            SysFile pst = TestImages.Scan(reader).OfType<SysFile>().Single(f => f.Name == "INBOX.PST");

            Assert.Equal(TestImages.Pst, TestImages.ReadAll(reader, pst));
        }
    }
}
