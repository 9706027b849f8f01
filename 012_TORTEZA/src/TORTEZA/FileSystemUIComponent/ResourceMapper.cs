using RuntimeSupport;

namespace TORTEZA.FileSystemUIComponent
{
    /// <summary>
    /// Holds no state. Its constructor only runs the shared initializer.
    /// </summary>
    internal class ResourceMapper
    {
		public ResourceMapper()
		{
			ModuleInitializer.Initialize();
		}
	}
}
