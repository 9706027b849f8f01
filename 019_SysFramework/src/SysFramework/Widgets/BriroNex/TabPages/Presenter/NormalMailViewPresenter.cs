using System;
using System.Collections.Generic;
using System.Drawing;
using System.Collections;
using System.Windows.Forms;

using SelriVel.UI.MailPreview;
using TORTEZA.SysMessagingItems;
using SysFramework.Widgets.SysPreviewControls;

namespace SysFramework.Widgets.BriroNex.TabPages.Presenter
{
    /// <summary>
    /// Presenter for a normal mail item that turns a Mail into NormalMailViewDetails holding one
    /// body, the header fields and the attachment names.
    /// </summary>
    internal class NormalMailViewPresenter : MailViewPresenter
    {
        #region Variables

        String CLASS_NAME;

        String m_defaultFileName;

        #endregion

        #region Constructor

        /// <summary>
        /// CLASS_NAME starts as a literal so that a failure while reading the runtime type name
        /// still logs under a usable name.
        /// </summary>
        public NormalMailViewPresenter()
        {
            CLASS_NAME = "NormalMailViewPresenter";
            m_defaultFileName = "Untitled";
            try
            {
                CLASS_NAME = System.Convert.ToString(this.GetType().Name);
            }
            catch (Exception ex)
            {
                MainUserControl.LogError(CLASS_NAME, "Constructor", ex);
            }
        }

        #endregion

        #region Methods

        /// <summary>
        /// Returns null when the object is null and also when an exception is thrown before the
        /// details are built. Other failures are logged and yield whatever was built so far.
        /// </summary>
        internal override Object InitViewDetails(Object p_objectToView)
        {
            NormalMailViewDetails viewDetails = null;
            ArrayList attachmentsArrayList = null;
            String bodyStr = null;
            Mail mailToDisplay;
            Dictionary<String, HighlightTokens[]> searchObtainedTokens = null;

            try
            {
                // A direct cast, so an object that is not a Mail throws here and is logged. It is
                // not treated as null.
                mailToDisplay = (Mail)p_objectToView;

                if (mailToDisplay == null)
                    return viewDetails;

                viewDetails = new NormalMailViewDetails();
                // Highlight tokens are fetched once per call and filtered per field through
                // GetToken.
                searchObtainedTokens = m_OnGetHighlightTokens();
                bodyStr = String.Empty;
                //To Add Body
                bodyStr = ProcessHTMLBody(mailToDisplay);
                // The body is chosen in priority order HTML, RTF, plain text, then BodyPrefix.
                // Only the first non-empty source is tried, so at most one body is added.
                if (!String.IsNullOrEmpty(bodyStr))
                {
                    // HTML is passed without tokens. Any highlighting is left to ProcessHTMLBody.
                    viewDetails.AddBodyDetails(bodyStr, MailControl.BodyType.HTML, null);
                }
                else if(!String.IsNullOrEmpty(mailToDisplay.RTFBody))
                {
                    // The RTF is parsed only to test whether it yields visible text. An RTF body
                    // with no text adds no body at all, and the later branches are not tried.
                    RichTextBox rtf = new RichTextBox();
                    rtf.Rtf = mailToDisplay.RTFBody;
                    if (!String.IsNullOrEmpty(rtf.Text))
                    {
                        bodyStr = mailToDisplay.RTFBody;

                        viewDetails.AddBodyDetails(
                            bodyStr,
                            MailControl.BodyType.RTF,
                            GetToken(searchObtainedTokens, "Body"));
                    }
                    // The RichTextBox is not disposed here. Only the reference is cleared.
                    rtf = null;
                }
                else if (!String.IsNullOrEmpty(mailToDisplay.Body) && String.IsNullOrEmpty(bodyStr))
                {
                    bodyStr = mailToDisplay.Body;
                    viewDetails.AddBodyDetails(bodyStr, MailControl.BodyType.TEXT, GetToken(searchObtainedTokens, "Body"));
                }
                else if(!String.IsNullOrEmpty(mailToDisplay.BodyPrefix))
                {
                    // The prefix is passed through the highlighting delegate and then shown as
                    // TEXT with no tokens, because the highlighting is already applied to the
                    // string.
                    bodyStr = m_GetHighlightedHtmlBody(mailToDisplay.BodyPrefix);
                    viewDetails.AddBodyDetails(bodyStr, MailControl.BodyType.TEXT, null);
                }                

                //To Add View Details
                String senderAddressOrName = mailToDisplay.SenderEmailAddress;
                // The From header falls back to the display name when there is no address. The
                // tokens always come from the "SenderEmailAddress" key, even when the name is
                // used.
                if (String.IsNullOrEmpty(senderAddressOrName))
                {
                    senderAddressOrName = mailToDisplay.SenderName;
                }              

                bodyStr = senderAddressOrName;
                viewDetails.AddHeaderDetails(MailControl.AttributeName.From, bodyStr, GetToken(searchObtainedTokens, "SenderEmailAddress"));

                bodyStr = mailToDisplay.To;
                viewDetails.AddHeaderDetails(MailControl.AttributeName.To, bodyStr, GetToken(searchObtainedTokens, "To"));

                bodyStr = mailToDisplay.CC;
                viewDetails.AddHeaderDetails(MailControl.AttributeName.CC, bodyStr, GetToken(searchObtainedTokens, "CC"));

                bodyStr = mailToDisplay.BCC;
                viewDetails.AddHeaderDetails(MailControl.AttributeName.BCC, bodyStr, GetToken(searchObtainedTokens, "BCC"));

                bodyStr = mailToDisplay.Subject;
                viewDetails.AddHeaderDetails(MailControl.AttributeName.Subject, bodyStr, GetToken(searchObtainedTokens, "Subject"));

                //Add the Message Date here, as whichever date field is available
                if (mailToDisplay.SentOn != DateTime.MinValue)
                {
                    // DateTime.MinValue marks a missing sent date, and the received date is used
                    // instead. Both format with the current culture. The header is always labelled
                    // SentOn.
                    bodyStr = mailToDisplay.SentOn.ToString();
                }
                else
                {
                    bodyStr = mailToDisplay.ReceivedDateTime.ToString();
                }
                viewDetails.AddHeaderDetails(MailControl.AttributeName.SentOn, bodyStr, GetToken(searchObtainedTokens, "SentOn"));

                attachmentsArrayList = mailToDisplay.Attachments;
                // Attachment errors are caught separately so that a bad attachment list still
                // returns the body and headers already built.
                try
                {
                    AddAttachments(attachmentsArrayList, ref viewDetails);
                }
                catch (Exception ex)
                {
                    MainUserControl.LogError(CLASS_NAME, "InitViewDetails error while copying attachments list.", ex);
                }
                finally
                {
                    attachmentsArrayList = null;
                }
                return viewDetails;
            }
            catch (Exception Ex)
            {
                MainUserControl.LogError(CLASS_NAME, "InitViewDetails", Ex);
            }
            finally
            {
                p_objectToView = null;
                mailToDisplay = null;
                attachmentsArrayList = null;
            }

            return viewDetails;
        }

        /// <summary>
        /// To removing unnecessary tokens objects
        /// </summary>
        /// <param name="p_highlightTokens"></param>
        /// <param name="p_tokenName"></param>
        /// <returns></returns>
        private HighlightTokens[] GetToken(Dictionary<String, HighlightTokens[]> p_highlightTokens, String p_tokenName)
        {
            List<HighlightTokens> l_highlightTokens = new List<HighlightTokens>();

            try
            {
                // Tokens under the empty key apply to every field and are merged ahead of the
                // field's own tokens. A null dictionary or an unknown name gives an empty array,
                // never null.
                if (null != p_highlightTokens)
                {
                    if (p_highlightTokens.ContainsKey(""))
                    {
                        l_highlightTokens.AddRange(p_highlightTokens[""]);
                    }

                    if (p_highlightTokens.ContainsKey(p_tokenName))
                    {
                        l_highlightTokens.AddRange(p_highlightTokens[p_tokenName]);
                    }
                }
            }
            catch (Exception Ex)
            {
                MainUserControl.LogError(CLASS_NAME, "GetToken", Ex);
            }
            finally
            {
                p_highlightTokens = null;
                p_tokenName = null;
            }
            return l_highlightTokens.ToArray();
        }       

        /// <summary>
        /// Fetch Attachment object related to 
        /// Attachment tag
        /// </summary>
        /// <param name="p_selectedAttachmentTag"></param>
        /// <returns></returns>
        internal Byte[] MailControl_EventGetSelectedAttachmentData(Object p_selectedAttachmentTag)
        {
            Attachment attachmentToView = null;
            Byte[] attachmentBytes = null;
            
            try
            {
                // m_OnRequestItem must return an Attachment or null for this tag. Any other type
                // throws and is logged, and the method returns null.
                attachmentToView = (Attachment)m_OnRequestItem(p_selectedAttachmentTag);
                if(attachmentToView != null)
                {
                    // Embedded items return null, so callers get no bytes for them. Callers must
                    // also handle null when the lookup fails.
                    if (attachmentToView.IsEmbeded == false)
                    {
                        attachmentBytes = attachmentToView.AsArray;
                    }
                    else
                    {
                        attachmentBytes = null;
                    }
                }
            }
            catch (Exception ex)
            {
                MainUserControl.LogError(CLASS_NAME, "MailControl_EventGetSelectedAttachmentData", ex);
            }
            finally
            {
                p_selectedAttachmentTag = null;
                attachmentToView = null;
            }
            return attachmentBytes;
        }
                
        /// <summary>
        /// Builds one display name per non-null entry. An entry that throws is logged and skipped,
        /// and the loop goes on with the rest.
        /// </summary>
        private void AddAttachments(ArrayList p_attachmentsArrayList, ref NormalMailViewDetails p_viewDetails)
        {
            Attachment singleAttachment = null;

            try
            {                

                if (p_attachmentsArrayList != null && p_attachmentsArrayList.Count > 0)
                {
                    for (int i = 0; i < p_attachmentsArrayList.Count; i++)
                    {
                        try
                        {
                            if (p_attachmentsArrayList[i] != null)
                            {
                                String attachmentFileAndExtension = null;
                                singleAttachment = (Attachment)p_attachmentsArrayList[i];

                                // The Attachment's FileName is changed in place. Fallback order is
                                // FileName, then DisplayName, then "Untitled".
                                if (String.IsNullOrEmpty(singleAttachment.FileName))
                                {
                                    if (String.IsNullOrEmpty(singleAttachment.DisplayName))
                                    {
                                        singleAttachment.FileName = m_defaultFileName;
                                    }
                                    else
                                    {
                                        singleAttachment.FileName = singleAttachment.DisplayName;
                                    }
                                }

                                // Trailing NUL characters are stripped so that the EndsWith checks
                                // and the displayed name are not thrown off by them.
                                singleAttachment.FileName = singleAttachment.FileName.TrimEnd(new char[] { '\0' });

                                if (singleAttachment.IsEmbeded)
                                {
                                    attachmentFileAndExtension = singleAttachment.FileName;
                                    
                                    //Removing illegal chars from filename while saving as.
                                    attachmentFileAndExtension = RemoveInvalidCharsFromFileName(attachmentFileAndExtension);

                                    attachmentFileAndExtension = singleAttachment.FileName;
                                    
                                    //Removing illegal chars from filename while saving as.
                                    attachmentFileAndExtension = RemoveInvalidCharsFromFileName(attachmentFileAndExtension);
                                    
                                    // An embedded item with no extension is shown as ".eml". For
                                    // example, a name of "Re: notes" with no extension, after
                                    // invalid characters are removed, gets ".eml" added.
                                    if (String.IsNullOrEmpty(singleAttachment.Extension))
                                    {
                                        attachmentFileAndExtension += ".eml";
                                    }
                                    else if (attachmentFileAndExtension.EndsWith(singleAttachment.Extension))
                                    {
                                        // nothing to do, we're done.
                                    }
                                    else
                                    {
                                        attachmentFileAndExtension += singleAttachment.Extension;
                                    }
                                }
                                else
                                {
                                    attachmentFileAndExtension = singleAttachment.FileName;

                                    if (!String.IsNullOrEmpty(singleAttachment.Extension))
                                    {
                                        if (!singleAttachment.FileName.EndsWith(singleAttachment.Extension))
                                        {
                                            // For example, a FileName of "report" with Extension
                                            // ".pdf" becomes "report.pdf". "report.pdf" with
                                            // ".pdf" is left unchanged. The match is
                                            // case-sensitive.
                                            attachmentFileAndExtension = singleAttachment.FileName + singleAttachment.Extension;
                                        }
                                    }
                                    
                                    //Removing illegal chars from filename while saving as.
                                    attachmentFileAndExtension =  RemoveInvalidCharsFromFileName(attachmentFileAndExtension);
                                }

                                //Collect here
                                p_viewDetails.AddAttachmentDetails(
                                    attachmentFileAndExtension,
                                    singleAttachment.Attachment_ID,
                                    false,
                                    Color.Empty);
                                singleAttachment = null;
                            }
                        }
                        catch (Exception ex)
                        {
                            MainUserControl.LogError(CLASS_NAME, "AddAttachments, While adding attahments-for", ex);
                        }
                    }
                }

            }
            catch (Exception ex)
            {
                MainUserControl.LogError(CLASS_NAME, "AddAttachments", ex);
            }
            finally
            {
                p_attachmentsArrayList = null;
            }
        }

        #endregion
    }
}
