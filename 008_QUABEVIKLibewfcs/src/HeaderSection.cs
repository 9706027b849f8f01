using System.Text;

namespace QUABEVIK.Libewfcs
{
    /// <summary>
    /// The header section: zlib-compressed text with the case information (tab-separated lines).
    /// </summary>
    class HeaderSection
    {
        internal readonly string HeaderText;

        internal HeaderSection(EWFSegmentFileReader reader, SectionPrefix sectionPrefix)
        {
            // The inflater's output never exceeds its cache (the chunk size + 1); a header is far smaller.
            byte[] text = new byte[65537];
            int length = reader.ReadZlib(sectionPrefix.SegmentName, sectionPrefix.Offset + SectionPrefix.Size,
                (int)(sectionPrefix.SectionSize - SectionPrefix.Size), text, 0);
            HeaderText = Encoding.UTF8.GetString(text, 0, length);
        }
    }
}
