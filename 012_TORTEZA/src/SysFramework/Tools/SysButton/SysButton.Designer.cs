using RuntimeSupport;
using System.Windows.Forms;


namespace SysFramework.Tools.SysButton
{
	public class SysButton : Button
	{
		public SysButton()
		{
			ModuleInitializer.Initialize();
		}       
    }
}
