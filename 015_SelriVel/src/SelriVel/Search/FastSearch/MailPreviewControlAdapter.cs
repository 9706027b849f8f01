namespace SelriVel.Search.FastSearch
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Text.RegularExpressions;
    using System.Windows.Forms;
    using TORTEZA.SysMessagingItems;
    using Microsoft.Win32;
    using SysFramework.Widgets.BriroNex.TabControls;
    using SelriVel.UI.MailPreview;
    using System.Drawing;
    using System.Diagnostics;
    /// <summary>
    /// Class Name 		: MailPreviewControlAdapter
    /// 
    /// Project			: MailExaminer
    /// </summary>
    public partial class MailPreviewControlAdapter : ExplorationObserver
    {
        #region Class Variables

        #region Delegates
        /// <summary>
        /// Delegate function for requesting item
        /// </summary>
        /// <param name="p_itemID">item id for which object is needed</param>
        /// <returns>object returned</returns>
        public delegate object RequestItem(object p_itemID);
        #endregion
        #region Events

        /// <summary>
        /// Event for requesting item, this is fired when tabs require an object
        /// to be bound with it
        /// </summary>
        public event RequestItem eOnRequestItem;

        #endregion

        /// <summary>
        /// Preview tab control for messages
        /// </summary>
        private SysMailPreviewTabControl m_objMailPreviewTabControl;

        /// <summary>
        /// Preview tab control for attachments
        /// </summary>
        private SysAttachmentPreviewTabControl m_objAttachmentPreviewTabControl;

        #endregion

        #region Contructor
        /// <summary>
        /// Constructor.
        /// </summary>
        public MailPreviewControlAdapter()
        {
            m_objMailPreviewTabControl = null;
            m_objAttachmentPreviewTabControl = null;

            try
            {
                // If Init fails, the error is only logged, and the fields can stay null.
                // ClearView, ShowItem and AddToContainer then fail with a null reference.
                Init();
            }
            catch (System.Exception ex)
            {
                m_objLoggerException.LogError("MailPreviewControlAdapter", "MailPreviewControlAdapter", ex.Message + ex.StackTrace);
            }
        }
        #endregion

        #region Private Functions
        /// <summary>
        /// Initialize all the controls
        /// </summary>
        private void Init()
        {
            try
            {
                //Create Mail Preview Tab Control
                m_objMailPreviewTabControl = new SysMailPreviewTabControl();
                //Add Mail preview event
                m_objMailPreviewTabControl.OnRequestItem += new SysPreviewTabControl.RequestItem(m_objMailPreviewTabControl_OnRequestItem);

                // Both handlers are attached before the control is used, so the HTML view can ask
                // for highlight tokens and highlighted bodies.
                m_objMailPreviewTabControl.OnGetHighlightedHtmlBody += m_objMailPreviewTabControl_OnGetHighlightedHtmlBody;
                m_objMailPreviewTabControl.OnGetHighlightTokens += m_objMailPreviewTabControl_OnGetHighlightTokens;
                //Setting static variables which common for all form 
                SysPreviewTabControl.AppDestinationPath = SelriVel.Search.FastSearch.Common.m_objFastSearchInputParams.m_strAppDestinationPath;
                SysPreviewTabControl.PreviewFolderPath = SelriVel.Search.FastSearch.Common.m_objFastSearchInputParams.m_strAppPreviewPath;
                SysPreviewTabControl.Image_NoPreviewAvailableFilePath = SelriVel.Search.FastSearch.Common.m_objFastSearchInputParams.m_strNoPreviewAvailablePath;
                SysPreviewTabControl.DSOFramerDllPath = SelriVel.Search.FastSearch.Common.m_objFastSearchInputParams.m_strDSOFramerDLLPath;
                SysMailPreviewTabControl.AttachmentIconPathXML = Common.m_objFastSearchInputParams.m_strAttachmentIconXMLFilePath;
                //Add tab control to parent container
                m_objMailPreviewTabControl.Dock = DockStyle.Fill;
                // The tab layout comes from the search input parameters, not from
                // GetTabVisibility.
                m_objMailPreviewTabControl.TabsVisibility = SelriVel.Search.FastSearch.Common.m_objFastSearchInputParams.m_objMailsTabVisibilityDetails;

                //Create Attachment Preview Tab Control
                m_objAttachmentPreviewTabControl = new SysAttachmentPreviewTabControl();
                m_objAttachmentPreviewTabControl.OnRequestItem += new SysPreviewTabControl.RequestItem(m_objMailPreviewTabControl_OnRequestItem);
            }
            catch (Exception ex)
            {
                m_objLoggerException.LogError("MailPreviewControlAdapter", "Init", ex.Message + ex.StackTrace);
            }
        }

        /// <summary>
        /// Reads Hit HighLighting Tokens and add it in Dictionary of HightlightTokens with body as a key
        /// </summary>
        /// <returns></returns>
        private Dictionary<string, SelriVel.UI.MailPreview.HighlightTokens[]> m_objMailPreviewTabControl_OnGetHighlightTokens()
        {
            Dictionary<string, SelriVel.UI.MailPreview.HighlightTokens[]> HightlightTokenDictionary = new Dictionary<string, HighlightTokens[]>();
            SelriVel.UI.MailPreview.HighlightTokens[] HightlightTokenArray = null;
            try
            {
                MultimapDictionary objMultimapDictionary;
                // If there is no MAIL entry, objMultimapDictionary stays null and the loop throws.
                // That exception is logged, and an empty dictionary is returned.
                Common.m_highlightingTokensDictionary.TryGetValue(MessagingItemType.MAIL, out objMultimapDictionary);
                ArrayList objMultTokenList;

                foreach (String key in objMultimapDictionary.ObjMultimapDictionary.Keys)
                {
                    // Empty keys are skipped, so shared tokens stored under an empty key never
                    // reach this dictionary.
                    if (!String.IsNullOrEmpty(key))
                    {
                        objMultimapDictionary.ObjMultimapDictionary.TryGetValue(key, out objMultTokenList);
                        HightlightTokenArray = new HighlightTokens[objMultTokenList.Count];
                        for (int i = 0; i < objMultTokenList.Count; i++)
                        {
                            // Each list item must be a HighlightTokens instance. Any other type
                            // throws, is logged, and ends the loop with only the keys added so
                            // far.
                            HightlightTokenArray[i] = (HighlightTokens)objMultTokenList[i];
                        }
                        HightlightTokenDictionary.Add(key, HightlightTokenArray);
                    }
                }
            }
            catch (Exception p_objException)
            {
                m_objLoggerException.LogError("MailPreviewControlAdapter", "m_objMailPreviewTabControl_OnGetHighlightTokens", p_objException.Message + p_objException.StackTrace);
            }
            return HightlightTokenDictionary;
        }

        /// <summary>
        ///Function for reading token from Dictionary in HighlightToken[] format.
        /// </summary>
        /// <param name="p_tokenName"> key name in the dictionary</param>
        /// <param name="p_itemType">Messaging type </param>
        /// <returns>SelriVel.UI.MailPreview.HighlightTokens[]</returns>
        private SelriVel.UI.MailPreview.HighlightTokens[] getTokenArray(string p_tokenName, MessagingItemType p_itemType)
        {
            try
            {               
                Dictionary<string, SelriVel.UI.MailPreview.HighlightTokens[]> dicHighLightTokens = GetHighlightTokens(p_itemType);
                // The exact field key is preferred. Otherwise the empty key is used, which holds
                // only the tokens shared across item types.
                if (dicHighLightTokens != null && dicHighLightTokens.ContainsKey(p_tokenName))
                    return dicHighLightTokens[p_tokenName];
                else if (dicHighLightTokens != null && dicHighLightTokens.ContainsKey(String.Empty))
                    return dicHighLightTokens[String.Empty];
            }
            catch (Exception ex)
            {
                m_objLoggerException.LogError("MailPreviewControlAdapter", "getTokenArray()", ex.Message + ex.StackTrace);
            }
            return null;
        }

        /// <summary>
        /// Reads Hit HighLighting Tokens from Dictionary and returns HighlightTokens array
        /// </summary>
        /// <param name="p_itemType">Messaging Item Type</param>
        /// <returns>HighlightTokens array</returns>
        internal Dictionary<string, SelriVel.UI.MailPreview.HighlightTokens[]> GetHighlightTokens(MessagingItemType p_itemType)
        {
            MultimapDictionary objMultimapDictionary = null;
            List<SelriVel.UI.MailPreview.HighlightTokens> objMultKeyTokenList = null;
            List<SelriVel.UI.MailPreview.HighlightTokens> objMultTokenList = null;
            ArrayList objTokenList = null;
            Dictionary<string, SelriVel.UI.MailPreview.HighlightTokens[]> dicHighLightTokens = new Dictionary<string, SelriVel.UI.MailPreview.HighlightTokens[]>();
            try
            {
                Common.m_highlightingTokensDictionary.TryGetValue(p_itemType, out objMultimapDictionary);
                // The null check comes after TryGetValue has already used the dictionary, so a
                // null dictionary reaches the NullReferenceException handler below.
                if (null != Common.m_highlightingTokensDictionary)
                {
                    objMultKeyTokenList = new List<SelriVel.UI.MailPreview.HighlightTokens>();
                    if (Common.m_highlightingTokensDictionary.ContainsKey(MessagingItemType.NONE) && null != Common.m_highlightingTokensDictionary[MessagingItemType.NONE].ObjMultimapDictionary)
                    {
                        if (Common.m_highlightingTokensDictionary[MessagingItemType.NONE].ObjMultimapDictionary.TryGetValue(String.Empty, out objTokenList))
                        {
                            foreach (object oTokens in objTokenList)
                            {
                                objMultKeyTokenList.Add((SelriVel.UI.MailPreview.HighlightTokens)oTokens);
                            }
                        }
                        // The shared tokens from the NONE entry are stored under the empty key
                        // whenever NONE has a map, even if that list is empty.
                        dicHighLightTokens.Add(String.Empty, objMultKeyTokenList.ToArray());
                    }
                    objTokenList = null;
                }
                // An item type with no entry returns only the shared tokens, or an empty
                // dictionary if there are none.
                if (Common.m_highlightingTokensDictionary.ContainsKey(p_itemType))
                    objMultimapDictionary = Common.m_highlightingTokensDictionary[p_itemType];
                else
                    return dicHighLightTokens;
                foreach (KeyValuePair<String, ArrayList> entry in objMultimapDictionary.ObjMultimapDictionary)
                {
                    try
                    {
                        objMultTokenList = new List<SelriVel.UI.MailPreview.HighlightTokens>();
                        // Every key of this item type starts with the shared NONE tokens. Its own
                        // tokens are then appended after them.
                        objMultTokenList.AddRange(objMultKeyTokenList);
                        // An empty key of this item type gets only the shared tokens, not its own.
                        if (!String.IsNullOrEmpty(entry.Key))
                        {
                            foreach (object oTokens in entry.Value)
                            {
                                objMultTokenList.Add((SelriVel.UI.MailPreview.HighlightTokens)oTokens);
                            }
                        }
                        // If the empty key is already taken by the shared tokens, Add throws here.
                        // The exception is swallowed, so the shared entry stays and the loop moves
                        // on to the next key.
                        dicHighLightTokens.Add(entry.Key, objMultTokenList.ToArray());
                    }
                    catch (Exception)
                    {
                    }
                    finally
                    {
                        objTokenList = null;
                        objMultTokenList = null;
                    }

                }
            }
            catch (NullReferenceException p_objNullRefernceException)
            {
                m_objLoggerException.LogError("MailPreviewControlAdapter", "GetHighlightTokens", p_objNullRefernceException.Message + p_objNullRefernceException.StackTrace);
            }
            catch (Exception p_objException)
            {
                m_objLoggerException.LogError("MailPreviewControlAdapter", "GetHighlightTokens", p_objException.Message + p_objException.StackTrace);
            }
            finally
            {
                objMultimapDictionary = null;
                objMultTokenList = null;
                objMultKeyTokenList = null;
                objTokenList = null;
            }
            // The caller always gets a dictionary, never null. After an error it holds whatever
            // was added before the failure.
            return dicHighLightTokens;
        }

        /// <summary>
        /// Highlight body token in highlighted tag
        /// </summary>
        /// <param name="p_bodyContent">Body content</param>
        /// <returns></returns>
        private string m_objMailPreviewTabControl_OnGetHighlightedHtmlBody(string p_bodyContent)
        {
            SelriVel.UI.MailPreview.HighlightTokens[] l_objHighlightTokens = null;
            string l_strSearchPattern = "";
            string l_strBody = "";
            try
            {
                l_objHighlightTokens = getTokenArray("Body", MessagingItemType.MAIL);
                if (l_objHighlightTokens == null)
                {
                    // With no tokens at all, the content is returned exactly as received.
                    return p_bodyContent;
                }
                else
                {
                    // If content is not null .. find the highlight text and wrap highlight tag in it..
                    string eString = @"</?[a-z][a-z0-9]*[^<>]*>";
                    Regex regex = null;
                    regex = new Regex(eString, RegexOptions.IgnoreCase);

                    // Null or empty content skips highlighting, so the method returns an empty
                    // string whenever there are tokens.
                    if (!String.IsNullOrEmpty(p_bodyContent))
                    {
                        l_strBody = p_bodyContent;
                        int indexVal = 0;

                        if (indexVal != -1)
                            l_strBody = l_strBody.Substring(indexVal, l_strBody.Length - indexVal);

                        // Line breaks are removed so each hit sits on one line of the markup.
                        l_strBody = l_strBody.Replace("\r\n", "");
                        // Non-breaking spaces become "&nbsp;" entities, which the entity
                        // lookbehind below then keeps from being highlighted.
                        l_strBody = l_strBody.Replace("\u00A0", "&nbsp;");

                        if (null != l_objHighlightTokens)
                        {
                            string[] highlightTokensArray = null;
                            // Hits are collected from the unmodified content, so each returned
                            // string keeps the casing that appears in the message.
                            highlightTokensArray = getCaseSensitiveHighlightTokens(p_bodyContent, l_objHighlightTokens);
                            foreach (string strValue in highlightTokensArray)
                            {
                                // The display text has doubled single quotes collapsed and angle
                                // brackets removed. The same text is used both as the pattern
                                // source and inside the highlight span.
                                string text = strValue.Replace("''", "'");
                                text = text.Replace("<", "");
                                text = text.Replace(">", "");
                                // Backslashes are doubled before espaceSpecialCharacters runs. If
                                // the order were swapped, the backslashes that method inserts
                                // would be doubled as well.
                                l_strSearchPattern = text.Replace("\\", "\\\\");
                                l_strSearchPattern = espaceSpecialCharacters(l_strSearchPattern);
                                // A term whose escaped pattern is still invalid is logged and
                                // skipped, and the remaining terms are still applied.
                                try
                                {
                                    // (?<!pattern)
                                    // A zero-width negative lookbehind assertion. 
                                    // For example, \w+(?<![0-9]) matches a word that doesn't end in a digit. 
                                    // The substring that is matched by a zero-width assertion results in a zero-length match.
                                    // Thus, while the regular expression engine might return to a zero-width assertion for backtracking purposes, 
                                    // the assertion itself cannot be repeated.                                        

                                    const string patternTag = @"(?<!<[^>]*)";
                                    const string patternEscape = @"(?<!&[^;]*)";
                                    const string patternHeadTag = @"(?<!<[Hh][Ee][Aa][Dd]*$[Hh][Ee][Aa][Dd]>*)";
                                    // The span wraps the text with its angle brackets removed, not
                                    // the regex-escaped pattern.
                                    string highlightString = "<span style=background-color:" + ColorTranslator.ToHtml(System.Drawing.Color.Yellow) + ">" + text + "</span>";
                                    // The lookbehinds block a hit that sits inside an open tag or
                                    // inside an entity. For example, "nbsp" in "&nbsp;" is not
                                    // wrapped, and neither is a term inside an attribute such as
                                    // <a title="term">.
                                    l_strBody = Regex.Replace(l_strBody, l_strSearchPattern + patternTag + patternEscape + patternHeadTag, highlightString);
                                }
                                catch (Exception p_objEx)
                                {
                                    m_objLoggerException.LogError("MailPreviewControlAdapter", "displayHtmlBodyForEmailPreview", p_objEx.Message.ToString() + p_objEx.StackTrace.ToString());
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception p_objEx)
            {
                m_objLoggerException.LogError("MailPreviewControlAdapter", "displayHtmlBodyForEmailPreview", p_objEx.Message.ToString() + p_objEx.StackTrace.ToString());
            }

            return l_strBody;
        }

        /// <summary>
        /// Espace Special Charcters
        /// </summary>
        /// <param name="text"></param>
        /// <returns>Special Character</returns>
        private string espaceSpecialCharacters(string text)
        {
            try
            {
                // Backslash is not in this list because the caller doubles backslashes before
                // calling this method.
                char[] specialCharArray = new char[16] { '?', '[', ']', '{', '}', '|', '&', '^', '%', '$', '+', '*', '(', ')', '<', '>' };
                for (int index = 0; index < specialCharArray.Length; index++)
                    text = text.Replace(specialCharArray[index].ToString(), "\\" + specialCharArray[index].ToString());
                return text;
            }
            catch (Exception objException)
            {
                m_objLoggerException.LogError("MailPreviewControlAdapter", "espaceSpecialCharacters", objException.Message + objException.StackTrace);
                // If an error occurs, the text as escaped so far is returned.
                return text;
            }
        }
        /// <summary>
        /// Reads Hit HighLighting Tokens and update as Hit Highlighting do in case sensitive manner 
        /// </summary>
        /// <param name="p_CompleteString">String in which need to find matched string</param>
        /// <param name="f_HighlightTokensArray">Array of HitHighlighting Tokens</param>
        /// <returns>string[]</returns>
        internal string[] getCaseSensitiveHighlightTokens(string p_CompleteString, SelriVel.UI.MailPreview.HighlightTokens[] f_HighlightTokensArray)
        {
            List<string> highlightTokenList = new List<string>();
            string strWithoutSpecialChars;
            MatchCollection mc;
            string s;
            foreach (SelriVel.UI.MailPreview.HighlightTokens token in f_HighlightTokensArray)
            {
                // A failure on one token is logged and skipped, so the other tokens are still
                // collected.
                try
                {
                    //Special Characters are not handled for Standard Analyzer index case.
                    strWithoutSpecialChars = removeSpecialChars_forStandardAnalyzer(p_CompleteString);
                    //for case in sensitive hight light, find the string to higlight and maneuveur, find the comparison in form of string..
                    mc = Regex.Matches(strWithoutSpecialChars, token.value.Trim('\\').Trim('"'), RegexOptions.IgnoreCase);

                    foreach (Match ms in mc)
                    {
                        try
                        {
                            // The match index from the stripped copy can be used on the original
                            // string because removeSpecialChars_forStandardAnalyzer swaps each
                            // listed character for one space, so both strings have the same length
                            // and the same positions. The length is the trimmed token value's
                            // length, so the result is the body's own spelling and casing of the
                            // hit.
                            s = p_CompleteString.Substring(ms.Index, token.value.Trim('\\').Trim('"').Length);
                            // Only distinct spellings are kept, but ones that differ only by case
                            // are each kept. For example, "Mail" and "mail" both end up in the
                            // list and are highlighted separately.
                            if (!highlightTokenList.Contains(s))
                                highlightTokenList.Add(s);
                            s = null;
                        }
                        catch (Exception ex)
                        {
                            m_objLoggerException.LogError("MailPreviewControlAdapter", "getCaseSensitiveHighlightTokens()", ex.Message + ex.StackTrace);
                        }
                    }
                }
                catch (Exception p_objException)
                {
                    m_objLoggerException.LogError("MailPreviewControlAdapter", "getCaseSensitiveHighlightTokens()", p_objException.Message + p_objException.StackTrace);
                }
            }
            return highlightTokenList.ToArray();
        }
        /// <summary>
        /// Special Characters are not handled for Standard Analyzer index case.
        /// Removing specific characters that are breaking down query name, but query value is not having those, so replaing them with ' '
        /// These characters are breaking the query
        /// </summary>
        /// <param name="p_stringToAdd"></param>
        /// <returns></returns>
        private string removeSpecialChars_forStandardAnalyzer(string p_stringToAdd)
        {
            string strWithoutSpecialChars = string.Empty;
            // Each listed character becomes a single space rather than being removed, which keeps
            // positions aligned with the source string.
            char[] specialChars = new char[19] { '\\', '+', '-', '!', '(', ')', ':', '^', '[', ']', '{', '}', '~', '*', '?', '#', '.', '$', ',' };
            try
            {

                strWithoutSpecialChars = p_stringToAdd;
                foreach (char charData in specialChars)
                {
                    try
                    {
                        strWithoutSpecialChars = strWithoutSpecialChars.Replace(charData, ' ');   
                    }
                    catch (Exception)
                    { }
                }
            }
            catch(Exception)
            { }
            finally
            {
               specialChars = null;
            }
            return strWithoutSpecialChars;
        }

        /// <summary>
        /// Request item from messenging engine
        /// </summary>
        /// <param name="p_itemID">Id of the itme</param>
        /// <returns>The object</returns>
        private object m_objMailPreviewTabControl_OnRequestItem(object p_itemID)
        {
            try
            {
                // With no subscriber, the preview receives null.
                if (eOnRequestItem != null)
                {
                    // Any exception from the subscriber is swallowed, and the preview receives
                    // null instead.
                    return eOnRequestItem(p_itemID);
                }
            }
            catch (Exception)
            {
            }
            return null;
        }

        #endregion

        #region Public Functions
        /// <summary>
        /// This method returns the tab visibility for Full text search results
        /// </summary>
        /// <returns> Dictionary containing the visibility details</returns>
        internal static SysPreviewTabControl.TabsVisibilityDetails GetTabVisibility()
        {
            SysPreviewTabControl.TabsVisibilityDetails objTabVisibility = new SysPreviewTabControl.TabsVisibilityDetails();
            try
            {
                objTabVisibility.AttachmentPropertiesView = true;
                objTabVisibility.AttachmentView = true;
                objTabVisibility.CommentsView = false;
                objTabVisibility.ContactPropertyView = false;
                objTabVisibility.ContactView = false;
                objTabVisibility.EmailHopView = false;
                objTabVisibility.HexView = true;
                objTabVisibility.MailPropertiesView = true;
                objTabVisibility.MessageHeaderView = true;
                objTabVisibility.MIMEView = true;
                objTabVisibility.NormalMailView = true;
                objTabVisibility.RTFView = true;
                objTabVisibility.HTMLView = true;
                objTabVisibility.HierarchicalView = false;
            }
            catch (Exception p_objException)
            {
                throw p_objException;
            }
            return objTabVisibility;
        }

        /// <summary>
        /// Update Representation
        /// </summary>
        /// <param name="sender"> object orginating the event</param>
        /// <param name="e">event param</param>
        public override void UpdateDisplay(object sender, ExplorationFinishEventArgs e)
        {

        }

        /// <summary>
        /// Add to container
        /// </summary>
        /// <param name="container">container control to be added to</param>
        public override void AddToContainer(Control container)
        {
            // The control is added only to the container passed in. Calling this again with a
            // different container moves the control there.
            container.Controls.Add(m_objMailPreviewTabControl);
            m_objMailPreviewTabControl.Dock = DockStyle.Fill;
        }

        /// <summary>
        /// Clear the Preview Control
        /// </summary>
        public void ClearView()
        {
            // Passing null empties the preview.
            m_objMailPreviewTabControl.SetObjectToView(null);
        }

        /// <summary>
        /// show the message
        /// </summary>
        /// <param name="p_objItemToView">Item to view</param>
        public void ShowItem(GenericMessageItem p_objItemToView)
        {
            m_objMailPreviewTabControl.SetObjectToView(p_objItemToView);
        }

        #endregion
    }
}
