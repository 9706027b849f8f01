namespace QUABEVIK.Libewfcs
{
    /// <summary>
    /// The volume section data after its descriptor: media type (4), chunk count (4),
    /// sectors per chunk (4), bytes per sector (4), sector count, ...; its Adler-32 ends the data.
    /// </summary>
    class VolumeSection
    {
        internal readonly int SectorsPerChunk;
        internal readonly int BytesPerSector;

        internal VolumeSection(EWFSegmentFileReader reader, SectionPrefix sectionPrefix)
        {
            byte[] data = new byte[sectionPrefix.SectionSize - SectionPrefix.Size];
            reader.ReadAdler32(sectionPrefix.SegmentName, sectionPrefix.Offset + SectionPrefix.Size, data.Length, data, 0);
            SectorsPerChunk = (int)EWFSegmentFileReader.BytesToUInt(data, 8);
            BytesPerSector = (int)EWFSegmentFileReader.BytesToUInt(data, 12);
        }
    }
}
