using System;
using System.IO;
using System.Runtime.CompilerServices;
using System.Text;

namespace QUABEVIK.Libewfcs
{
    /// <summary>
    /// This class reads from the ewf segment files, and decompresses.
    /// </summary>
    class EWFSegmentFileReader
    {
        readonly IEWFSegmentStreamProvider ewfSegmentStreamProvider;

        internal bool DisableAdler32Validation;

        readonly OptimizedInflater optimizedInflater;

        byte[] compressedBytes;
        readonly byte[] fourByteBuffer;

        /// <summary>
        /// Specify the provider of segment file streams.
        /// </summary>
        /// <param name="ewfSegmentStreamProvider">IEWFSegmentStreamProvider implementation.</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal EWFSegmentFileReader(IEWFSegmentStreamProvider ewfSegmentStreamProvider)
        {
            optimizedInflater = new OptimizedInflater();
            compressedBytes = new byte[32768];
            fourByteBuffer = new byte[4];
            this.ewfSegmentStreamProvider = ewfSegmentStreamProvider;
        }

        /// <summary>
        /// Reads the bytes into the forensic image buffer without decompression.
        /// </summary>
        /// <param name="segmentName">segment file name</param>
        /// <param name="segmentFileOffset">segment file reading offset</param>
        /// <param name="imageReadSize">number of bytes to read</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal void ReadRaw(string segmentName, long segmentFileOffset, int imageReadSize, byte[] bytes, int offset)
        {
            Stream stream = ewfSegmentStreamProvider.GetStream(segmentName);
            stream.Seek(segmentFileOffset, SeekOrigin.Begin);
            // A single Read call must return the full count; a short read is treated as an error
            // even if more data is available later.
            int readActualSize = stream.Read(bytes, offset, imageReadSize);
            if (readActualSize != imageReadSize)
            {
                throw new EWFIOException("Segment File EOF read error: expected " + imageReadSize + " bytes but read " + readActualSize + " bytes",
                    segmentName, segmentFileOffset, bytes, offset, readActualSize);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal void SetCacheSize(int cacheSize)
        {
            // Must stay the same size as the inflater cache so compressed reads of up to cacheSize
            // bytes fit.
            compressedBytes = new byte[cacheSize];
            optimizedInflater.SetCacheSize(cacheSize);
        }

        /// <summary>
        /// Reads the bytes from the ewf segment file without decompression.
        /// Validates the Adler32 checksum with the current bytes and the one in the file.
        /// </summary>
        /// <param name="segmentName">segment file name</param>
        /// <param name="segmentFileOffset">segment file reading offset</param>
        /// <param name="imageReadSize">number of bytes to read end validate</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal void ReadAdler32(string segmentName, long segmentFileOffset, int imageReadSize, byte[] bytes, int offset)
        {
            // Check input beforehand, although it will also throw, it assumes the format and doesn't give a useful message
            if (imageReadSize < 4)
            {
                throw new EWFIOException("Invalid minimum bytes for ReadAdler32: " + imageReadSize, segmentName, segmentFileOffset, bytes, 0, 0);
            }

            // The last four bytes of the stored range are the little-endian Adler-32 of the
            // preceding bytes, e.g. 100 requested gives 96 data bytes plus the checksum at offset
            // + 96.
            int adler32ReadSize = imageReadSize - 4;

            // Only the data bytes land in the caller's buffer; the checksum is read separately
            // into fourByteBuffer.
            ReadRaw(segmentName, segmentFileOffset, adler32ReadSize, bytes, offset);

            if (!DisableAdler32Validation)
            {
                uint calculatedAdler32 = GetAdler32Checksum(bytes, offset, adler32ReadSize);

                long adler32Offset = segmentFileOffset + adler32ReadSize;
                const int adler32ChecksumSize = 4;
                ReadRaw(segmentName, adler32Offset, adler32ChecksumSize, fourByteBuffer, 0);
                uint expectedAdler32 = BytesToUInt(fourByteBuffer, 0);

                if (calculatedAdler32 != expectedAdler32)
                {
                    throw new EWFIOException("Invalid Adler32 checksum: Calculated value " + calculatedAdler32.ToString("x") + " is not equal to expected value "
                                            + expectedAdler32.ToString("x") + ".", segmentName, segmentFileOffset, bytes, offset, adler32ReadSize);
                }
            }
        }


        [MethodImpl(MethodImplOptions.NoInlining)]
        uint GetAdler32Checksum(byte[] bytes, int offset, int count)
        {
            // Process 16 bytes per iteration and only do the modulo periodically.
            const uint adler32ModuloBase = 65521;
            uint a = 1;
            uint b = 0;
            int i;
            // If count is below 16, the unrolled loop is skipped and every byte goes through the
            // leftover loop.
            int stopSpot = count - 16;
            for (i = offset; i <= (offset + stopSpot); i = i + 16)
            {
                a = a + bytes[i];
                b = b + a;
                a = a + bytes[i + 1];
                b = b + a;
                a = a + bytes[i + 2];
                b = b + a;
                a = a + bytes[i + 3];
                b = b + a;
                a = a + bytes[i + 4];
                b = b + a;
                a = a + bytes[i + 5];
                b = b + a;
                a = a + bytes[i + 6];
                b = b + a;
                a = a + bytes[i + 7];
                b = b + a;
                a = a + bytes[i + 8];
                b = b + a;
                a = a + bytes[i + 9];
                b = b + a;
                a = a + bytes[i + 10];
                b = b + a;
                a = a + bytes[i + 11];
                b = b + a;
                a = a + bytes[i + 12];
                b = b + a;
                a = a + bytes[i + 13];
                b = b + a;
                a = a + bytes[i + 14];
                b = b + a;
                a = a + bytes[i + 15];
                b = b + a;

                // Applies the modulo only when i's bits 4..11 are zero, i.e. once every 4096
                // positions, keeping a and b within uint before they can overflow.
                if ((i & 4080) == 0)
                {
                    a %= adler32ModuloBase;
                    b %= adler32ModuloBase;
                }
            }
            // Finishes the final count % 16 bytes one at a time.
            while (i < offset + count)	// catch any leftovers. 
            {
                a += bytes[i];
                b += a;
                i++;
            }
            a %= adler32ModuloBase;
            b %= adler32ModuloBase;
            // The result packs b into the high 16 bits and a into the low 16 bits; an empty range
            // gives 1.
            return (b << 16) | a;
        }

        /// <summary>
        /// Reads the ewf segment file bytes with zlib decompression and validates the Adler32 checksum.
        /// </summary>
        /// <param name="segmentName">segment file name</param>
        /// <param name="segmentFileOffset">segment file reading offset</param>
        /// <param name="imageReadSize">number of bytes to read</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal int ReadZlib(string segmentName, long segmentFileOffset, int imageReadSize, byte[] bytes, int offset)
        {
            // Cheap test first
            if (imageReadSize < 2)
            {
                throw new EWFIOException("Invalid minimum bytes for ReadZlib: " + imageReadSize, segmentName, segmentFileOffset, bytes, 0, 0);
            }

            // The compressed bytes go into compressedBytes, so imageReadSize must not exceed the
            // cache size set via SetCacheSize.
            ReadRaw(segmentName, segmentFileOffset, imageReadSize, compressedBytes, 0);

            try
            {
                return optimizedInflater.GetDecompressedBytes(compressedBytes, imageReadSize, bytes, offset);
            }
            catch (ArgumentOutOfRangeException)
            {
                throw new EWFIOException("Invalid decompression buffer for compressed bytes: " +
                    imageReadSize, segmentName, segmentFileOffset, compressedBytes, 0, imageReadSize);
            }
            catch (FormatException)
            {
                throw new EWFIOException("Invalid zlib format: " + imageReadSize, 
                    segmentName, segmentFileOffset, compressedBytes, 0, imageReadSize);
            }
            catch (ApplicationException)
            {
                throw new EWFIOException("Inflater error",
                    segmentName, segmentFileOffset, compressedBytes, 0, imageReadSize);
            }
        }

        /// <summary>
        /// Little-endian; for example bytes 01 02 00 00 00 00 00 00 give 0x0201 = 513.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static long BytesToLong(byte[] bytes, int arrayOffset)
        {
            return ((long)bytes[arrayOffset]) |
                            ((long)bytes[arrayOffset + 1] << 8) |
                            ((long)bytes[arrayOffset + 2] << 16) |
                            ((long)bytes[arrayOffset + 3] << 24) |
                            ((long)bytes[arrayOffset + 4] << 32) |
                            ((long)bytes[arrayOffset + 5] << 40) |
                            ((long)bytes[arrayOffset + 6] << 48) |
                            ((long)bytes[arrayOffset + 7] << 56);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static uint BytesToUInt(byte[] bytes, int arrayOffset)
        {
            return ((uint)bytes[arrayOffset]) |
                            ((uint)bytes[arrayOffset + 1] << 8) |
                            ((uint)bytes[arrayOffset + 2] << 16) |
                            ((uint)bytes[arrayOffset + 3] << 24);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string BytesToString(byte[] bytes, int arrayOffset, int length)
        {
            int end;
            // Stops at the first zero byte or at length, whichever comes first, so unterminated
            // fields are still decoded.
            for (end = 0; end < length; end++)
            {
                if (bytes[arrayOffset + end] == 0) // null terminated string
                {
                    break;
                }
            }
            return Encoding.UTF8.GetString(bytes, arrayOffset, end);
        }
    }
}
