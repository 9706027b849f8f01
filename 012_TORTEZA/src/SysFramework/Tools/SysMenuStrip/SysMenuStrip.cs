using RuntimeSupport;
using System.Windows.Forms;

namespace SysFramework.Tools.SysMenuStrip
{
    public class SysMenuStrip : MenuStrip
    {
		/// <summary>
		/// Adds nothing to MenuStrip beyond the shared initializer call.
		/// </summary>
		public SysMenuStrip()
		{
			ModuleInitializer.Initialize();
		}
	}
}
