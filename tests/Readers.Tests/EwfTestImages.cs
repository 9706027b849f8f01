using System;
using System.Diagnostics;
using System.IO;

namespace Readers.Tests
{
    /// <summary>
    /// Makes raw images and their EWF (.E01) copies at test time with Debian's tools
    /// (dosfstools, mtools, ewf-tools), in a fresh temporary folder.
    /// </summary>
    static class EwfTestImages
    {
        internal static string NewFolder()
        {
            string folder = Path.Combine(Path.GetTempPath(), "ewftest-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            return folder;
        }

        internal static void Run(string program, string arguments, string folder)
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
                    throw new InvalidOperationException(program + " " + arguments + " failed: " + output);
            }
        }

        /// <summary>
        /// ewfacquire's EnCase 6 copy of a raw image; returns the path of the first segment, target.E01.
        /// </summary>
        internal static string MakeE01(string rawImage, string target, string options)
        {
            string folder = Path.GetDirectoryName(rawImage);
            Run("ewfacquire", "-u -q -f encase6 -b 64 " + options + " -t " + target + " " + Path.GetFileName(rawImage), folder);
            return Path.Combine(folder, target + ".E01");
        }

        /// <summary>
        /// A 40 MiB FAT32 image with folder Mail holding inbox.pst and a root file readme.txt.
        /// </summary>
        internal static string MakeFat32(string folder)
        {
            string image = Path.Combine(folder, "fat32.img");
            using (FileStream stream = File.Create(image)) stream.SetLength(40 * 1024 * 1024);
            File.WriteAllText(Path.Combine(folder, "note.txt"), "mail file stand-in\n");
            Run("mkfs.vfat", "-F 32 -S 512 -s 1 fat32.img", folder);
            Run("mmd", "-i fat32.img ::/Mail", folder);
            Run("mcopy", "-i fat32.img note.txt ::/Mail/inbox.pst", folder);
            Run("mcopy", "-i fat32.img note.txt ::/readme.txt", folder);
            return image;
        }
    }
}
