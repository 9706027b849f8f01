using System;
using System.Runtime.CompilerServices;
using ICSharpCode.SharpZipLib.Zip.Compression;

namespace QUABEVIK.Libewfcs
{
    /// <summary>
    /// This class optimizes decompression of a compressed byte array by
    /// remembering the previously decompressed bytes and just returning
    /// those if the array to be decompressed is the same.
    /// </summary>
    class OptimizedInflater
    {
        readonly Inflater inflater;

        /// <summary>
        /// Copy of the last input and its length; a call with byte-identical input skips inflation
        /// and reuses the cached output.
        /// </summary>
        byte[] cachedCompressedBytes;
        int cachedNumCompressedBytes;

        /// <summary>
        /// One byte larger than the compressed buffer, e.g. 32769 for 32768, so output is bounded
        /// by the capacity rather than the compressed size.
        /// </summary>
        byte[] cachedDecompressedBytes;
        int cachedNumDecompressedBytes;

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal int GetDecompressedBytes(byte[] compressedBytes, int numCompressedBytes, byte[] bytes, int offset)
        {
            // The cache is only valid if the whole input matches, so a changed length or any
            // changed byte forces a fresh inflate.
            if (!CompressionMatches(compressedBytes, numCompressedBytes))
            {
                Decompress(compressedBytes, numCompressedBytes);
            }
            // Copies the whole cached output, so the caller's buffer must hold
            // cachedNumDecompressedBytes bytes from offset.
            Array.Copy(cachedDecompressedBytes, 0, bytes, offset, cachedNumDecompressedBytes);
            return cachedNumDecompressedBytes;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal void SetCacheSize(int cacheSize)
        {
            // Replaces both buffers and zeroes the lengths, so anything cached before is dropped.
            cachedCompressedBytes = new byte[cacheSize];
            cachedNumCompressedBytes = 0;
            cachedDecompressedBytes = new byte[cacheSize + 1];
            cachedNumDecompressedBytes = 0;
        }

        // Returns true if the cached compressed bytes match the given compressed bytes

        [MethodImpl(MethodImplOptions.NoInlining)]
        bool CompressionMatches(byte[] compressedBytes, int numCompressedBytes)
        {
            // If the number of compressed bytes are different, the compression couldn't be the same
            if (numCompressedBytes != cachedNumCompressedBytes)
            {
                return false;
            }
            for (int x = 0; x < numCompressedBytes; x++)
            {
                if (compressedBytes[x] != cachedCompressedBytes[x])
                {
                    return false;
                }
            }
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        void Decompress(byte[] compressedBytes, int numCompressedBytes)
        {
            inflater.Reset();
            // SetInput is given the whole array; input is expected to end on its own stream end
            // before numCompressedBytes.
            inflater.SetInput(compressedBytes);
            // The input is cached before inflating but counts as cached only once inflation has
            // finished, so input whose inflation threw is inflated again, never matched.
            Array.Copy(compressedBytes, 0, cachedCompressedBytes, 0, numCompressedBytes);
            cachedNumCompressedBytes = -1;
            cachedNumDecompressedBytes = inflater.Inflate(cachedDecompressedBytes, 0,
                cachedDecompressedBytes.Length);
            // An unfinished stream means the output filled the buffer or the input ran out; both
            // are reported as an error rather than returning partial data.
            if (!inflater.IsFinished)
            {
                // expect a longer array we haven't set up
                throw new ApplicationException("Inflater not finished: " +
                                               inflater.TotalIn + " in, " +
                                               inflater.TotalOut + " out, " +
                                               inflater.RemainingInput +
                                               " remaining.  Needs input = " +
                                               inflater.IsNeedingInput);
            }
            cachedNumCompressedBytes = numCompressedBytes;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public OptimizedInflater()
        {
            inflater = new Inflater();
            cachedCompressedBytes = new byte[32768];
            cachedDecompressedBytes = new byte[32769];
        }
    }
}
