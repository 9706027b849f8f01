using System;
using System.IO;

namespace QUABEVIK.Libewfcs.StreamService
{
    /// <summary>
    /// A seekable read-only stream over the whole reconstructed image of an EWF image reader.
    /// </summary>
    public class EWFImageStream : Stream
    {
        readonly EWFImageReader imageReader;
        long position;

        public EWFImageStream(EWFImageReader imageReader)
        {
            this.imageReader = imageReader;
        }

        public override bool CanRead { get { return true; } }
        public override bool CanSeek { get { return true; } }
        public override bool CanWrite { get { return false; } }
        public override long Length { get { return imageReader.ImageSize; } }

        public override long Position
        {
            get { return position; }
            set { Seek(value, SeekOrigin.Begin); }
        }

        /// <summary>
        /// Reads up to count bytes from the current position; fewer at the end of the image.
        /// </summary>
        public override int Read(byte[] buffer, int offset, int count)
        {
            long available = Length - position;
            if (available <= 0 || count <= 0)
            {
                return 0;
            }
            if (count > available)
            {
                count = (int)available;
            }
            int read = imageReader.ReadImageBytes(position, buffer, offset, count);
            position += read;
            return read;
        }

        public override long Seek(long offset, SeekOrigin origin)
        {
            long target = origin == SeekOrigin.Begin ? offset : origin == SeekOrigin.Current ? position + offset : Length + offset;
            if (target < 0)
            {
                throw new IOException("Seek before the start of the image: " + target);
            }
            position = target;
            return position;
        }

        public override void Flush()
        {
        }

        public override void SetLength(long value)
        {
            throw new NotSupportedException("EWF images are read-only.");
        }

        public override void Write(byte[] buffer, int offset, int count)
        {
            throw new NotSupportedException("EWF images are read-only.");
        }
    }
}
