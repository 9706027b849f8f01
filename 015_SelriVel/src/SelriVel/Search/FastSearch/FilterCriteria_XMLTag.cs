namespace SelriVel.Search.FastSearch
{
    /// <summary>
    /// This class will have all the tags for SearchFilter.xml file
    /// </summary>
    internal class FilterCriteria_XMLTag
    {
    }
}
