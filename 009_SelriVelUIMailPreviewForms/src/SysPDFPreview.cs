// Stand-in for the PDF preview control (MailExaminer.UserControls.SysPDFPreview), whose PDF renderer is not
// rebuilt here: it writes the PDF into the preview folder and counts its pages; it draws no page.
using System;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace MailExaminer.UserControls
{
    /// <summary>
    /// PDF preview panel: given the bytes of a PDF (FileByteArray, set last), it writes them into the
    /// preview folder (PreviewFilePath), counts the pages and shows the file, its page count and the
    /// page in view.
    /// </summary>
    public class SysPDFPreview : UserControl
    {
        private Label m_lblDetails;
        private byte[] m_FileByteArray;

        public SysPDFPreview()
        {
            m_lblDetails = new Label();
            m_lblDetails.Dock = DockStyle.Top;
            m_lblDetails.AutoSize = false;
            m_lblDetails.Height = 60;
            m_lblDetails.BackColor = System.Drawing.Color.Transparent;
            Controls.Add(m_lblDetails);
            FullPath = string.Empty;
            PreviewFilePath = string.Empty;
            CurrentViewedPage = 1;
        }

        /// <summary>Path (or name) of the PDF the bytes came from.</summary>
        public string FullPath { get; set; }

        /// <summary>Folder the PDF is written to.</summary>
        public string PreviewFolderPath { get; set; }

        /// <summary>Path the PDF was written to.</summary>
        public string PreviewFilePath { get; set; }

        public int NumberOfPages { get; set; }

        public int CurrentViewedPage { get; set; }

        /// <summary>The PDF's bytes; setting them writes the file and shows it.</summary>
        public byte[] FileByteArray
        {
            get { return m_FileByteArray; }
            set
            {
                m_FileByteArray = value;
                LoadFile();
            }
        }

        private void LoadFile()
        {
            NumberOfPages = 0;
            PreviewFilePath = string.Empty;
            m_lblDetails.Text = string.Empty;
            if (m_FileByteArray == null)
                return;
            try
            {
                // "/Type /Page" objects (not "/Pages") are the pages of the document.
                NumberOfPages = Regex.Matches(Encoding.GetEncoding(28591).GetString(m_FileByteArray), @"/Type\s*/Page(?!s)").Count;
                CurrentViewedPage = NumberOfPages > 0 ? 1 : 0;
                if (!string.IsNullOrEmpty(PreviewFolderPath))
                {
                    Directory.CreateDirectory(PreviewFolderPath);
                    string l_strName = Path.GetFileName(FullPath ?? string.Empty);
                    PreviewFilePath = Path.Combine(PreviewFolderPath, string.IsNullOrEmpty(l_strName) ? "Attachment.pdf" : l_strName);
                    File.WriteAllBytes(PreviewFilePath, m_FileByteArray);
                }
                m_lblDetails.Text = "PDF document: " + (string.IsNullOrEmpty(PreviewFilePath) ? FullPath : PreviewFilePath) + Environment.NewLine +
                                    "Page " + CurrentViewedPage + " of " + NumberOfPages + " (" + m_FileByteArray.Length + " bytes)";
            }
            catch (Exception ex)
            {
                m_lblDetails.Text = ex.Message;
            }
        }
    }
}
