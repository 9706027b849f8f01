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
            ScanType objScanType;
            SCAN_FILTER objScanFilter = new SCAN_FILTER();

            if (objScanOptViewP == null)
            {
                objScanOptViewP = ScanOptionsViewPresenter.GetPresenterInstance();
            }

            // Anything other than Normal counts as deep, so a new scan-type radio button would
            // silently map to Advance.
            if (sysRadioButtonNormal.Checked == true)
            {
                objScanType = ScanType.Quick;
            }
            else
            {
                objScanType = ScanType.Advance;
            }
            // The five filter buttons share one panel, so exactly one flag ends up true; All is
            // checked by default.
            objScanFilter.ALL = sysRadioButtonAll.Checked;
            objScanFilter.EDB = sysRadioButtonEDB.Checked;
            objScanFilter.OST = sysRadioButtonOST.Checked;
            objScanFilter.PST = sysRadioButtonPST.Checked;
            objScanFilter.MBOX = sysRadioButtonMBOX.Checked;

            // Filter and type are stored on the shared presenter, which outlives this dialog.
            objScanOptViewP.m_ScanFilter = objScanFilter;
            objScanOptViewP.m_ScanType = objScanType;

            // Hidden rather than closed, so the form and its selections survive for reuse.
            this.Visible = false;
        }
    }
}
