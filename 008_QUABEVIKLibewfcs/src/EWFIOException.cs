using System.IO;

namespace QUABEVIK.Libewfcs
{
    /// <summary>
    /// A read, checksum or decompression failure in an EWF segment file.
    /// </summary>
    public class EWFIOException : IOException
    {
        /// <param name="message">what failed</param>
        /// <param name="segmentName">segment file name</param>
        /// <param name="segmentFileOffset">offset in the segment file</param>
        /// <param name="bytes">the bytes read at the failure</param>
        /// <param name="offset">start of those bytes in the array</param>
        /// <param name="count">number of those bytes</param>
        public EWFIOException(string message, string segmentName, long segmentFileOffset, byte[] bytes, int offset, int count)
            : base(message + " (segment " + segmentName + ", offset " + segmentFileOffset + ", " + count + " bytes)")
        {
        }
    }
}
