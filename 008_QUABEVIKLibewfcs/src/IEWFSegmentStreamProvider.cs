using System.IO;

namespace QUABEVIK.Libewfcs
{
    /// <summary>
    /// This interface presents streams of either file segments or memory buffers as a transparent, linear
    /// stream of data. Implementations determine whether the streams need to be opened from file
    /// or provided directly.
    /// </summary>
    public interface IEWFSegmentStreamProvider
    {
        /// <summary>
        /// Opens a stream of the specified segment name.
        /// </summary>
        /// <param name="segmentName">The segment name, for example E01.</param>
        /// <returns>A Stream to read the segment's data.</returns>
        Stream GetStream(string segmentName);

        /// <summary>
        /// Validates whether the segment name can be used to start producing a linear representation of the image.
        /// </summary>
        /// <param name="segmentName">The segment name used to get started, for example an E01 file name.</param>
        /// <returns>true if it is a valid first segment name.</returns>
        bool IsValidFirstSegmentName(string segmentName);

        /// <summary>
        /// Provides the next segment name. For EWF, the current segment name is necessary to properly get
        /// a following segment name.
        /// </summary>
        /// <param name="previousSegmentName">the segment name to get the next from.</param>
        /// <returns>The following segment name.</returns>
        string GetNextSegmentName(string previousSegmentName);

        /// <summary>
        /// Closes or disposes of all segment filestreams or buffers.
        /// </summary>
        void Close();
    }
}
