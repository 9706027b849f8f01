using System;
using System.Collections;
using System.Collections.Generic;
using System.Text;
using TORTEZA.SysMessagingItems;

namespace SysFramework.Widgets.BriroNex.TabPages.Presenter
{
    /// <summary>Presenter of the message header tab: the mail's internet headers as text.</summary>
    internal class MessageHeaderViewPresenter : ViewPresenter
    {
        /// <summary>The header text of a Mail; anything else gives null.</summary>
        internal override object InitViewDetails(object p_objectToView)
        {
            try
            {
                if (p_objectToView is Mail)
                    return GetHeaderText((Mail)p_objectToView);
            }
            catch (Exception ex)
            {
                MainUserControl.LogError("MessageHeaderViewPresenter", "InitViewDetails", ex);
            }
            return null;
        }

        /// <summary>
        /// One "Name: value" line per internet header value, in the order held (Received lines newest
        /// first, as they arrived); a mail without internet headers gives an empty text.
        /// </summary>
        internal static string GetHeaderText(Mail p_objMail)
        {
            StringBuilder l_sbHeader = new StringBuilder();
            if (p_objMail.m_dictInternetHeaderProps != null && p_objMail.m_dictInternetHeaderProps.Count > 0)
            {
                foreach (KeyValuePair<string, ArrayList> l_kvpHeader in p_objMail.m_dictInternetHeaderProps)
                    if (l_kvpHeader.Value != null)
                        foreach (object l_objValue in l_kvpHeader.Value)
                            if (l_objValue != null)
                                l_sbHeader.Append(l_kvpHeader.Key).Append(": ").Append(l_objValue).Append("\r\n");
            }
            return l_sbHeader.ToString();
        }
    }
}
