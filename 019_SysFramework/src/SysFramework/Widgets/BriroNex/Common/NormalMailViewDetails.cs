using System;
using System.Collections.Generic;
using System.Drawing;
using SelriVel.UI.MailPreview;
using TORTEZA.SysMessagingItems;

namespace SysFramework.Widgets.SysPreviewControls
{
    /// <summary>What the mail tab shows: one body, the header fields and the attachment names, each with its hits.</summary>
    internal class NormalMailViewDetails
    {
        internal class HeaderDetails
        {
            internal MailControl.AttributeName Name;
            internal string Value;
            internal HighlightTokens[] Tokens;
        }

        internal class AttachmentDetails
        {
            internal string Name;
            internal AttachmentID ID;
            internal bool IsHighlighted;
            internal Color HighlightColor;
        }

        internal string Body;
        internal MailControl.BodyType BodyType;
        internal HighlightTokens[] BodyTokens;
        internal List<HeaderDetails> Headers = new List<HeaderDetails>();
        internal List<AttachmentDetails> Attachments = new List<AttachmentDetails>();

        internal void AddBodyDetails(string p_strBody, MailControl.BodyType p_bodyType, HighlightTokens[] p_tokens)
        {
            Body = p_strBody;
            BodyType = p_bodyType;
            BodyTokens = p_tokens;
        }

        internal void AddHeaderDetails(MailControl.AttributeName p_name, string p_strValue, HighlightTokens[] p_tokens)
        {
            Headers.Add(new HeaderDetails { Name = p_name, Value = p_strValue, Tokens = p_tokens });
        }

        internal void AddAttachmentDetails(string p_strName, AttachmentID p_objID, bool p_isHighlighted, Color p_highlightColor)
        {
            Attachments.Add(new AttachmentDetails { Name = p_strName, ID = p_objID, IsHighlighted = p_isHighlighted, HighlightColor = p_highlightColor });
        }
    }
}
