using System;
using System.IO;
using System.Text;
using System.Windows.Forms;
using SysFramework.Widgets.BriroNex.TabPages.Presenter;

namespace SysFramework.Widgets.BriroNex.TabPages.View
{
    /// <summary>Hex tab: offset, 16 bytes in hex and their text, for a file (a path) or for text (its Latin-1 bytes).</summary>
    internal class HexView : ViewUserControl
    {
        private TextBox m_txtHex;

        public HexView()
        {
            m_txtHex = new TextBox();
            m_txtHex.Multiline = true;
            m_txtHex.ReadOnly = true;
            m_txtHex.ScrollBars = ScrollBars.Both;
            m_txtHex.WordWrap = false;
            m_txtHex.BackColor = System.Drawing.Color.White;
            m_txtHex.Font = new System.Drawing.Font(System.Drawing.FontFamily.GenericMonospace, 9F);
            m_txtHex.Dock = DockStyle.Fill;
            m_txtHex.Visible = false;
            Controls.Add(m_txtHex);
        }

        protected override void createPresenter()
        {
            ObjViewPresenter = new MailHexViewPresenter();
        }

        internal override bool LoadViewDetails(object p_viewDetails)
        {
            SetNoPreviewImage();
            string l_strDetails = Convert.ToString(p_viewDetails);
            if (string.IsNullOrEmpty(l_strDetails))
                return false;
            byte[] l_arrBytes = File.Exists(l_strDetails) ? File.ReadAllBytes(l_strDetails) : Encoding.GetEncoding(28591).GetBytes(l_strDetails);
            m_txtHex.Text = GetHexDump(l_arrBytes);
            m_txtHex.Visible = true;
            return true;
        }

        /// <summary>Lines of "offset  hex bytes  text", 16 bytes each; bytes outside printable ASCII show as '.'.</summary>
        internal static string GetHexDump(byte[] p_arrBytes)
        {
            StringBuilder l_sbDump = new StringBuilder();
            for (int l_intOffset = 0; l_intOffset < p_arrBytes.Length; l_intOffset += 16)
            {
                StringBuilder l_sbText = new StringBuilder();
                l_sbDump.Append(l_intOffset.ToString("X8")).Append("  ");
                for (int i = 0; i < 16; i++)
                {
                    if (l_intOffset + i < p_arrBytes.Length)
                    {
                        byte l_byte = p_arrBytes[l_intOffset + i];
                        l_sbDump.Append(l_byte.ToString("X2")).Append(' ');
                        l_sbText.Append(l_byte >= 32 && l_byte < 127 ? (char)l_byte : '.');
                    }
                    else
                        l_sbDump.Append("   ");
                }
                l_sbDump.Append(' ').Append(l_sbText).Append("\r\n");
            }
            return l_sbDump.ToString();
        }

        internal override void ResetControl()
        {
            m_txtHex.Text = string.Empty;
            m_txtHex.Visible = false;
            base.ResetControl();
        }
    }
}
