using System.Windows.Forms;

namespace SysFramework.Tools
{
    /// <summary>
    /// A SplitContainer that paints double-buffered, so resizing does not flicker.
    /// </summary>
    public class NonFlickerSplitContainer : SplitContainer
    {
        public NonFlickerSplitContainer()
        {
            this.SetStyle(ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint, true);
            this.DoubleBuffered = true;
        }
    }
}
