using System.Windows.Forms;
using SysFramework.Tools.SysDataGridView;
using TORTEZA.FileSystemItems;
using TORTEZA.FileSystemUIComponent.View;

namespace TORTEZA.FileSystemUIComponent.Presenter
{
    /// <summary>
    /// A single shared presenter for the scan options dialog.
    /// </summary>
    class ScanOptionsViewPresenter
    {
        private ScanOptionsView objScanOptionView;
        internal static ScanOptionsViewPresenter objScanOptViewP=null;
        internal ScanType m_ScanType;
        internal TORTEZA.FileSystemItems.SCAN_FILTER m_ScanFilter;
        private ViewModelManager objVMManager;

        /// <summary>
        /// Lazy creation without a lock. Both a UI thread and another thread can create the
        /// instance at the same time.
        /// </summary>
        internal static ScanOptionsViewPresenter GetPresenterInstance()
        {
            if(objScanOptViewP==null)
            {
                objScanOptViewP=new ScanOptionsViewPresenter();
            }
            return objScanOptViewP;
        }
        /// <summary>
        /// The same dialog instance is reused and shown modally, so any values left in it stay
        /// there from the last time it was shown.
        /// </summary>
        internal void Show()
        {
            if(objScanOptionView==null)
            {
                objScanOptionView=new ScanOptionsView();
            }
            objScanOptionView.ShowDialog();
        }
    
    }
}
