using System.Windows.Forms;
using TORTEZA.FileSystemItems;
using TORTEZA.FileSystemUIComponent.Presenter;
using SysFramework.Tools.SysButton;
using SysFramework.Tools.SysPanel;
using SysFramework.Tools.SysPictureBox;
using SysFramework.Tools.SysTableLayout;
using SysFramework.Tools.SysRadioButton;

namespace TORTEZA.FileSystemUIComponent.View
{
    /// <summary>
    /// Options form initialization
    /// </summary>
    public partial class ScanOptionsView : Form
    {
        /// <summary>
        /// Cached presenter reference, fetched lazily on the first OK click and reused on later
        /// clicks.
        /// </summary>
        ScanOptionsViewPresenter objScanOptViewP = null;
        public ScanOptionsView()
        {
            InitializeComponent();
        }
        /// <summary>
        /// Sets the user selected filter options
        /// from the UI and sets the options in the
        /// respective class variables.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void sysButtonOK_Click(object sender, System.EventArgs e)
        {
            ScanType mscantype;
            SCAN_FILTER mscanfilter = new SCAN_FILTER();

            if (objScanOptViewP == null)
            {
                objScanOptViewP = ScanOptionsViewPresenter.GetPresenterInstance();
            }

            // Anything other than Normal counts as deep, so a new scan-type radio button would
            // silently map to Advance.
            if (sysRadioButtonNormal.Checked == true)
            {
                mscantype = ScanType.Quick;
            }
            else
            {
                mscantype = ScanType.Advance;
            }
            // The five filter buttons share one panel, so exactly one flag ends up true; All is
            // checked by default.
            mscanfilter.ALL = sysRadioButtonAll.Checked;
            mscanfilter.EDB = sysRadioButtonEDB.Checked;
            mscanfilter.OST = sysRadioButtonOST.Checked;
            mscanfilter.PST = sysRadioButtonPST.Checked;
            mscanfilter.MBOX = sysRadioButtonMBOX.Checked;

            // Filter and type are stored on the shared presenter, which outlives this dialog.
            objScanOptViewP.m_ScanFilter = mscanfilter;
            objScanOptViewP.m_ScanType = mscantype;

            // Hidden rather than closed, so the form and its selections survive for reuse.
            this.Visible = false;
        }
    }
}
