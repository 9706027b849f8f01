using System;
using System.Collections.Generic;
using System.IO;
using System.Xml;
using TORTEZA.FileSystemItems;
using TORTEZA.Storage;
using Xunit;

namespace Readers.Tests
{
    /// <summary>
    /// The storage reader named in XML/StorageReader.xml, created by the storage reader manager (018),
    /// opening an E01 of a FAT32 image and handing it to the file-system reader that 014 picks.
    /// </summary>
    public class StorageReaderManagerTests : IDisposable
    {
        readonly string folder = TestImages.NewFolder();

        public void Dispose()
        {
            Directory.Delete(folder, true);
        }

        static readonly string BinFolder = Path.GetDirectoryName(typeof(StorageReaderManagerTests).Assembly.Location);

        /// <summary>
        /// What the main window does: the Reader element of StorageReader.xml gives the factory class
        /// and the DLL beside the program; the manager loads it and calls CreateInstance(StorageParams).
        /// </summary>
        static IStorageReader OpenThroughXml(string e01)
        {
            XmlDocument document = new XmlDocument();
            document.Load(Path.Combine(BinFolder, "XML", "StorageReader.xml"));
            XmlNode reader = document.GetElementsByTagName("Reader")[0];

            StorageParams storageParams = new StorageParams();
            storageParams.FileSystemReaderParams = new FileSystemReaderParams();
            storageParams.FileSystemReaderParams.DriveFilePath = e01;
            StorageReaderParams readerParams = new StorageReaderParams();
            readerParams.DllPath = Path.Combine(BinFolder, reader.Attributes["Dll"].Value);
            readerParams.FactoryClassName = reader.Attributes["ClassName"].Value;
            readerParams.Parameters = new object[] { storageParams };
            return new TORTEZA.StorageReaderManager.StorageReaderManager().GetStorageReader(readerParams);
        }

        [Fact]
        public void E01OfFat32IsOpenedAndScanned()
        {
            string e01 = TestImages.MakeE01(TestImages.MakeFat32(folder), "fat", "-c deflate:fast");

            IStorageReader reader = OpenThroughXml(e01);
            Assert.NotNull(reader);
            Assert.Equal("E01Reader", reader.GetType().Name);
            Assert.Equal(e01, reader.FilePath);

            PartitionInfo[] partitions = reader.GetPartitions();
            Assert.Equal(FileSystemType.FAT32, partitions[0].FileSystemType);

            List<string> folders = new List<string>();
            List<string> files = new List<string>();
            reader.eFolderFound += delegate (SysFolder found) { folders.Add(found.Name); };
            reader.eFileFound += delegate (SysFile found) { files.Add(found.Name); };
            FSReaderScanParams scanParams = new FSReaderScanParams();
            SCAN_FILTER filter = new SCAN_FILTER();
            filter.PST = true;
            scanParams.ScanFilter = filter;
            Assert.True(reader.Scan(scanParams));
            Assert.Contains("Mail", folders);
            Assert.Contains(files, name => name.Equals("inbox.pst", StringComparison.OrdinalIgnoreCase));

            // A second scan of the same reader reports each item once more, not twice.
            List<string> firstFiles = new List<string>(files);
            files.Clear();
            Assert.True(reader.Scan(scanParams));
            Assert.Equal(firstFiles, files);
        }

        [Fact]
        public void MissingImageGivesNoReader()
        {
            Assert.Null(OpenThroughXml(Path.Combine(folder, "absent.E01")));
        }
    }
}
