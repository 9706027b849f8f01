using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using SelriVel.UI.MailPreview;
using TORTEZA.SysMessagingItems;

namespace SysFramework.Widgets.BriroNex
{
    /// <summary>Base of what a presenter hands its view.</summary>
    internal class ViewDetails
    {
    }

    /// <summary>
    /// Base of all presenters: turns the object given to a view into what the view shows. The tab
    /// control sets the delegates; until then they ask for nothing and report nothing.
    /// </summary>
    internal abstract class ViewPresenter
    {
        internal delegate object RequestItem(object p_itemID);
        internal delegate void FileCreated(string p_strFilePath);

        /// <summary>Fetches an item (e.g. an attachment) by its id from the host.</summary>
        internal RequestItem m_OnRequestItem = delegate (object p_itemID) { return null; };

        /// <summary>Told the path of each file written for preview.</summary>
        internal FileCreated m_FileCreated = delegate (string p_strFilePath) { };

        internal abstract object InitViewDetails(object p_objectToView);
    }

    /// <summary>Base of the presenters that show a mail: hit highlighting and the mail as .eml.</summary>
    internal abstract class MailViewPresenter : ViewPresenter
    {
        internal delegate Dictionary<string, HighlightTokens[]> GetHighlightTokens();
        internal delegate string GetHighlightedHtmlBody(string p_strBody);

        /// <summary>Hit tokens by field name ("" for every field); null when there are none.</summary>
        internal GetHighlightTokens m_OnGetHighlightTokens = delegate () { return null; };

        /// <summary>Marks the hits in a body; returns the body unchanged when there is nothing to mark.</summary>
        internal GetHighlightedHtmlBody m_GetHighlightedHtmlBody = delegate (string p_strBody) { return p_strBody; };

        /// <summary>A name fit for a file (AttachmentViewPresenter's rule).</summary>
        internal static string RemoveInvalidCharsFromFileName(string p_strFileName)
        {
            return TabPages.Presenter.AttachmentViewPresenter.RemoveInvalidCharsFromFileName(p_strFileName);
        }

        /// <summary>The mail's HTML body with the hits marked, or "" when it has none.</summary>
        internal string ProcessHTMLBody(Mail p_objMail)
        {
            if (p_objMail == null || string.IsNullOrEmpty(p_objMail.HTMLBody))
                return string.Empty;
            return m_GetHighlightedHtmlBody(p_objMail.HTMLBody);
        }

        /// <summary>
        /// Writes the mail as an .eml file (its internet headers, then the plain body) into the preview folder
        /// and keeps the path in m_strEMLFilePath; a mail whose .eml exists already is left as it is.
        /// </summary>
        internal void ConvertEmailItemToEml(Mail p_objMail)
        {
            try
            {
                if (p_objMail == null || (!string.IsNullOrEmpty(p_objMail.m_strEMLFilePath) && File.Exists(p_objMail.m_strEMLFilePath)))
                    return;
                string l_strFolder = string.IsNullOrEmpty(MessageClass.str_AppFilePreviewPath) ? Path.GetTempPath() : MessageClass.str_AppFilePreviewPath;
                Directory.CreateDirectory(l_strFolder);
                string l_strPath = Path.Combine(l_strFolder, "Mail_" + Guid.NewGuid().ToString("N") + ".eml");
                StringBuilder l_sbEml = new StringBuilder(TabPages.Presenter.MessageHeaderViewPresenter.GetHeaderText(p_objMail));
                l_sbEml.Append("\r\n");
                l_sbEml.Append(p_objMail.Body);
                File.WriteAllText(l_strPath, l_sbEml.ToString(), new UTF8Encoding(false));
                p_objMail.m_strEMLFilePath = l_strPath;
                m_FileCreated(l_strPath);
            }
            catch (Exception ex)
            {
                MainUserControl.LogError("MailViewPresenter", "ConvertEmailItemToEml", ex);
            }
        }
    }
}
