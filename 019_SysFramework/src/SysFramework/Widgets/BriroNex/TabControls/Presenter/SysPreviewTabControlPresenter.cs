using System;
using System.Text;
using SysFramework.Widgets.BriroNex.TabPages.View;
using TORTEZA.SysMessagingItems;

namespace SysFramework.Widgets.BriroNex.TabControls.Presenter
{
    /// <summary>Presenter of a preview tab control: picks what each tab's view is given for the item shown.</summary>
    internal class SysPreviewTabControlPresenter
    {
        /// <summary>The item itself.</summary>
        internal virtual object GetObjectForView(ViewUserControl p_objView, object p_objItem)
        {
            return p_objItem;
        }
    }

    /// <summary>Contact tab control: every tab is given the contact; other items show nothing.</summary>
    internal class SysContactPreviewTabControlPresenter : SysPreviewTabControlPresenter
    {
        internal override object GetObjectForView(ViewUserControl p_objView, object p_objItem)
        {
            return p_objItem as ContactItem;
        }
    }

    /// <summary>
    /// Attachment tab control: an Attachment goes to the preview tab, its bytes (as Latin-1 text) to the
    /// hex tab; an item with attachments goes to the attachment list.
    /// </summary>
    internal class SysAttachmentPreviewTabControlPresenter : SysPreviewTabControlPresenter
    {
        internal override object GetObjectForView(ViewUserControl p_objView, object p_objItem)
        {
            Attachment l_objAttachment = p_objItem as Attachment;
            if (p_objView is AttachmentView)
                return l_objAttachment == null ? p_objItem : null;
            if (p_objView is HexView)
                return l_objAttachment == null || l_objAttachment.AsArray == null ? null : Encoding.GetEncoding(28591).GetString(l_objAttachment.AsArray);
            return l_objAttachment;
        }
    }
}
