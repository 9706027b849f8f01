using System.Collections.Generic;

namespace QUABEVIK.Libewfcs
{
    /// <summary>
    /// Reads one image chunk by its index: finds the table section listing it, takes the chunk's
    /// offset (top bit set = zlib compressed) and its stored size from the next entry or, for the
    /// table's last chunk, from the end of the sectors data, then inflates it or reads it with its
    /// trailing Adler-32.
    /// </summary>
    class EWFChunkReader
    {
        const uint CompressedFlag = 0x80000000;

        readonly EWFSegmentFileReader ewfSegmentFileReader;
        readonly List<SectionPrefix> sectionPrefixArray;
        readonly Dictionary<SectionPrefix, uint[]> tableEntries = new Dictionary<SectionPrefix, uint[]>();

        /// <param name="ewfSegmentFileReader">segment file reader</param>
        /// <param name="sectionPrefixArray">the sections of all segments, filled by the image reader</param>
        internal EWFChunkReader(EWFSegmentFileReader ewfSegmentFileReader, List<SectionPrefix> sectionPrefixArray)
        {
            this.ewfSegmentFileReader = ewfSegmentFileReader;
            this.sectionPrefixArray = sectionPrefixArray;
        }

        /// <summary>
        /// Reads the chunk into the buffer at offset.
        /// </summary>
        /// <returns>the number of image bytes in the chunk (less than the chunk size for a short last chunk)</returns>
        internal int ReadChunk(int chunkIndex, byte[] buffer, int offset)
        {
            int tablePosition = FindTable(chunkIndex);
            if (tablePosition < 0)
            {
                throw new EWFIOException("No table section lists chunk " + chunkIndex, null, 0, buffer, offset, 0);
            }
            SectionPrefix table = sectionPrefixArray[tablePosition];
            uint[] entries = GetTableEntries(table);
            int entry = chunkIndex - table.ChunkIndex;

            long chunkStart = table.TableBaseOffset + (entries[entry] & ~CompressedFlag);
            long chunkEnd;
            if (entry + 1 < entries.Length)
            {
                chunkEnd = table.TableBaseOffset + (entries[entry + 1] & ~CompressedFlag);
            }
            else
            {
                chunkEnd = GetChunkDataEnd(tablePosition);
            }
            int storedSize = (int)(chunkEnd - chunkStart);

            if ((entries[entry] & CompressedFlag) != 0)
            {
                return ewfSegmentFileReader.ReadZlib(table.SegmentName, chunkStart, storedSize, buffer, offset);
            }
            // An uncompressed chunk is stored with its Adler-32 after the data.
            ewfSegmentFileReader.ReadAdler32(table.SegmentName, chunkStart, storedSize, buffer, offset);
            return storedSize - 4;
        }

        int FindTable(int chunkIndex)
        {
            for (int i = 0; i < sectionPrefixArray.Count; i++)
            {
                SectionPrefix prefix = sectionPrefixArray[i];
                if (prefix.SectionType == SectionTypeValue.Table && chunkIndex >= prefix.ChunkIndex && chunkIndex < prefix.NextChunkIndex)
                {
                    return i;
                }
            }
            return -1;
        }

        /// <summary>
        /// Reads the table's chunk offsets, which are followed by their Adler-32, once per table.
        /// </summary>
        uint[] GetTableEntries(SectionPrefix table)
        {
            uint[] entries;
            if (!tableEntries.TryGetValue(table, out entries))
            {
                byte[] bytes = new byte[table.TableEntryCount * 4 + 4];
                ewfSegmentFileReader.ReadAdler32(table.SegmentName, table.Offset + SectionPrefix.Size + 24, bytes.Length, bytes, 0);
                entries = new uint[table.TableEntryCount];
                for (int i = 0; i < entries.Length; i++)
                {
                    entries[i] = EWFSegmentFileReader.BytesToUInt(bytes, i * 4);
                }
                tableEntries[table] = entries;
            }
            return entries;
        }

        /// <summary>
        /// The table's last chunk ends at the end of the sectors section before it in the same
        /// segment; formats without a sectors section keep the chunks inside the table section.
        /// </summary>
        long GetChunkDataEnd(int tablePosition)
        {
            SectionPrefix table = sectionPrefixArray[tablePosition];
            for (int i = tablePosition - 1; i >= 0 && sectionPrefixArray[i].SegmentName == table.SegmentName; i--)
            {
                SectionPrefix prefix = sectionPrefixArray[i];
                if (prefix.SectionType == SectionTypeValue.Sectors)
                {
                    return prefix.Offset + prefix.SectionSize;
                }
            }
            return table.Offset + table.SectionSize;
        }
    }
}
