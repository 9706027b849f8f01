#region Using Directives
using System;

#endregion
namespace SysFramework.Widgets.BriroNex.TabPages.Presenter
{
    /// <summary>
    /// Presenter for the header byte-level view; it passes the header text through.
    /// </summary>
    class HexViewPresenter : ViewPresenter
    {
        #region Private Data Members

        String CLASS_NAME;

        #endregion Private Data Members

        #region Constructors
        public HexViewPresenter()
        {
            CLASS_NAME = "HexViewPresenter";

            try
            {
                CLASS_NAME = Convert.ToString(this.GetType().Name);
            }
            catch (Exception objEx)
            {
                MainUserControl.LogError(CLASS_NAME, "Constructor", objEx);
            }
        }
        #endregion

        #region Protected/Public Methods

        #region Initialize
        /// <summary>
        /// Convert.ToString turns a null input into an empty string, so the view always gets a
        /// string.
        /// </summary>
        internal override Object InitViewDetails(Object p_objectToView)
        {
            String strDetailedHeader = string.Empty;
            try
            {
                strDetailedHeader = Convert.ToString(p_objectToView);
            }
            catch (Exception objEx)
            {
                MainUserControl.LogError(CLASS_NAME, "InitViewDetails", objEx);
            }
            finally
            {
                p_objectToView = null;
            }
            return strDetailedHeader;
        }
        #endregion
        #endregion
    }
}
