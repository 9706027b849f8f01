using System.Windows.Forms;
using SysFramework.Tools;

namespace SysFramework.Tools.PrinoVextrip
{
    /// <summary>
    /// ToolStrip subclass with no added behaviour.
    /// </summary>
    public class PrinoVextrip : ToolStrip
    {
        public PrinoVextrip()
        {
        }
    }
}
