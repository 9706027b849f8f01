using System;
using TORTEZA.SysMessagingItems;

namespace SysFramework.Widgets.BriroNex.TabPages.Presenter
{
    /// <summary>Presenter of the folder tab: the backslash-separated folder path of the item.</summary>
    internal class HierarchicalViewPresenter : ViewPresenter
    {
        /// <summary>A Mail's folder (Parent); a string is taken as the path itself; anything else gives null.</summary>
        internal override object InitViewDetails(object p_objectToView)
        {
            if (p_objectToView is Mail)
                return ((Mail)p_objectToView).Parent;
            return p_objectToView as string;
        }
    }
}
