using System;
using System.Collections.Generic;
using System.IO;

namespace QUABEVIK.Libewfcs.StreamService
{
    /// <summary>
    /// Opens EWF segment files from disk, one cached read-only stream per segment file name.
    /// Segment names follow .E01 … .E99, then .EAA … .EZZ, .FAA … .ZZZ, keeping the letter case.
    /// </summary>
    public class EWFSegmentFileStreamProvider : IEWFSegmentStreamProvider
    {
        readonly Dictionary<string, Stream> segmentStreams = new Dictionary<string, Stream>();

        /// <summary>
        /// Returns the open stream of the segment file, opening it on first use.
        /// </summary>
        /// <param name="segmentName">path of the segment file</param>
        public Stream GetStream(string segmentName)
        {
            Stream stream;
            if (!segmentStreams.TryGetValue(segmentName, out stream))
            {
                stream = new FileStream(segmentName, FileMode.Open, FileAccess.Read, FileShare.Read);
                segmentStreams.Add(segmentName, stream);
            }
            return stream;
        }

        /// <summary>
        /// True for a path whose extension is .E01 in any letter case.
        /// </summary>
        public bool IsValidFirstSegmentName(string segmentName)
        {
            return !string.IsNullOrEmpty(segmentName)
                && string.Equals(Path.GetExtension(segmentName), ".E01", StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>
        /// The path of the segment file that follows, e.g. x.E09 → x.E10, x.E99 → x.EAA, x.e99 → x.eaa.
        /// </summary>
        public string GetNextSegmentName(string previousSegmentName)
        {
            if (previousSegmentName == null || previousSegmentName.Length < 4 || previousSegmentName[previousSegmentName.Length - 4] != '.')
            {
                throw new IOException("Not an EWF segment file name: " + previousSegmentName);
            }
            string stem = previousSegmentName.Substring(0, previousSegmentName.Length - 3);
            char[] ext = previousSegmentName.Substring(previousSegmentName.Length - 3).ToCharArray();
            char letterA = char.IsLower(ext[0]) ? 'a' : 'A';

            if (char.IsDigit(ext[1]) && char.IsDigit(ext[2]))
            {
                int number = (ext[1] - '0') * 10 + (ext[2] - '0');
                if (number < 99)
                {
                    return stem + ext[0] + (number + 1).ToString("00");
                }
                return stem + ext[0] + letterA + letterA;
            }

            // Letters count up like a base-26 number, the last letter fastest.
            for (int i = 2; i >= 0; i--)
            {
                if (char.ToUpperInvariant(ext[i]) != 'Z')
                {
                    ext[i]++;
                    return stem + new string(ext);
                }
                ext[i] = letterA;
            }
            throw new IOException("No segment file name follows " + previousSegmentName);
        }

        /// <summary>
        /// Closes every opened segment stream.
        /// </summary>
        public void Close()
        {
            foreach (Stream stream in segmentStreams.Values)
            {
                stream.Close();
            }
            segmentStreams.Clear();
        }
    }
}
