namespace TORTEZA.FileSystemUIComponent
{
    internal class TagProperies
    {
        /// <summary>
        /// Untyped payload; callers must cast it back to whatever they stored.
        /// </summary>
        internal object objTag;
    }
}
