#region Using Directives
using System;
using TORTEZA.SysMessagingItems;
#endregion
namespace SysFramework.Widgets.BriroNex.TabPages.Presenter
{
    /// <summary>
    /// Presenter for the mail byte-level view; it supplies the raw .eml path of a Mail.
    /// </summary>
    class MailHexViewPresenter : MailViewPresenter
    {
        #region Private Data Members
        String CLASS_NAME;
        #endregion Private Data Members

        #region Constructors
        public MailHexViewPresenter()
        {
            CLASS_NAME = "MailHexViewPresenter";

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
        /// Returns the path stored on the mail, read after ConvertEmailItemToEml has written it. A
        /// wrong type is logged and returns null.
        /// </summary>
        internal override Object InitViewDetails(Object p_objectToView)
        {
            string p_strEMLFilePath = null;
            Mail m_objMail = null;
            try
            {
                //.EML File Path is being stored in the Mail type object member variable m_strEMLFilePath
                m_objMail = (Mail)p_objectToView;
                if (m_objMail != null)
                {
                    ConvertEmailItemToEml(m_objMail);
                    p_strEMLFilePath = m_objMail.m_strEMLFilePath;
                }
            }
            catch (Exception objEx)
            {
                MainUserControl.LogError(CLASS_NAME, "InitViewDetails", objEx);
            }
            finally
            {
                p_objectToView = null;
                m_objMail = null;

            }
            return p_strEMLFilePath;
            
        }
        #endregion

        #endregion
    }
}
