using System;
using SysFramework.Tools.SysPictureBox;
using SysFramework.Tools.SysButton;
using SysFramework.Tools.SysTableLayout;
using SysFramework.Tools.SysPanel;
using TORTEZA.FileSystemItems;

namespace TORTEZA.FileSystemUIComponent
{
    public partial class MailFileDataView : System.Windows.Forms.UserControl
    {
        /// <summary>
        /// Each caption setter mirrors the new text into the tooltip, so text clipped by the
        /// fixed-size caption labels can still be read in full.
        /// </summary>
        internal string LabelFileDesc
        {
            set
            {
                sysLabelFileDesc.Text = value;
                m_objToolTip.SetToolTip(sysLabelFileDesc, sysLabelFileDesc.Text);
            }
        }
        internal string LabelFileInfo
        {
            set
            {
                sysLabelFileInfo.Text = value;
                m_objToolTip.SetToolTip(sysLabelFileInfo, sysLabelFileInfo.Text);
            }
        }
        internal string LabelFilePath
        {
            set
            {
                sysLabelFilePath.Text = value;
                m_objToolTip.SetToolTip(sysLabelFilePath, sysLabelFilePath.Text);
            }
        }
        internal string LabelFileName
        {
            set
            {
                sysLabelFileName.Text = value;
                m_objToolTip.SetToolTip(sysLabelFileName, sysLabelFileName.Text);
            }
        }
        internal string LabelFileType
        {
            set
            {
                sysLabelFileType.Text = value;
                m_objToolTip.SetToolTip(sysLabelFileType, sysLabelFileType.Text);
            }
        }
        internal string LabelSizeOnDisk
        {
            set
            {
                sysLabelSizeOnDisk.Text = value;
                m_objToolTip.SetToolTip(sysLabelSizeOnDisk, sysLabelSizeOnDisk.Text);
            }
        }
        internal string LabelView
        {
            set
            {
                sysLabelView.Text = value;
                m_objToolTip.SetToolTip(sysLabelView, sysLabelView.Text);
            }
        }

        /// <summary>
        /// Value setters also repeat the text as a tooltip, which keeps long paths and descriptions
        /// readable when the column cuts them off.
        /// </summary>
        internal string FileDescText
        {
            set
            {
                sysLabelFileDescVal.Text = value;
                m_objToolTip.SetToolTip(sysLabelFileDescVal, sysLabelFileDescVal.Text);
            }
        }
        internal string FilePathText
        {
            set
            {
                sysLabelFilePathVal.Text = value;
                m_objToolTip.SetToolTip(sysLabelFilePathVal, sysLabelFilePathVal.Text);
            }
        }
        internal string NameText
        {
            set
            {
                sysLabelNameVal.Text = value;
                m_objToolTip.SetToolTip(sysLabelNameVal, sysLabelNameVal.Text);
            }
        }
        internal string SizeOnDiskText
        {
            set
            {
                sysLabelSizeOnDiskVal.Text = value;
                m_objToolTip.SetToolTip(sysLabelSizeOnDiskVal, sysLabelSizeOnDiskVal.Text);
            }
        }
        internal string TypeText
        {
            set
            {
                sysLabelTypeVal.Text = value;
                m_objToolTip.SetToolTip(sysLabelTypeVal, sysLabelTypeVal.Text);
            }
        }

        /// <summary>
        /// Only the image is replaced; the previous image is not disposed here.
        /// </summary>
        internal System.Drawing.Image IconImage
        {
            set
            {
                sysPictureBoxFileTypeIcon.Image = value;
            }
        }

        internal TORTEZA.FileSystemItems.SysFile m_objFile;
        internal FileSystemUIComponentPresenter m_objFSUIComponentPresenter;
        internal string m_strReaderID;
        private System.Windows.Forms.ToolTip m_objToolTip;

        public MailFileDataView()
        {
            InitializeComponent();
            // The presenter is shared through GetPresenterInstance, and each new view replaces
            // objMailFileDataView, so the presenter only addresses the most recently constructed
            // view.
            m_objFSUIComponentPresenter = FileSystemUIComponentPresenter.GetPresenterInstance();
            m_objFSUIComponentPresenter.objMailFileDataView = this;
            // The tooltip must exist before any Label or Text setter runs, because every setter
            // calls SetToolTip on it; a setter used before the constructor finishes would throw.
            m_objToolTip = new
                System.Windows.Forms.ToolTip();
        }

        private void MailFileDataView_Load(object sender, System.EventArgs e)
        {
            // Builds the resource base name as
            // "TORTEZA.FileSystemUIComponent.FileSystemUIComponent" from this control's
            // namespace, so moving the class to another namespace changes which resource set is
            // looked up.
            m_objFSUIComponentPresenter.ReadMailFileDataViewLabelsFromResource(this.GetType().Namespace + ".FileSystemUIComponent", typeof(FileSystemUIComponent).Assembly);
        }

        private void sysLabelView_Click(object sender, EventArgs e)
        {
            // m_objFile and m_strReaderID are passed as they stand when the link is clicked, so
            // callers must assign them before the user can click View Content.
            m_objFSUIComponentPresenter.MailFileViewClick(m_objFile, m_strReaderID);
        }
    }
}
