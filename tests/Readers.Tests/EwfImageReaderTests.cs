using System;
using System.IO;
using QUABEVIK.Libewfcs;
using QUABEVIK.Libewfcs.StreamService;
using Xunit;

namespace Readers.Tests
{
    /// <summary>
    /// The EWF reader (008) against the raw image bytes ewfacquire was given.
    /// </summary>
    public class EwfImageReaderTests : IDisposable
    {
        readonly string folder = TestImages.NewFolder();

        public void Dispose()
        {
            Directory.Delete(folder, true);
        }

        /// <summary>
        /// 1.6 MB of random bytes (stored uncompressed) then zeros (compressed), 2500096 bytes in all,
        /// so the last 32 KiB chunk is short.
        /// </summary>
        static byte[] MakeRaw(string folder)
        {
            byte[] raw = new byte[2500096];
            byte[] random = new byte[1600000];
            new Random(7).NextBytes(random);
            Array.Copy(random, raw, random.Length);
            raw[raw.Length - 1] = 0x5A;
            File.WriteAllBytes(Path.Combine(folder, "raw.img"), raw);
            return raw;
        }

        [Theory]
        [InlineData("-c deflate:best -S 1MiB", true)]
        [InlineData("-c none", false)]
        public void ImageStreamGivesTheRawBytes(string options, bool twoSegments)
        {
            byte[] raw = MakeRaw(folder);
            string e01 = TestImages.MakeE01(Path.Combine(folder, "raw.img"), "img", options);
            Assert.Equal(twoSegments, File.Exists(Path.Combine(folder, "img.E02")));

            EWFSegmentFileStreamProvider provider = new EWFSegmentFileStreamProvider();
            EWFImageReader reader = new EWFImageReader(provider, e01);
            EWFImageStream stream = new EWFImageStream(reader);
            Assert.Equal(raw.Length, stream.Length);

            // Odd-sized reads from an odd start cross chunk and segment boundaries.
            byte[] read = new byte[raw.Length];
            stream.Seek(100, SeekOrigin.Begin);
            int total = 100;
            int count;
            while ((count = stream.Read(read, total, Math.Min(50000, raw.Length - total + 10))) > 0)
                total += count;
            Assert.Equal(raw.Length, total);
            Array.Copy(raw, read, 100);
            Assert.Equal(raw, read);
            reader.Close();
        }

        [Fact]
        public void DamagedChunkFailsItsAdler32()
        {
            MakeRaw(folder);
            string e01 = TestImages.MakeE01(Path.Combine(folder, "raw.img"), "img", "-c none");
            // The first chunk (stored uncompressed) follows the 76-byte sectors section descriptor.
            byte[] segment = File.ReadAllBytes(e01);
            int chunkStart = IndexOf(segment, "sectors") + 76;
            segment[chunkStart + 10] ^= 0xFF;
            File.WriteAllBytes(e01, segment);

            EWFImageReader reader = new EWFImageReader(new EWFSegmentFileStreamProvider(), e01);
            Assert.Throws<EWFIOException>(() => reader.ReadImageBytes(0, new byte[100], 0, 100));
            reader.Close();
        }

        [Fact]
        public void DamagedCompressedChunkFailsEachTimeItIsRead()
        {
            File.WriteAllBytes(Path.Combine(folder, "raw.img"), new byte[1048576]);
            string e01 = TestImages.MakeE01(Path.Combine(folder, "raw.img"), "img", "-c deflate:fast");
            byte[] segment = File.ReadAllBytes(e01);
            int chunkStart = IndexOf(segment, "sectors") + 76;
            segment[chunkStart + 10] ^= 0xFF;
            File.WriteAllBytes(e01, segment);

            EWFImageReader reader = new EWFImageReader(new EWFSegmentFileStreamProvider(), e01);
            Assert.ThrowsAny<Exception>(() => reader.ReadImageBytes(0, new byte[100], 0, 100));
            Assert.ThrowsAny<Exception>(() => reader.ReadImageBytes(0, new byte[100], 0, 100));
            reader.Close();
        }

        [Theory]
        [InlineData("/x/img.E99", "/x/img.EAA")]
        [InlineData("/x/img.ezz", "/x/img.faa")]
        public void NextSegmentNameKeepsCase(string previous, string next)
        {
            Assert.Equal(next, new EWFSegmentFileStreamProvider().GetNextSegmentName(previous));
        }

        static int IndexOf(byte[] bytes, string text)
        {
            for (int i = 0; i < bytes.Length - text.Length; i++)
            {
                int j = 0;
                while (j < text.Length && bytes[i + j] == text[j]) j++;
                if (j == text.Length) return i;
            }
            return -1;
        }
    }
}
