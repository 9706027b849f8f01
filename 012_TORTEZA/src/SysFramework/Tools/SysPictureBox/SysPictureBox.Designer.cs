using RuntimeSupport;
using System.Windows.Forms;

namespace SysFramework.Tools.SysPictureBox
{
	public class SysPictureBox : PictureBox
	{
		public SysPictureBox()
		{
			ModuleInitializer.Initialize();
		}
	}
}
