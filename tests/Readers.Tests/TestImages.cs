using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Text;
using TORTEZA.FileSystemItems;
using TORTEZA.FileSystemReader;

namespace Readers.Tests
{
    /// <summary>
    /// Makes small raw FAT32 (dosfstools, mtools) and NTFS (ntfs-3g's mkntfs, ntfscp) images and their
    /// EWF copies (ewf-tools) at test time in a temporary folder, and opens them the way E01Reader does:
    /// boot sector to FileSystemReaderManager, image bytes through DelGetBuffer.
    /// </summary>
    static class TestImages
    {
        /// <summary>1.2 MB, so the program's 512000-byte chunks read it in three pieces.</summary>
        internal static readonly byte[] Pst = Bytes(1200000, 1);
        internal static readonly byte[] Eight = Bytes(8192, 2);
        internal static readonly byte[] Text = Encoding.ASCII.GetBytes("a short text file\n");

        static byte[] Bytes(int size, int seed)
        {
            byte[] bytes = new byte[size];
            new Random(seed).NextBytes(bytes);
            return bytes;
        }

        internal static string NewFolder()
        {
            string folder = Path.Combine(Path.GetTempPath(), "fstest-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            File.WriteAllBytes(Path.Combine(folder, "pst"), Pst);
            File.WriteAllBytes(Path.Combine(folder, "eight"), Eight);
            File.WriteAllBytes(Path.Combine(folder, "text"), Text);
            return folder;
        }

        internal static void Run(string folder, string program, string arguments)
        {
            ProcessStartInfo start = new ProcessStartInfo(program, arguments);
            start.WorkingDirectory = folder;
            start.UseShellExecute = false;
            start.RedirectStandardOutput = true;
            start.RedirectStandardError = true;
            start.EnvironmentVariables["MTOOLS_SKIP_CHECK"] = "1";
            using (Process process = Process.Start(start))
            {
                string output = process.StandardOutput.ReadToEnd() + process.StandardError.ReadToEnd();
                process.WaitForExit();
                if (process.ExitCode != 0)
                    throw new InvalidOperationException(program + " " + arguments + ": " + output);
            }
        }

        static string Sparse(string folder, string name, int mebibytes)
        {
            using (FileStream stream = File.Create(Path.Combine(folder, name))) stream.SetLength(mebibytes * 1024L * 1024);
            return Path.Combine(folder, name);
        }

        /// <summary>
        /// ewfacquire's EnCase 6 copy of a raw image; returns the path of the first segment, target.E01.
        /// </summary>
        internal static string MakeE01(string rawImage, string target, string options)
        {
            string folder = Path.GetDirectoryName(rawImage);
            Run(folder, "ewfacquire", "-u -q -f encase6 -b 64 " + options + " -t " + target + " " + Path.GetFileName(rawImage));
            return Path.Combine(folder, target + ".E01");
        }

        /// <summary>
        /// FAT32, 4 KiB clusters: "Long File Name.txt" and deleted gone.txt in the root, Mail\INBOX.PST.
        /// </summary>
        internal static string MakeFat32(string folder)
        {
            string image = Sparse(folder, "fat32.img", 300);
            Run(folder, "mkfs.vfat", "-F 32 -S 512 -s 8 fat32.img");
            Run(folder, "mmd", "-i fat32.img ::/Mail");
            Run(folder, "mcopy", "-i fat32.img pst ::/Mail/inbox.pst");
            Run(folder, "mcopy", "-i fat32.img text \"::/Long File Name.txt\"");
            Run(folder, "mcopy", "-i fat32.img text ::/gone.txt");
            Run(folder, "mdel", "-i fat32.img ::/gone.txt");
            return image;
        }

        /// <summary>
        /// NTFS with the given cluster size: root.txt (resident), eight.bin (8192 bytes), big.pst,
        /// $Extend\sub.txt (ntfscp copies into existing folders only) and gone.txt, whose MFT record
        /// has its in-use flag cleared.
        /// </summary>
        internal static string MakeNtfs(string folder, int clusterSize)
        {
            string image = Sparse(folder, "ntfs.img", 40);
            Run(folder, "mkntfs", "-F -Q -q -c " + clusterSize + " ntfs.img");
            Run(folder, "ntfscp", "-f ntfs.img text /root.txt");
            Run(folder, "ntfscp", "-f ntfs.img eight /eight.bin");
            Run(folder, "ntfscp", "-f ntfs.img pst /big.pst");
            Run(folder, "ntfscp", "-f ntfs.img text /$Extend/sub.txt");
            Run(folder, "ntfscp", "-f ntfs.img text /gone.txt");
            using (FileStream stream = File.Open(image, FileMode.Open))
            {
                byte[] boot = new byte[512];
                stream.Read(boot, 0, 512);
                long mft = BitConverter.ToInt64(boot, 0x30) * BitConverter.ToUInt16(boot, 0x0B) * boot[0x0D];
                byte[] record = new byte[1024];
                for (long offset = mft; offset < mft + 256 * 1024; offset += 1024)
                {
                    stream.Seek(offset, SeekOrigin.Begin);
                    stream.Read(record, 0, 1024);
                    if (Encoding.Unicode.GetString(record).Contains("gone.txt"))
                    {
                        stream.Seek(offset + 0x16, SeekOrigin.Begin);
                        stream.WriteByte((byte)(record[0x16] & ~1));
                        return image;
                    }
                }
            }
            throw new InvalidOperationException("no MFT record for gone.txt");
        }

        /// <summary>
        /// What E01Reader does with an image: sector 0 to FileSystemReaderManager, which loads the
        /// reader named in XML/FileSystemReader.xml, and reads served from the image bytes.
        /// </summary>
        internal static IFileSystemReader Open(string image)
        {
            FileStream stream = File.OpenRead(image);
            FileSystemReaderParams parameters = new FileSystemReaderParams();
            parameters.ReaderID = "R1";
            parameters.DriveFilePath = image;
            parameters.BootSectorBlock = new byte[512];
            stream.Read(parameters.BootSectorBlock, 0, 512);
            IFileSystemReader reader = new TORTEZA.FileSystemReaderManager.FileSystemReaderManager().GetFileSystemReader(parameters);
            if (reader != null)
                reader.eGetBufferEvent += delegate (out byte[] buffer, long offset, long size)
                {
                    buffer = new byte[size];
                    if (offset >= stream.Length) return 0;
                    stream.Seek(offset, SeekOrigin.Begin);
                    return stream.Read(buffer, 0, (int)size);
                };
            return reader;
        }

        /// <summary>Runs a normal scan for all files and returns what it reported.</summary>
        internal static List<object> Scan(IFileSystemReader reader)
        {
            List<object> found = new List<object>();
            reader.eFileFoundEvent += found.Add;
            reader.eFolderFoundEvent += found.Add;
            FSReaderScanParams parameters = new FSReaderScanParams();
            SCAN_FILTER filter = new SCAN_FILTER();
            filter.ALL = true;
            parameters.ScanFilter = filter;
            if (!reader.NormalScan(parameters))
                throw new InvalidOperationException("scan failed");
            return found;
        }

        /// <summary>Reads a whole file in the main window's 512000-byte chunks (ViewModelManager.SaveFile).</summary>
        internal static byte[] ReadAll(IFileSystemReader reader, SysFile file)
        {
            MemoryStream result = new MemoryStream();
            long size = 0;
            while (size < file.ActualSize)
            {
                byte[] buffer;
                int count = reader.Read(file.FileID, out buffer, size, (int)Math.Min(512000, file.ActualSize - size));
                if (count <= 0) break;
                result.Write(buffer, 0, buffer.Length);
                size += count;
            }
            return result.ToArray();
        }
    }
}
