using System.Windows.Forms;

namespace SysFramework.Tools.SysButton
{
    public class SysButton : Button
    {
        public SysButton() : base()
        {
            // Forces GDI+ text drawing so captions render identically on every form.
            this.UseCompatibleTextRendering = true;
        }
    }
}
