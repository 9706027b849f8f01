using System;
using System.Windows.Forms;

namespace SysFramework.Widgets.BriroNex.TabPages.Presenter
{
    /// <summary>
    /// Presenter for a generic properties view; as it stands it always hands back null view
    /// details.
    /// </summary>
    class PropertiesViewPresenter : ViewPresenter
    {
        string CLASS_NAME;
        public PropertiesViewPresenter()
        {
            CLASS_NAME = "PropertiesViewPresenter";
            try
            {
                CLASS_NAME = Convert.ToString(this.GetType().Name);
            }
            catch (System.Exception ex)
            {
                MainUserControl.LogError(CLASS_NAME, "Constructor", ex);
            }
        }

        internal override object InitViewDetails(object p_objectToView)
        {

            // The try block is empty, so this method always returns null whatever object is
            // passed.
            ViewDetails objViewDetails = null; ;
            try
            {

            }
            finally
            {
                p_objectToView = null;
            }
            return objViewDetails;
        }

    }
}
