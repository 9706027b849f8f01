using System.Windows.Forms;

namespace SysFramework.Widgets.BriroNex.Calendar
{
    /// <summary>
    /// Empty UserControl with no members of its own.
    /// </summary>
    public class SysCalendarControl : UserControl
    {
    }
}
