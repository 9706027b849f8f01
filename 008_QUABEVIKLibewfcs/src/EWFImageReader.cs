using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Runtime.CompilerServices;
using System.Text;

namespace QUABEVIK.Libewfcs
{
    /// <summary>
    /// An instance of this class provides access to read an EWF forensic image, such as an Encase Image File Format.
    /// 
    /// It accesses raw images from the set of ewf segment files as a single stream.
    /// 
    /// Image chunks are decompressed as required.
    /// 
    /// It is based on LibEWF.
    /// </summary>
    public class EWFImageReader
    {
        public const string VersionDate = "20111209";

        /// <summary>Specifies the chunk size of the image.</summary>
        public readonly int ChunkSize;

        /// <summary>Specifies the size of the read-only image. The image is produced from the original data submitted, and is reconstructed.</summary>
        public readonly long ImageSize;

        readonly IEWFSegmentStreamProvider ewfSegmentStreamProvider;
        readonly EWFSegmentFileReader ewfSegmentFileReader;
        readonly EWFChunkReader ewfChunkReader;
        readonly string firstSegmentname;
        private List<SectionPrefix> sectionPrefixArray = new List<SectionPrefix>();

        /// <summary>
        /// Holds a chunk that is only partly copied to the caller; resized to ChunkSize in the
        /// constructor.
        /// </summary>
        byte[] tempBytes = new byte[32768];

        /// <summary>
        /// Disables Adler32 validation of the data read from the segment files.
        /// </summary>
        public bool DisableAdler32Validation
        {
            [MethodImpl(MethodImplOptions.NoInlining)] get { return ewfSegmentFileReader.DisableAdler32Validation; }
            [MethodImpl(MethodImplOptions.NoInlining)] set { ewfSegmentFileReader.DisableAdler32Validation = value; }
        }

        /// <summary>
        /// Creates an instance with access to the forensic image stream.
        /// </summary>
        /// <param name="ewfSegmentStreamProvider">an IEWFSegmentStreamProvider instance to access the forensic image stream.</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public EWFImageReader(IEWFSegmentStreamProvider ewfSegmentStreamProvider, string segmentName)
        {
            this.ewfSegmentStreamProvider = ewfSegmentStreamProvider;

            ewfSegmentFileReader = new EWFSegmentFileReader(ewfSegmentStreamProvider);
            ewfChunkReader = new EWFChunkReader(ewfSegmentFileReader, sectionPrefixArray);
            firstSegmentname = segmentName;
            
            // Order matters: sections must be loaded before the volume gives ChunkSize, buffers
            // must be sized before any chunk read, and ImageSize reads the last chunk.
            LoadSectionPrefixArray();
            ChunkSize = ReadChunkSize();
            tempBytes = new byte[ChunkSize];
            ewfSegmentFileReader.SetCacheSize(ChunkSize);
            ImageSize = ReadImageSize();
        }

        /// <summary>
        /// Provides a stream of the decompressed forensic image. It transparently goes across the image segment files and chunks.
        /// </summary>
        /// <param name="imageAddress">imageAddress the absolute address in the complete forensic image.</param>
        /// <param name="buffer">buffer to receive the bytes to be read.</param>
        /// <param name="offset">offset in the buffer.</param>
        /// <param name="count">the maximal number of bytes to be read.</param>
        /// <returns>The actual number of bytes read. It will be less than count if the end of the forensic image is reached.</returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public int ReadImageBytes(long imageAddress, byte[] buffer, int offset, int count)
        {
            int bytesRead = 0;
            // A start inside a chunk is served by reading that whole chunk into tempBytes and
            // copying from bufferOffset onward.
            int bufferOffset = (int)(imageAddress % ChunkSize);
            if (bufferOffset != 0)
            {
                int chunkIndex = (int)(imageAddress / ChunkSize);
                int localChunkSize = ewfChunkReader.ReadChunk(chunkIndex, tempBytes, 0);
                int localRead = Math.Max(0, localChunkSize - bufferOffset);
                // For example ChunkSize 32768, imageAddress 32868 and count 50: bufferOffset is
                // 100 and 50 bytes are copied.
                localRead = localRead > count ? count : localRead;
                Array.Copy(tempBytes, bufferOffset, buffer, offset + bytesRead, localRead);
                bytesRead = localRead;
            }
            // After the first step each read starts on a chunk boundary; the loop stops at count
            // or at ImageSize.
            while (bytesRead < count && (imageAddress + bytesRead) < ImageSize)
            {
                int currentChunkIndex = (int)((imageAddress + bytesRead) / ChunkSize);
                // if the chunk would go beyond count, need separate storage.
                if (bytesRead + ChunkSize > count)
                {
                    int chunkRead = ewfChunkReader.ReadChunk(currentChunkIndex, tempBytes, 0);
                    int localRead = count - bytesRead;
                    localRead = localRead > chunkRead ? chunkRead : localRead;
                    Array.Copy(tempBytes, 0, buffer, offset + bytesRead, localRead);

                    bytesRead += localRead;
                }
                else
                {
                    int chunkRead = ewfChunkReader.ReadChunk(currentChunkIndex, buffer, offset + bytesRead);
                    // A chunk shorter than ChunkSize advances bytesRead by its real length.
                    bytesRead += chunkRead;
                }
            }
            return bytesRead;
        }

        /// <summary>
        /// Closes the forensic image.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Close()
        {
            ewfSegmentStreamProvider.Close();
        }

        /// <summary>
        /// This loads the array of section entries, following the segment files until the Done section.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void LoadSectionPrefixArray()
        {
            string currentSegmentName = firstSegmentname;
            // Sections in every segment file start at offset 13, after the file header.
            long currentOffset = 13;
            int chunkIndex = 0;
            SectionPrefix prefix;
            do
            {
                prefix = new SectionPrefix(ewfSegmentFileReader, currentSegmentName, currentOffset, chunkIndex);
                sectionPrefixArray.Add(prefix);
                currentOffset = prefix.NextOffset;
                chunkIndex = prefix.NextChunkIndex;
                // A Next section ends the current file; the chain continues at offset 13 of the
                // next segment while chunk numbering carries on.
                if (prefix.SectionType == SectionTypeValue.Next)
                {
                    currentSegmentName = ewfSegmentStreamProvider.GetNextSegmentName(currentSegmentName);
                    currentOffset = 13;
                }
            } while (prefix.SectionType != SectionTypeValue.Done);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private int ReadChunkSize()
        {
            int chunkSize;
            SectionPrefix sectionPrefix = GetFirstTypedSectionPrefix(SectionTypeValue.Volume);
            if (sectionPrefix != null)
            {
                VolumeSection volumeSection = new VolumeSection(ewfSegmentFileReader, sectionPrefix);
                // Multiplied as long so an oversized sector count is caught by the range check
                // instead of wrapping.
                long volumeChunkSize = (long)volumeSection.BytesPerSector * volumeSection.SectorsPerChunk;
                if (volumeChunkSize <= 0 || volumeChunkSize >= int.MaxValue)
                {
                    throw new IOException("Invalid chunk size in Volume Section: " + volumeChunkSize);
                }
                chunkSize = (int)volumeChunkSize;

                Trace.TraceInformation("EWFImageReader.ReadChunkSize Chunk size: {0}", chunkSize);
            }
            else
            {
                // Without a Volume section the chunk size falls back to 32768.
                chunkSize = 32768;
                Trace.TraceInformation("EWFImageReader.ReadChunkSize: This media image has no Volume Section.");
            }
            return chunkSize;
        }

        /// <summary>
        /// Reads the size of the raw image - that is the reconstructed image that would be attached to a write blocker.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private long ReadImageSize()
        {
            if (sectionPrefixArray.Count == 0) throw new IOException("No Section Prefix entries.");
            long imageSize;
            SectionPrefix sectionPrefix = sectionPrefixArray[sectionPrefixArray.Count - 1]; // grab the final entry
            // NextChunkIndex of the last section is the total chunk count, so the last chunk is
            // one less; zero chunks is an error.
            int lastChunkIndex = sectionPrefix.NextChunkIndex - 1;
            if (lastChunkIndex == -1) throw new IOException("No image chunks.");
            int localChunkSize = ewfChunkReader.ReadChunk(lastChunkIndex, tempBytes, 0);
            // All chunks but the last are full, e.g. 10 chunks of 32768 with a last of 1000 bytes
            // gives 9 * 32768 + 1000 = 295912.
            imageSize = (long)lastChunkIndex * ChunkSize + localChunkSize;

            Trace.TraceInformation("EWFImageReader.ReadImageSize: lastChunkIndex: {0}, ChunkSize: {1}, last chunk length: {2}, final size: {3}",
                lastChunkIndex, ChunkSize, localChunkSize, imageSize);
            
            return imageSize;
        }

        /// <summary>
        /// Gets the human readable information from various sections.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public string GetImageProperties()
        {
            StringBuilder result = new StringBuilder();
            const string sizeFormat = "{0:g}";
            result.Append("EWF segment file name: ");
            result.Append(firstSegmentname);
            result.Append("\n");
            result.Append("Image size: ");
            result.AppendFormat(sizeFormat, ImageSize);
            result.Append("\n");
            result.Append("Chunk size: " + ChunkSize.ToString("g"));
            result.Append("\n");

            result.Append("Volume header information:\n");
            result.Append(ReadHeaderInformation());

            return result.ToString();
        }

        /// <summary>
        /// Reads the plaintext header information from the first Header Section.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private string ReadHeaderInformation()
        {
            SectionPrefix sectionPrefix = GetFirstTypedSectionPrefix(SectionTypeValue.Header);
            if (sectionPrefix != null)
            {
                HeaderSection headerSection = new HeaderSection(ewfSegmentFileReader, sectionPrefix);
                return headerSection.HeaderText;
            }
            Trace.TraceInformation("EWFImageReader.ReadHeaderInformation: This media image has no Header Section.");
            return "This media image has no Header Section.";
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private SectionPrefix GetFirstTypedSectionPrefix(SectionTypeValue sectionType)
        {
            // Returns the earliest match in segment order, or null if the type is absent.
            foreach (SectionPrefix sectionPrefix in sectionPrefixArray)
            {
                if (sectionPrefix.SectionType == sectionType)
                {
                    return sectionPrefix;
                }
            }
            return null;
        }
    }
}
