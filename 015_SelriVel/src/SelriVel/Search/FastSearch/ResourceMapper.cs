using System.Linq;

namespace SelriVel.Search.FastSearch
{
    /// <summary>
    /// This class will have only static constant string which will be used in all controls 
    /// </summary>
    public static class ResourceMapper
    {
        #region FastSearch Label Resources

        /// <summary>
        /// "Search"
        /// </summary>
        public const string LBL_SEARCH = "LBL_SEARCH";

        /// <summary>
        /// "Subject"
        /// </summary>
        public const string LBL_SUBJECT = "LBL_SUBJECT";

        /// <summary>
        /// "From"
        /// </summary>
        public const string LBL_FROM = "LBL_FROM";

        /// <summary>
        /// "To"
        /// </summary>
        public const string LBL_TO = "LBL_TO";

        /// <summary>
        /// "Cc"
        /// </summary>
        public const string LBL_CC = "LBL_CC";

        /// <summary>
        /// "Bcc"
        /// </summary>
        public const string LBL_BCC = "LBL_BCC";

        /// <summary>
        /// "Item Count"
        /// </summary>
        public const string LBL_ITEM_COUNT = "LBL_ITEM_COUNT";

        /// <summary>
        /// "Item Found: "
        /// </summary>
        public const string LBL_ITEM_FOUND = "LBL_ITEM_FOUND";

        /// <summary>
        /// "Mail Count: "
        /// </summary>
        public const string LBL_MAIL_COUNT = "LBL_MAIL_COUNT";

        /// <summary>
        /// "Attachment Count: "
        /// </summary>
        public const string LBL_ATTACHMENT_COUNT = "LBL_ATTACHMENT_COUNT";
        #endregion

        #region ToolStrip item
        /// <summary>
        /// "Open"
        /// </summary>
        public const string TOOL_STRIP_OPEN_SEARCH_RESULT = "TOOL_STRIP_OPEN_SEARCH_RESULT";

        /// <summary>
        /// "Save"
        /// </summary>
        public const string TOOL_STRIP_SAVE_SEARCH_RESULT = "TOOL_STRIP_SAVE_SEARCH_RESULT";

        /// <summary>
        /// "Clear"
        /// </summary>
        public const string TOOL_STRIP_CLEAR_SEARCH_RESULT = "TOOL_STRIP_CLEAR_SEARCH_RESULT";
        #endregion

        #region Tooltips

        /// <summary>
        /// "Clear search results"
        /// </summary>
        public const string TOOL_TIP_CLEAR_SEARCH_RESULT = "TOOL_TIP_CLEAR_SEARCH_RESULT";

        /// <summary>
        /// "Open search results"
        /// </summary>
        public const string TOOL_TIP_OPEN_SEARCH_RESULT = "TOOL_TIP_OPEN_SEARCH_RESULT";

        /// <summary>
        /// "Save search results as"
        /// </summary>
        public const string TOOL_TIP_SAVE_SEARCH_RESULT = "TOOL_TIP_SAVE_SEARCH_RESULT";

        /// <summary>
        /// "Enter keyword to search messages"
        /// </summary>
        public const string TOOL_TIP_ENTER_SEARCH_KEYWORD = "TOOL_TIP_ENTER_SEARCH_KEYWORD";

        /// <summary>
        /// "Search mails containing given words in Subject."
        /// </summary>
        public const string TOOL_TIP_SUBJECT = "TOOL_TIP_SUBJECT";

        /// <summary>
        /// "Search mails containing given words in From."
        /// </summary>
        public const string TOOL_TIP_FROM = "TOOL_TIP_FROM";

        /// <summary>
        /// "Search mails containing given words in To."
        /// </summary>
        public const string TOOL_TIP_TO = "TOOL_TIP_TO";

        /// <summary>
        /// "Search mails containing given words in Cc."
        /// </summary>
        public const string TOOL_TIP_CC = "TOOL_TIP_CC";

        /// <summary>
        /// "Search mails containing given words in Bcc."
        /// </summary>
        public const string TOOL_TIP_BCC = "TOOL_TIP_BCC";

        /// <summary>
        /// "Delete Filter"
        /// </summary>
        public const string TOOL_TIP_DELETEFILTER = "TOOL_TIP_DELETEFILTER";

        /// <summary>
        /// "Short mails that fit all or any of the following conditions"
        /// </summary>
        public const string TOOL_TIP_CONJUCTION = "TOOL_TIP_CONJUCTION";

        /// <summary>
        /// "Sort item between Start date."
        /// </summary>
        public const string TOOL_TIP_START_DATE = "TOOL_TIP_START_DATE";

        /// <summary>
        /// "Sort item between End date."
        /// </summary>
        public const string TOOL_TIP_END_DATE = "TOOL_TIP_END_DATE";
        #endregion

        #region Toast messages

        /// <summary>
        /// "Search In Body And Attachments"
        /// </summary>
        public const string TOAST_SEARCH_BODY_ATTACHMENT = "TOAST_SEARCH_BODY_ATTACHMENT";
        #endregion

        #region Message Items

        /// <summary>
        /// "Please provide proper search filters..!!!"
        /// </summary>
        public const string MES_WRONG_SEARCH_FILTERS = "MES_WRONG_SEARCH_FILTERS";

        /// <summary>
        /// "No compound file was added..!!!!"
        /// </summary>
        public const string MES_NO_FILE_ADDED = "MES_NO_FILE_ADDED";

        /// <summary>
        /// "Please provide proper search filters"
        /// </summary>
        public const string MES_NO_SEARCH_FILTER_PROVIDED = "MES_NO_SEARCH_FILTER_PROVIDED";

        /// <summary>
        /// "No item is selected from the filter list. Please select item and then proceed.."
        /// </summary>
        public const string MES_NO_ITEMS_IS_SELECTED = "MES_NO_ITEMS_IS_SELECTED";

        /// <summary>
        /// "Search operation is cancelled by user"
        /// </summary>
        public const string MES_SEARCH_STOPED = "MES_SEARCH_STOPED";
        #endregion

        #region Util Prompt

        /// <summary>
        /// "Active search operation will be cancelled"
        /// </summary>
        public const string UTIL_ASK_STOP_SEARCH = "UTIL_ASK_STOP_SEARCH";
        #endregion

        #region Combo box

        /// <summary>
        /// "Select all"
        /// </summary>
        public const string COMBO_BOX_SELECT_ALL = "COMBO_BOX_SELECT_ALL";
        #endregion
    }
}
