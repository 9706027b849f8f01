using System;
using System.IO;

namespace Readers.Tests
{
    /// <summary>
    /// Makes raw images and their EWF (.E01) copies at test time with Debian's tools
    /// (dosfstools, mtools, ewf-tools), in a fresh temporary folder.
    /// </summary>
    static class EwfTestImages
    {
        /// <summary>
        /// ewfacquire's EnCase 6 copy of a raw image; returns the path of the first segment, target.E01.
        /// </summary>
        internal static string MakeE01(string rawImage, string target, string options)
        {
            string folder = Path.GetDirectoryName(rawImage);
            TestImages.Run(folder, "ewfacquire", "-u -q -f encase6 -b 64 " + options + " -t " + target + " " + Path.GetFileName(rawImage));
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
            TestImages.Run(folder, "mkfs.vfat", "-F 32 -S 512 -s 1 fat32.img");
            TestImages.Run(folder, "mmd", "-i fat32.img ::/Mail");
            TestImages.Run(folder, "mcopy", "-i fat32.img note.txt ::/Mail/inbox.pst");
            TestImages.Run(folder, "mcopy", "-i fat32.img note.txt ::/readme.txt");
            return image;
        }
    }
}
