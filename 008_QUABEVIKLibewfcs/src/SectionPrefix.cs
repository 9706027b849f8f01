namespace QUABEVIK.Libewfcs
{
    /// <summary>
    /// The 76-byte section descriptor that starts every section of an EWF segment file:
    /// type (16 bytes), next section offset (8), section size (8), padding (40), Adler-32 of the
    /// first 72 bytes (4). For a table section the table header after the descriptor is read too:
    /// entry count (4), padding (4), base offset of the chunk offsets (8), padding (4), Adler-32 (4).
    /// </summary>
    class SectionPrefix
    {
        internal const int Size = 76;
        const int TableHeaderSize = 24;

        internal readonly string SegmentName;
        /// <summary>Offset of the descriptor in its segment file.</summary>
        internal readonly long Offset;
        internal readonly SectionTypeValue SectionType;
        /// <summary>Offset of the next descriptor in the same segment file.</summary>
        internal readonly long NextOffset;
        /// <summary>Size of the section, descriptor included.</summary>
        internal readonly long SectionSize;
        /// <summary>Index of the first chunk a table section lists.</summary>
        internal readonly int ChunkIndex;
        /// <summary>Index of the first chunk after this section; only a table advances it.</summary>
        internal readonly int NextChunkIndex;
        /// <summary>Number of chunk offsets in a table section.</summary>
        internal readonly int TableEntryCount;
        /// <summary>Base added to the table's chunk offsets (EnCase 6; 0 in older formats).</summary>
        internal readonly long TableBaseOffset;

        /// <summary>
        /// Reads the section descriptor at the given offset of a segment file.
        /// </summary>
        /// <param name="reader">segment file reader</param>
        /// <param name="segmentName">segment file name</param>
        /// <param name="offset">offset of the descriptor in the segment file</param>
        /// <param name="chunkIndex">index of the first chunk not yet listed by an earlier table</param>
        internal SectionPrefix(EWFSegmentFileReader reader, string segmentName, long offset, int chunkIndex)
        {
            byte[] descriptor = new byte[Size];
            reader.ReadAdler32(segmentName, offset, Size, descriptor, 0);

            SegmentName = segmentName;
            Offset = offset;
            SectionType = ToSectionType(EWFSegmentFileReader.BytesToString(descriptor, 0, 16));
            NextOffset = EWFSegmentFileReader.BytesToLong(descriptor, 16);
            SectionSize = EWFSegmentFileReader.BytesToLong(descriptor, 24);
            ChunkIndex = chunkIndex;
            NextChunkIndex = chunkIndex;

            // table2 is a copy of table and lists the same chunks, so it does not advance the index.
            if (SectionType == SectionTypeValue.Table)
            {
                byte[] tableHeader = new byte[TableHeaderSize];
                reader.ReadAdler32(segmentName, offset + Size, TableHeaderSize, tableHeader, 0);
                TableEntryCount = (int)EWFSegmentFileReader.BytesToUInt(tableHeader, 0);
                TableBaseOffset = EWFSegmentFileReader.BytesToLong(tableHeader, 8);
                NextChunkIndex = chunkIndex + TableEntryCount;
            }
        }

        static SectionTypeValue ToSectionType(string typeName)
        {
            switch (typeName.ToLowerInvariant())
            {
                case "header": return SectionTypeValue.Header;
                case "volume": return SectionTypeValue.Volume;
                case "table": return SectionTypeValue.Table;
                case "next": return SectionTypeValue.Next;
                case "done": return SectionTypeValue.Done;
                case "header2": return SectionTypeValue.Header2;
                case "disk": return SectionTypeValue.Disk;
                case "data": return SectionTypeValue.Data;
                case "sectors": return SectionTypeValue.Sectors;
                case "table2": return SectionTypeValue.Table2;
                case "ltree": return SectionTypeValue.LTree;
                case "digest": return SectionTypeValue.Digest;
                case "hash": return SectionTypeValue.Hash;
                default: return SectionTypeValue.NotValid;
            }
        }
    }
}
