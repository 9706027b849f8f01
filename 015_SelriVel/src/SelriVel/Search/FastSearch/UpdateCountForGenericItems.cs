using SysFramework.Widgets.BriroNex.TabControls;

namespace SelriVel.Search.FastSearch
{
    /// <summary>
    /// Has no members, so it carries no state and does nothing at present.
    /// </summary>
    internal class UpdateCountForGenericItems
    {
    }
}
