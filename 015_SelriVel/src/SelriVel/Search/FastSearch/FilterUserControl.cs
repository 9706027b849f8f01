/*
 * Builds a panel of mail search criteria rows and turns them into a QueryBuilderClass query. At
 * construction it loads the indexed field definitions from an XML file into a dictionary keyed by
 * item type. It lists every field in the "Add Criteria" drop-down and shows the first four as
 * rows, taking each shown field off the menu; a row's cross button puts the field back and
 * disposes the row. Each row is a FlowLayoutPanel named after its field, its children are found
 * again by their ControlNames names, and the tag of a PictureBox carries the row's item type.
 * StartQueryBuilding walks the rows in panel order into one shared builder,
 * StratQuerryBuildingForGlobalSearch builds a separate builder from a single search string, and
 * several events let the host react to clicks, key presses, new rows and word checks.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Text;
using System.IO;
using System.Xml;
using System.Windows.Forms;
using System.Resources;

using SysFramework.Tools.SysTableLayout;
using DevComponents.DotNetBar.Controls;
using SysFramework.Tools.SysPanel;
using DevComponents.DotNetBar;
using TORTEZA.MailExaminerCommon;
using PrinoVex.ISearch;
using Logger;

namespace SelriVel.Search.FastSearch
{
    public partial class FilterUserControl : UserControl
    {
        #region CONSTANT & GLOBALS

        private  string     CLASS_NAME                  = "";
        /// <summary>
        /// Order matters: a row's conjunction is sent as its SelectedIndex, so 0 stands for NONE, 1
        /// for OR and 2 for AND, and saved filters map back to a position through IndexOf on this
        /// list.
        /// </summary>
        public static List<string> m_ConjunctionList = new List<string> { "NONE", "OR", "AND" };
        /// <summary>
        /// Upper bound on the rows shown at start-up; AddDefaultFilterControls stops adding once
        /// the panel holds this many rows.
        /// </summary>
        private int         m_intDefaultFilterCount     = 4;
        public  static Size m_defaultSize               = new Size(80, 21);
        private Size        m_ConjunctionBoxSize        = new Size(60, 21);
        /// <summary>
        /// Size of each row's delete button; its width is also added into the row width in
        /// addFilterControlsToPanel.
        /// </summary>
        private Size        m_crossButtonSize           = new Size(21, 21);

        /// <summary>
        /// Names given to a row's child controls. Lookups by ToString() of these values must match
        /// the names set when the row was built; boolean rows are the exception, since their combo
        /// is named "comboBox_" plus the field name.
        /// </summary>
        private enum ControlNames { SearchWord, Conjunction, StartDate, EndDate, CrossBtn, ItemTypeImage }

        private Logger.ExceptionLogger      m_objExceptionLogger        = null;

        /// <summary>
        /// One builder reused by every StartQueryBuilding call, which resets it first; the
        /// constructor also hands it the criteria dictionary.
        /// </summary>
        QueryBuilderClass                   m_objQueryBuilder           = null;
        /// <summary>
        /// Outer key is the item type and inner key the field's Name attribute from the XML; rows,
        /// menus and query building all look fields up here.
        /// </summary>
        Dictionary<MessagingItemType,
            Dictionary<string, FilterCriteria>> m_FilterCriteriaMainDictionary = null;
        
        
        /// <summary>
        /// Shared by all search text boxes; each new box is registered with it for highlight on
        /// focus.
        /// </summary>
        private DevComponents.DotNetBar.Validator.Highlighter m_objhighlighter = new DevComponents.DotNetBar.Validator.Highlighter();
        #endregion
   
        #region StandardMethods
        public FilterUserControl()
        {
            m_objExceptionLogger = null;
            try
            {
                InitializeComponent();
                // Created right after InitializeComponent; every catch in this class writes
                // through this logger.
                m_objExceptionLogger    = Common.CreateLogger.GetInstance();   
                m_objQueryBuilder       = new QueryBuilderClass();
                this.m_FilterCriteriaMainDictionary = new Dictionary<MessagingItemType, Dictionary<string, FilterCriteria>>();

                #region ADD ALLITEM CRITERIA DICTIONARY

                // Only the MAIL item type is loaded, from elements tagged "Index"; if loading
                // fails, the value stored for MAIL is null.
                m_FilterCriteriaMainDictionary.Add(MessagingItemType.MAIL,
                                   CreateFilterCriteriaDictionary("Index", MessagingItemType.MAIL));
                #endregion

                // The menu must be filled before the default rows are added, because adding a row
                // removes its field from this menu by key.
                AddAllMenuItemInToolStrip();
                AddDefaultFilterControls(m_FilterCriteriaMainDictionary);
                // The builder gets a reference to this same dictionary instance, not a copy.
                m_objQueryBuilder.m_FilterCriteriaMainDictionary = m_FilterCriteriaMainDictionary;
                SetResorcesToControl();

               
            }
            catch (Exception e)
            {
                // Any step that throws skips the steps after it; the error is logged and the
                // control keeps whatever was built so far.
                m_objExceptionLogger.LogError(CLASS_NAME, "FilterUserControl", e.Message + e.StackTrace);
            }

          

           
        }

        /// <summary>
        /// Raised by addFilterControlsToPanel with each new row's child controls, after the row is
        /// on the panel, so a host can wire its own handlers.
        /// </summary>
        public event RegisterControlEvents OnRegisterControlEvents;

        /// <summary>
        /// Reads XML\IndexAttribute.xml, passes it through FileProtection.DecryptXMLFile, loads the
        /// returned text as an XmlDocument, and maps every element named p_TagName to a
        /// FilterCriteria keyed by its Name attribute. It returns null if the file is missing, the
        /// tag is absent or an exception escapes, since the outer catch only logs. It also returns
        /// null, with no error, when the text or the tag name is empty.
        /// </summary>
        private Dictionary<string, FilterCriteria> CreateFilterCriteriaDictionary(string p_TagName, MessagingItemType p_ItemType)
        {
            string METHOD_NAME = "CreateFilterCriteriaDictionary";
           
            Dictionary<string, FilterCriteria> l_objFilterCriteriaDictionary = null;
            
            XmlDocument l_XmlDocument = null;
            XmlNodeList l_XmlNodeList = null;
            FileProtection l_objFileProtection = null;
            string l_strXmlData = null;
            string l_strPath = null;
            try
            {
                // The path is fixed relative to Application.StartupPath, so the file has to sit in
                // an XML folder beside the executable.
                l_strPath = System.Windows.Forms.Application.StartupPath + @"\XML\IndexAttribute.xml";
                // A missing file is reported by throwing into the outer catch, so the method logs
                // and returns null.
                if (File.Exists(l_strPath) == false)
                {
                    throw new Exception("Indexing fields xml file could not be found at locaiton '" + l_strPath + "'");
                }

                l_objFileProtection = new FileProtection();
                l_strXmlData = l_objFileProtection.DecryptXMLFile(l_strPath);

                if (!string.IsNullOrEmpty(l_strXmlData) && !string.IsNullOrEmpty(p_TagName))
                {
                    l_XmlDocument = new XmlDocument();
                    // LoadXml throws on malformed text, which the outer catch turns into a null
                    // result.
                    l_XmlDocument.LoadXml(l_strXmlData);
                    l_XmlNodeList = l_XmlDocument.GetElementsByTagName(p_TagName);
                    // A file without any element of the requested tag is also logged and gives
                    // null.
                    if (l_XmlNodeList == null || l_XmlNodeList.Count == 0)
                    {
                        throw new Exception("Unable to find tag '" + p_TagName + "' in xml file.");
                    }

                    // Created only after the tag is found, so a failure before this point always
                    // yields null rather than an empty dictionary.
                    l_objFilterCriteriaDictionary = new Dictionary<string, FilterCriteria>();
                  
                    foreach (XmlNode l_objXmlNode in l_XmlNodeList)
                    {
                        FilterCriteria objFilterCriteria = null;
                        // Each element has its own try, so one bad element is logged and skipped
                        // without losing the rest.
                        try
                        {

                            // An element lacking any of the Name, Display_name or Type attributes
                            // is skipped without logging.
                            if (l_objXmlNode != null && l_objXmlNode.Attributes["Name"] != null && l_objXmlNode.Attributes["Name"].Value != null &&
                                l_objXmlNode.Attributes["Display_name"] != null && l_objXmlNode.Attributes["Display_name"].Value != null &&
                                l_objXmlNode.Attributes["Type"] != null && l_objXmlNode.Attributes["Type"].Value != null)
                            {
                                objFilterCriteria = new FilterCriteria();

                                objFilterCriteria.Name = l_objXmlNode.Attributes["Name"].Value;
                                objFilterCriteria.Display_name = l_objXmlNode.Attributes["Display_name"].Value;
                                objFilterCriteria.FieldType = l_objXmlNode.Attributes["Type"].Value;
                                // New criteria start flagged as not in the tool strip, even though
                                // AddAllMenuItemInToolStrip then builds a menu item for every one
                                // of them.
                                objFilterCriteria.isAddedInToolStrip = false;
                                objFilterCriteria.ItemType = p_ItemType;

                                // On a duplicate Name the first element wins and later ones are
                                // dropped.
                                if (!l_objFilterCriteriaDictionary.ContainsKey(objFilterCriteria.Name))
                                {
                                    l_objFilterCriteriaDictionary.Add(objFilterCriteria.Name, objFilterCriteria);
                                }
                            }
                        }
                        catch (Exception ex)
                        {
                            m_objExceptionLogger.LogError(CLASS_NAME, METHOD_NAME, ex.Message + ex.StackTrace);
                        }
                        finally
                        {
                            objFilterCriteria = null;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                m_objExceptionLogger.LogError(CLASS_NAME, METHOD_NAME, ex.Message + ex.StackTrace);
            }
            finally
            {
                l_XmlDocument = null;
                l_XmlNodeList = null;
                l_objFileProtection = null;
                l_strXmlData = null;
                l_strPath = null;
            }
            return l_objFilterCriteriaDictionary;
        }

        private void SetResorcesToControl()
        {
            try
            { 

            }
            catch (Exception)
            { 

            }
        }
        #endregion

        /// <summary>
        /// Resets every row's inputs without removing any rows. Date rows get a start one calendar
        /// month before today at midnight and an end of the current time, boolean rows their first
        /// item, and text rows an empty box. Every conjunction goes back to index 0, NONE.
        /// </summary>
        internal void ClearFlowLayoutPanelFilters()
        {
            try
            {
                foreach (Control objCurrentControl in PnlDynamicControlFlowLayout.Controls)
                {
                    // Rows default to MAIL unless their item-type PictureBox says otherwise; its
                    // tag holds the MessagingItemType set in addFilterCriteriaImage.
                    MessagingItemType l_objItemType = MessagingItemType.MAIL;
                    // Per-row try, so a row whose controls don't match its kind is logged and the
                    // remaining rows are still reset.
                    try
                    {
                        if (objCurrentControl.Controls.ContainsKey(ControlNames.ItemTypeImage.ToString()))
                        {
                            l_objItemType = (MessagingItemType)objCurrentControl.Controls[ControlNames.ItemTypeImage.ToString()].Tag;
                        }

                        // The query builder decides a row's kind from the row name and item type;
                        // the same test picks the branch here and in StartQueryBuilding.
                        if (m_objQueryBuilder.isDateFilter(objCurrentControl.Name, l_objItemType))
                        {
                            if (objCurrentControl.Controls.ContainsKey(ControlNames.StartDate.ToString()))
                            {
                                ((DateTimePicker)objCurrentControl.Controls[ControlNames.StartDate.ToString()]).Value = DateTime.Today.AddMonths(-1);
                            }

                            if (objCurrentControl.Controls.ContainsKey(ControlNames.EndDate.ToString()))
                            {
                                ((DateTimePicker)objCurrentControl.Controls[ControlNames.EndDate.ToString()]).Value = DateTime.Now;
                            }
                        }
                        else if (m_objQueryBuilder.isBooleanFilter(objCurrentControl.Name, l_objItemType))
                        {
                            objCurrentControl.Controls["comboBox_" + objCurrentControl.Name].Text = ((ComboBox)objCurrentControl.Controls["comboBox_" + objCurrentControl.Name]).Items[0].ToString();
                            ((ComboBox)objCurrentControl.Controls["comboBox_" + objCurrentControl.Name]).SelectedIndex = 0;
                            ((ComboBox)objCurrentControl.Controls[ControlNames.Conjunction.ToString()]).SelectedIndex = 0;
                        }
                        else
                        {
                            // Text rows are found by the SearchWord name; a row without that
                            // control keeps its text.
                            if (objCurrentControl.Controls.ContainsKey(ControlNames.SearchWord.ToString()))
                            {
                                objCurrentControl.Controls[ControlNames.SearchWord.ToString()].Text = string.Empty;
                            }
                        }
                        ((ComboBox)objCurrentControl.Controls[ControlNames.Conjunction.ToString()]).SelectedIndex = 0;
                    }
                    catch (Exception e)
                    {
                        m_objExceptionLogger.LogError(CLASS_NAME, "ClearFlowLayoutPanelFilters", e.Message + e.StackTrace);
                    }
                }
            }
            catch (Exception e)
            {
                m_objExceptionLogger.LogError(CLASS_NAME, "ClearFlowLayoutPanelFilters", e.Message + e.StackTrace);
            }
        }

        /// <summary>
        /// Signature matching StartQueryBuilding, used to run it on the UI thread.
        /// </summary>
        private delegate QueryBuilderClass delegate_GetFiltersFromUI();

        private delegate void NoParamDelegate();

        /// <summary>
        /// Rebuilds the shared m_objQueryBuilder from the rows, in panel order, and returns it.
        /// Dates go in as "g" strings, conjunctions as the text of the SelectedIndex ("0" NONE, "1"
        /// OR, "2" AND), and boolean rows as the value from GetBooleanString. Text rows go in only
        /// when the trimmed word is non-empty and not rejected by IsInValidStringEvent.
        /// </summary>
        internal QueryBuilderClass StartQueryBuilding()
        {
            string DEFAULT_START_TIME   = "12:00:00 AM";
            string DEFAULT_END_TIME     = "11:59:59 PM";


            try
            {
                bool l_isDateTimePickerPresent = false;
                // From a worker thread the call runs on the UI thread, and its result is returned.
                if (this.sysBaseTblLaoutPnl.InvokeRequired)
                {
                    return (QueryBuilderClass)this.Invoke(new delegate_GetFiltersFromUI(StartQueryBuilding));
                }

                // Reset first so filters from the previous call don't carry over into this query.
                m_objQueryBuilder.Reset();
                try
                {
                    l_isDateTimePickerPresent = false;

                    foreach (Control objCurrentControl in PnlDynamicControlFlowLayout.Controls)
                    {
                        // A row that throws is logged and left out of the query; the other rows
                        // still go in.
                        try
                        {
                            l_isDateTimePickerPresent = false;
                            // Same item-type lookup as in ClearFlowLayoutPanelFilters.
                            MessagingItemType l_objItemType = MessagingItemType.MAIL;
                            if (objCurrentControl.Controls.ContainsKey(ControlNames.ItemTypeImage.ToString()))
                            {
                                l_objItemType = (MessagingItemType)objCurrentControl.Controls[ControlNames.ItemTypeImage.ToString()].Tag;
                            }

                            if (m_objQueryBuilder.isDateFilter(objCurrentControl.Name, l_objItemType))
                            {
                                string l_strStartDate = null;
                                string l_strEndDate = null;
                                string l_strConjValue = null;
                                // Both pickers are always created for date rows, so both strings
                                // are normally set; a row without a picker passes null for that
                                // end.
                                if (objCurrentControl.Controls.ContainsKey(ControlNames.StartDate.ToString()))
                                {
                                    l_isDateTimePickerPresent = true;
                                    DateTime objDateTimeFrom = ((DateTimePicker)objCurrentControl.Controls[ControlNames.StartDate.ToString()]).Value;
                                    // The "g" pattern is the current culture's short date plus
                                    // short time, so seconds are not carried into the query.
                                    l_strStartDate = objDateTimeFrom.ToString("g");
                                }

                                if (objCurrentControl.Controls.ContainsKey(ControlNames.EndDate.ToString()))
                                {
                                    l_isDateTimePickerPresent = true;
                                    DateTime objDateTimeTo = ((DateTimePicker)objCurrentControl.Controls[ControlNames.EndDate.ToString()]).Value;
                                    l_strEndDate = objDateTimeTo.ToString("g");
                                }

                                if (objCurrentControl.Controls.ContainsKey(ControlNames.Conjunction.ToString()))
                                {
                                    // If reading the index throws, the row falls back to "0", the
                                    // NONE position.
                                    try
                                    {
                                        l_strConjValue = Convert.ToString(((ComboBox)objCurrentControl.Controls[ControlNames.Conjunction.ToString()]).SelectedIndex);
                                    }
                                    catch (Exception ex)
                                    {
                                        l_strConjValue = "0";
                                    }
                                }
                                // Date rows are always added, with no check for empty values;
                                // their conjunction combo was set to AND and disabled when the row
                                // was built.
                                m_objQueryBuilder.AddDateFilterToFiltersList(objCurrentControl.Name, l_strStartDate, l_strEndDate, l_strConjValue, l_objItemType);
                            }
                            else if (m_objQueryBuilder.isBooleanFilter(objCurrentControl.Name, l_objItemType))
                            {
                                string l_strBooleanValue = null;
                                string l_strConjValue = null;
                                // Boolean rows have no SearchWord control (their combo is named
                                // "comboBox_" plus the field), so this normally leaves l_strBooleanValue null
                                // and the value comes from GetBooleanString below.
                                if (objCurrentControl.Controls.ContainsKey(ControlNames.SearchWord.ToString()))
                                {
                                    l_strBooleanValue = ((ComboBox)objCurrentControl.Controls[ControlNames.SearchWord.ToString()]).Text;
                                    l_strBooleanValue = Convert.ToString(l_strBooleanValue.Equals(bool.TrueString) ? "true" : "false");
                                }

                                if (objCurrentControl.Controls.ContainsKey(ControlNames.Conjunction.ToString()))
                                {
                                    l_strConjValue = Convert.ToString(((ComboBox)objCurrentControl.Controls[ControlNames.Conjunction.ToString()]).SelectedIndex);
                                }

                                if (!string.IsNullOrEmpty(objCurrentControl.Name))
                                {
                                    if (objCurrentControl.Name.ToLower() != ControlNames.Conjunction.ToString().ToLower())
                                    {
                                        // The combo is found by the same "comboBox_" prefix that
                                        // addComboBoxFilterForField gave it; its selected item is
                                        // a ComboBoxItem.
                                        ComboBox objField = (ComboBox)objCurrentControl.Controls["comboBox_" + objCurrentControl.Name];
                                        ComboBoxItem objItemField = (ComboBoxItem)objField.SelectedItem;

                                        l_strBooleanValue = GetBooleanString(objItemField, objField.Name);
                                    }
                                }
                                // An empty result means no filter is added for this row.
                                if(!string.IsNullOrEmpty(l_strBooleanValue))
                                m_objQueryBuilder.AddTextFilterToFiltersList(objCurrentControl.Name, l_strBooleanValue, null, l_strConjValue, l_objItemType, FilterType.None);
                            }
                            else
                            {
                                #region BUILD STRING FILTER

                                string strSearchWord = null;
                                string l_strConjValue = null;
                                if (objCurrentControl.Controls.ContainsKey(ControlNames.SearchWord.ToString()))
                                {
                                    // A text row's SearchWord control is a TextBoxX, which derives
                                    // from TextBox, so this cast holds for rows built by
                                    // addStringFilterControls.
                                    strSearchWord = ((TextBox)objCurrentControl.Controls[ControlNames.SearchWord.ToString()]).Text;
                                    strSearchWord = strSearchWord.Trim(); // WE CAN NOT REMOVE MIDDLE SPACE.
                                }

                                if (objCurrentControl.Controls.ContainsKey(ControlNames.Conjunction.ToString()))
                                {
                                    l_strConjValue = Convert.ToString(((ComboBox)objCurrentControl.Controls[ControlNames.Conjunction.ToString()]).SelectedIndex);
                                }

                                // Every text row is checked through this event. If no handler is
                                // attached, the call throws and the per-row catch leaves the row
                                // out.
                                bool l_IsInValidString = IsInValidStringEvent(strSearchWord);
                                if (l_IsInValidString)
                                {
                                    strSearchWord = null;
                                }

                                // Words that are empty after trimming, or that the handler
                                // rejected, add nothing.
                                if (!string.IsNullOrEmpty(strSearchWord))
                                    m_objQueryBuilder.AddTextFilterToFiltersList(objCurrentControl.Name, strSearchWord, null, l_strConjValue, l_objItemType, FilterType.None);

                                #endregion
                            }

                        }
                        catch (Exception e)
                        {
                            m_objExceptionLogger.LogError(CLASS_NAME, "StartQueryBuilding", e.Message + e.StackTrace);
                        }
                    }
                }
                catch (Exception e)
                {
                    m_objExceptionLogger.LogError(CLASS_NAME, "StartQueryBuilding", e.Message + e.StackTrace);
                }
            }
            catch (Exception e)
            {
                m_objExceptionLogger.LogError(CLASS_NAME, "StartQueryBuilding", e.Message + e.StackTrace);
            }
            finally
            {

            }

            // The same instance is returned on every call, so a caller holding an earlier result
            // sees it change when this runs again.
            return m_objQueryBuilder;
        }

        /// <summary>
        /// Callback for checking a trimmed search word; returning true keeps the word out of the
        /// query.
        /// </summary>
        internal delegate bool IsInValidStringDelegate(string SearchString);
      
        /// <summary>
        /// Raised once for each text row in StartQueryBuilding.
        /// </summary>
        internal event IsInValidStringDelegate IsInValidStringEvent;


        /// <summary>
        /// Maps a boolean row's selected ItemName to the value the query uses. For the
        /// HasAttachment combo, "true" becomes "Yes" and "false" or "no" becomes "NoAttachment";
        /// for Importance, low, normal and high become "0", "1" and "2". Case is ignored on both
        /// the item name and the combo name, and anything unmatched, "yes" included, is returned as
        /// it is. Example: an Importance item named "High" gives "2".
        /// </summary>
        private string GetBooleanString(ComboBoxItem comboBoxItem, string ComboBoxName)
        {
            string METHOD_NAME = "GetBooleanString";
            string l_strValue = comboBoxItem.ItemName;
            try
            {
                // The test is on the combo's Name, so it depends on the "comboBox_" naming used in
                // addComboBoxFilterForField.
                if (ComboBoxName.ToLower() == "comboBox_HasAttachment".ToLower())
                {
                    if (comboBoxItem.ItemName.ToLower() == "true")
                    {
                        l_strValue = "Yes";
                    }
                    else if (comboBoxItem.ItemName.ToLower() == "false")
                    {
                        l_strValue = "NoAttachment";
                    }
                    else if (comboBoxItem.ItemName.ToLower() == "no")
                    {
                        l_strValue = "NoAttachment";
                    }
                }
                else if (ComboBoxName.ToLower() == "comboBox_Importance".ToLower())
                {
                    if (comboBoxItem.ItemName.ToLower() == "normal")
                    {
                        l_strValue = "1";
                    }
                    else if (comboBoxItem.ItemName.ToLower() == "high")
                    {
                        l_strValue = "2";
                    }
                    else if (comboBoxItem.ItemName.ToLower() == "low")
                    {
                        l_strValue = "0";
                    }
                }
            }
            catch (Exception e)
            {
                m_objExceptionLogger.LogError(CLASS_NAME, METHOD_NAME, e.Message + e.StackTrace);
            }
            return l_strValue;
        }

        #region FilterCriteria SubMenu Items Methods

        /// <summary>
        /// Fills the "Add Criteria" drop-down: it empties each submenu under BtnAddCriteria, then
        /// adds one item per loaded field to the submenu for that field's item type. Items use the
        /// field's Name as both key and text, not Display_name, which RemoveCriteriaFromToolStrip
        /// relies on when it removes by key.
        /// </summary>
        private void AddAllMenuItemInToolStrip()
        {
            try
            {
                this.toolStripCriteria.BackColor = Color.FromArgb(228, 237, 254);

                // Clearing first keeps a repeated call from listing a field twice.
                foreach (ToolStripItem objItem in BtnAddCriteria.DropDownItems)
                {
                    if (objItem is ToolStripMenuItem)
                        (objItem as ToolStripMenuItem).DropDownItems.Clear();
                }

                 //Get All Criterias (Messaging, Contact...)
                foreach (Dictionary<string, FilterCriteria> Value in m_FilterCriteriaMainDictionary.Values)
                {
                    foreach (FilterCriteria criteria in Value.Values)
                    {
                        ToolStripMenuItem objtsitem = null;
                        // Per-criterion try, so a field whose submenu can't be found is logged and
                        // the other fields are still listed.
                        try
                        {
                            objtsitem = Get_SubCriteriaToolStripBtn(criteria);
                            
                            AddMenuItemInToolStrip(objtsitem, criteria.Name, criteria.Display_name);
                        }
                        catch (Exception e)
                        {
                            m_objExceptionLogger.LogError(CLASS_NAME, "AddAllMenuItemInToolStrip", e.Message + e.StackTrace);
                        }
                        finally
                        {
                            objtsitem = null;
                        }
                    }
                }
            }
            catch (Exception e)
            {
                m_objExceptionLogger.LogError(CLASS_NAME, "AddAllMenuItemInToolStrip", e.Message + e.StackTrace);
            }
        }


        /// <summary>
        /// Adds default rows for each item type in turn. Each inner call counts from the rows
        /// already on the panel, so the four-row limit spans all item types together.
        /// </summary>
        private void AddDefaultFilterControls(Dictionary<MessagingItemType, Dictionary<string, FilterCriteria>> p_objFilterCriteriaMainDictionary)
        {
            foreach (Dictionary<string, FilterCriteria> Value in p_objFilterCriteriaMainDictionary.Values)
            {
                try
                {
                    AddDefaultFilterControls(Value);
                }
                catch (Exception e)
                {
                    m_objExceptionLogger.LogError(CLASS_NAME, "AddDefaultFilterControls", e.Message + e.StackTrace);
                }
            }
        }

        /// <summary>
        /// Adds rows for fields in the dictionary's enumeration order until the panel holds
        /// m_intDefaultFilterCount rows. Example: with an empty panel and six fields, the counter
        /// runs from 0 to 5 and only the first four fields get rows; if three rows already exist,
        /// only one more is added.
        /// </summary>
        private void AddDefaultFilterControls(Dictionary<string, FilterCriteria> p_unSelectedFilterDictionary)
        {
            // Loops over a copy, so the caller's dictionary is not the one being enumerated.
            Dictionary<string, FilterCriteria> l_objCopySelectedFilterDictionary = new Dictionary<string, FilterCriteria>(p_unSelectedFilterDictionary);

            int IndexLocationToAdd = PnlDynamicControlFlowLayout.Controls.Count;
            foreach (FilterCriteria objFilterCriteria in l_objCopySelectedFilterDictionary.Values)
            {
                try
                {
                    if (IndexLocationToAdd < m_intDefaultFilterCount)
                    {
                        addFilterControlsToPanel(objFilterCriteria, null);
                    }
                    // The counter advances for each field, so a row that fails inside
                    // addFilterControlsToPanel still uses up a slot.
                    IndexLocationToAdd++;
                }
                catch (Exception e)
                {
                    m_objExceptionLogger.LogError(CLASS_NAME, "AddDefaultFilterControls", e.Message + e.StackTrace);
                }
            }
        }
        
        /// <summary>
        /// Adds a fixed 60 by 21 label whose text and tooltip come from the resource keys "LBL_"
        /// and "TOOL_TIP_" plus the upper-cased field name, in the selected resource language. Text
        /// longer than the label can hold is cut and ends in an ellipsis.
        /// </summary>
        private void addFilterNameLable(string p_name, ref FlowLayoutPanel p_dynamicPanel)
        {
            string i_strFilterName = "";
            Label objLbl = null;
            try
            {
                objLbl = new Label();
                objLbl.Name = p_name;
                objLbl.TextAlign = ContentAlignment.MiddleLeft;
                objLbl.AutoSize = false;
                objLbl.AutoEllipsis = true;
                objLbl.Font = new Font("Tahoma", 8.25F);
                i_strFilterName = Common.m_objResorceReader.GetString("LBL_" + p_name.ToUpper(), Common.m_objFastSearchInputParams.m_strSelectedResourceLang);

                m_objToolTip.SetToolTip(objLbl, Common.m_objResorceReader.GetString("TOOL_TIP_" + p_name.ToUpper(), Common.m_objFastSearchInputParams.m_strSelectedResourceLang));
                objLbl.Width = 60;
                objLbl.Height = 21;
                objLbl.Size = new Size(objLbl.Width, objLbl.Height);
                // Rough character capacity: client width divided by the font size in points,
                // rounded up. Example: 60 / 8.25 = 7.27, giving 8, so a 10-character name shows as
                // its first 5 characters followed by "...".
                int charCount = (int)Math.Ceiling((objLbl.ClientRectangle.Width / objLbl.Font.Size));

                if (i_strFilterName.Length > charCount)
                    objLbl.Text = i_strFilterName.Substring(0, charCount - 3) + "...";
                else
                    objLbl.Text = i_strFilterName;
                

                objLbl.ForeColor = Common.m_FilterLabelColor;
                // The label is added only after its text is set, so a failure above leaves the row
                // without a label.
                p_dynamicPanel.Controls.Add(objLbl);

            }
            catch (Exception e)
            {
                m_objExceptionLogger.LogError(CLASS_NAME, "addFilterNameLable", e.Message + e.StackTrace);
            }
            finally
            {
                i_strFilterName = ""; 
            }
        }

        /// <summary>
        /// Builds one criteria row as a FlowLayoutPanel named after the field: type icon, name
        /// label, the editor for the field's kind, a conjunction combo and a delete button, in that
        /// order. A non-null p_iSearchFilter pre-fills the editor from Operand2 and Operand3 and
        /// selects its conjunction. After the row is added, the host is told through
        /// OnRegisterControlEvents and the field is taken off the menu, so the same field can't be
        /// added twice.
        /// </summary>
        private void addFilterControlsToPanel(FilterCriteria p_criteria, ISearch.Filter p_iSearchFilter)
        {
            int l_intStartDateWidth = 0;
            int l_intComboBoxFilterWidth = 0;
            int l_intTextBoxFilterWidth = 0;
            int l_intConjunctionBoxWidth = 0;


            try
            {
                bool l_bConjunctionEnabled = false;
                FlowLayoutPanel l_dynamicPanel = new FlowLayoutPanel();
                l_dynamicPanel.Dock = DockStyle.Fill;

                // The row's Name is the field's Name; StartQueryBuilding,
                // ClearFlowLayoutPanelFilters and crossBtn_Click all key on it.
                l_dynamicPanel.Name = p_criteria.Name;
                l_dynamicPanel.AutoSize = false;
                l_dynamicPanel.AutoScroll = false;
                // Rows never wrap, so the width set below has to cover every child.
                l_dynamicPanel.WrapContents = false;
                l_dynamicPanel.Anchor = AnchorStyles.Left;

                // Subscribed before any child is added, so every child gets its click, key and
                // text handlers.
                l_dynamicPanel.ControlAdded += new ControlEventHandler(f_dynamicPanel_ControlAdded);
                addFilterCriteriaImage(p_criteria.Name, p_criteria.ItemType, ref l_dynamicPanel);
                addFilterNameLable(p_criteria.Name,  ref l_dynamicPanel);

                // Date fields get a start picker and an end picker, 97 pixels each.
                if (m_objQueryBuilder.isDateFilter(p_criteria))
                {
                    l_intStartDateWidth = 97;
                    if (p_iSearchFilter != null)
                        addDateFilterControls(ref l_dynamicPanel, p_iSearchFilter.Operand2, p_iSearchFilter.Operand3);
                    else
                        addDateFilterControls(ref l_dynamicPanel, string.Empty, string.Empty);

                    l_bConjunctionEnabled = false;
                }

                else if (m_objQueryBuilder.isBooleanFilter(p_criteria))
                {
                    // Boolean fields get a 200-pixel combo; only Importance and HasAttachment get
                    // one with items.
                    l_intComboBoxFilterWidth = 200;
                    if (!string.IsNullOrEmpty(p_criteria.Name))
                    {
                        addComboBoxFilterForField(p_criteria, new Size(l_intComboBoxFilterWidth, 21), ref l_dynamicPanel);
                    }
                    l_bConjunctionEnabled = true;
                }
                else
                {
                    l_intTextBoxFilterWidth = 200;
                    if (p_iSearchFilter != null)
                        addStringFilterControls(ref l_dynamicPanel, p_iSearchFilter.Operand2);
                    else
                        addStringFilterControls(ref l_dynamicPanel, string.Empty);

                    l_bConjunctionEnabled = false;
                }

                // Same three entries, in the same order, as m_ConjunctionList, so SelectedIndex
                // lines up with the numeric codes used in StartQueryBuilding.
                List<string> l_ConjunctionList = GetConjunctionList();

                ComboBox objConjunctionCombo = CreateComboBox(ControlNames.Conjunction.ToString(), l_ConjunctionList, m_ConjunctionBoxSize);
                if (objConjunctionCombo != null)
                {
                    l_intConjunctionBoxWidth = m_ConjunctionBoxSize.Width;
                }
                // Added before the delete button, so the button stays last in the row.
                l_dynamicPanel.Controls.Add(objConjunctionCombo);
                // Only boolean rows start with the conjunction enabled; text rows enable it later
                // through txtSearchString_TextChanged once they hold text, and date rows keep it
                // disabled.
                objConjunctionCombo.Enabled = l_bConjunctionEnabled;

                if (p_iSearchFilter != null)
                    objConjunctionCombo.SelectedIndex = m_ConjunctionList.IndexOf(p_iSearchFilter.Conjuntion.ToString().ToUpper());

                if (m_objQueryBuilder.isDateFilter(p_criteria))
                {
                    // Date rows always end on the last entry, AND, overriding any saved
                    // conjunction, and the combo stays disabled so the user can't change it.
                    objConjunctionCombo.SelectedIndex = objConjunctionCombo.Items.Count - 1;
                }


                addCrossButton(p_criteria.Name, ref l_dynamicPanel);
                int intFilterNameWidth = 60;
                int intCrossButtonWidth = m_crossButtonSize.Width;

                // Fixed widths are summed with 30 pixels of slack. Example: a text row is 60 + 21
                // + 200 + 60 + 21 + 30 = 392 pixels, and a date row is 60 + 21 + 97 + 97 + 60 + 21
                // + 30 = 386.
                l_dynamicPanel.Width = intFilterNameWidth + 21 // Icon
                    + l_intStartDateWidth + l_intStartDateWidth // Start and end date
                    + l_intComboBoxFilterWidth + l_intTextBoxFilterWidth + l_intConjunctionBoxWidth + intCrossButtonWidth + 30;




                l_dynamicPanel.Height = 25;

                PnlDynamicControlFlowLayout.Controls.Add(l_dynamicPanel);
                PnlDynamicControlFlowLayout.Refresh();

                // Scrolling is turned on once rows exist, so rows past the visible height can
                // still be reached.
                PnlDynamicControlFlowLayout.AutoScroll = true;
                // Raised only when a subscriber exists.
                if (OnRegisterControlEvents != null) OnRegisterControlEvents(l_dynamicPanel.Controls);
                // Runs last, once the row is on the panel; crossBtn_Click puts the field back on
                // the menu when the row is deleted.
                RemoveCriteriaFromToolStrip(p_criteria);

            }
            catch (Exception e)
            {
                m_objExceptionLogger.LogError(CLASS_NAME, "addFilterControlsToPanel", e.Message + e.StackTrace);
            }
            
        }

        #region CONTROL EVENTS

        /// <summary>
        /// Wires each child as it is added to a row. Text boxes forward key presses and control
        /// their row's conjunction on text change; text boxes and combos raise OnSearchPanel_Select
        /// on click, and date pickers raise it on focus. Labels, icons and buttons get no handlers
        /// here.
        /// </summary>
        private void f_dynamicPanel_ControlAdded(object sender, ControlEventArgs e)
        {
            try
            {
                Control newControl = e.Control;

                if (newControl is TextBox  || newControl is ComboBox)
                {
                    if (newControl is TextBox)
                    {
                        // Removing first does nothing if the handler isn't attached, and keeps a
                        // control that is added again from being wired twice.
                        newControl.KeyPress -= new KeyPressEventHandler(txtSearchString_KeyPress);
                        newControl.KeyPress += new KeyPressEventHandler(txtSearchString_KeyPress);

                        newControl.TextChanged -= new EventHandler(txtSearchString_TextChanged);
                        newControl.TextChanged += new EventHandler(txtSearchString_TextChanged);

                    }
                   

                    newControl.Click -= new EventHandler(ControlClicked);
                    newControl.Click += new EventHandler(ControlClicked);
                }

                if (newControl is DateTimePicker)
                {
                    ((DateTimePicker)newControl).Enter -= new EventHandler(ControlClicked);
                    ((DateTimePicker)newControl).Enter += new EventHandler(ControlClicked);
                }

            }
            catch (Exception ex)
            {
                m_objExceptionLogger.LogError(CLASS_NAME, "flowLayoutPanel_ControlAdded", ex.Message + ex.StackTrace);
            }
        }

        /// <summary>
        /// Callback type for OnSearchPanel_Select.
        /// </summary>
        public delegate void PanelSelected(object sender, EventArgs e);
        /// <summary>
        /// Raised when a row's input is clicked or focused and when the Add Criteria button is
        /// clicked; the sender is that control.
        /// </summary>
        public event PanelSelected OnSearchPanel_Select;

        private void ControlClicked(object sender, EventArgs e)
        {
            try
            {
                if (OnSearchPanel_Select != null) OnSearchPanel_Select(sender, e);
            }
            catch (Exception ex)
            {
                m_objExceptionLogger.LogError(CLASS_NAME, "SearchPanel_Select", ex.Message + ex.StackTrace);
            }
        }

        /// <summary>
        /// Callback type for OnEnterKeyPressed.
        /// </summary>
        public delegate void EnterKeyPressed(object sender, KeyPressEventArgs e);
        /// <summary>
        /// Receives every key press from the search text boxes, not only Enter; the subscriber
        /// decides which keys to act on.
        /// </summary>
        public event EnterKeyPressed OnEnterKeyPressed;

        private void txtSearchString_KeyPress(object sender, KeyPressEventArgs e)
        {

            try
            {
                if (OnEnterKeyPressed != null) OnEnterKeyPressed(sender, e);

            }
            catch (Exception ex)
            {
                m_objExceptionLogger.LogError(CLASS_NAME, "txtSearchString_KeyPress", ex.Message + ex.StackTrace);
            }
        }

        /// <summary>
        /// Keeps a text row's conjunction in step with its text: non-blank text enables it, while
        /// blank or whitespace-only text disables it and sets it back to NONE, so an empty row
        /// never carries a join. Example: typing two spaces leaves the combo disabled on NONE.
        /// </summary>
        private void txtSearchString_TextChanged(object sender, EventArgs e)
        {
            try
            {
                TextBox l_objTextBox = sender as TextBox;
                try
                {
                   // The conjunction combo is a sibling in the same row, found by its ControlNames
                   // name.
                   Control l_objConjunction= l_objTextBox.Parent.Controls[ControlNames.Conjunction.ToString()];
                    if (l_objConjunction != null )
                    {
                        if (!string.IsNullOrEmpty(l_objTextBox.Text.Trim()))
                            l_objConjunction.Enabled = true;
                        else
                        {
                            l_objConjunction.Enabled = false;
                            if (l_objConjunction is ComboBox)
                                (l_objConjunction as ComboBox).SelectedIndex = 0;
                        }
                    }

                    l_objConjunction = null;
                }
                catch
                { }
                l_objTextBox = null;
            }
            catch (Exception ex)
            {
                m_objExceptionLogger.LogError(CLASS_NAME, "txtSearchString_TextChanged", ex.Message + ex.StackTrace);
            }
        }

        #endregion
        
        /// <summary>
        /// Removes the field's item from its submenu by key, which works because menu items are
        /// named after the field's Name.
        /// </summary>
        private void RemoveCriteriaFromToolStrip(FilterCriteria p_criteria)
        {
            try
            {
                // A null submenu makes this call throw; the catch logs it.
                Get_SubCriteriaToolStripBtn(p_criteria).DropDownItems.RemoveByKey(p_criteria.Name);
                p_criteria.isAddedInToolStrip = false;
            }
            catch (Exception e)
            {
                m_objExceptionLogger.LogError(CLASS_NAME, "RemoveCriteriaFromToolStrip", e.Message + e.StackTrace);
            }
            finally
            {
                p_criteria = null;
            }
        }

        /// <summary>
        /// Adds the 21 by 21 delete button to the row, with its click wired to crossBtn_Click.
        /// </summary>
        private void addCrossButton(string p_name, ref FlowLayoutPanel p_dynamicPanel)
        {
            Width = 0;
            try
            {
                ButtonX l_objCrossButton = new ButtonX();                
                l_objCrossButton.Image = SelriVel.Search.FastSearch.Properties.Resources.DELETE;
                l_objCrossButton.ColorTable = eButtonColor.BlueWithBackground;


                l_objCrossButton.Anchor = AnchorStyles.Right;
                l_objCrossButton.Size = m_crossButtonSize;
                l_objCrossButton.Width= m_crossButtonSize.Width;
                l_objCrossButton.Height= m_crossButtonSize.Height;
                
                // The field-name suffix gives each row's button a distinct name.
                l_objCrossButton.Name = ControlNames.CrossBtn.ToString() + p_name;
                m_objToolTip.SetToolTip(l_objCrossButton, Common.m_objResorceReader.GetString("TOOL_TIP_DELETEFILTER", Common.m_objFastSearchInputParams.m_strSelectedResourceLang));

                l_objCrossButton.Click += new EventHandler(crossBtn_Click);

                Width = m_crossButtonSize.Width;

                p_dynamicPanel.Controls.Add(l_objCrossButton);
            }
            catch (Exception e)
            {
                m_objExceptionLogger.LogError(CLASS_NAME, "addCrossButton", e.Message + e.StackTrace);
            }
        }

        /// <summary>
        /// Deletes the row that owns the clicked button. It reads the row's item type from its icon
        /// tag, looks up the field by the row's name, puts that field back on its submenu, and then
        /// disposes the row.
        /// </summary>
        private void crossBtn_Click(object sender, EventArgs e)
        {
            FilterCriteria l_objFilterCriteria = null;
            try
            {
                Control btnSender = sender as Control;
                MessagingItemType l_objItemType = MessagingItemType.MAIL;
               
                
                if (btnSender.Parent.Controls.ContainsKey( ControlNames.ItemTypeImage.ToString()))
                {
                    l_objItemType = (MessagingItemType)btnSender.Parent.Controls[ControlNames.ItemTypeImage.ToString()].Tag;
                }

                // A row whose name isn't in the dictionary is still removed, but nothing is added
                // back to the menu.
                if (m_FilterCriteriaMainDictionary[l_objItemType].TryGetValue(btnSender.Parent.Name, out l_objFilterCriteria))
                {
                    AddCriteriaToToolStrip(l_objFilterCriteria);
                }
                // Disposing the row also takes it off the panel and disposes its child controls.
                btnSender.Parent.Dispose();
            }
            catch (Exception ex)
            {
                m_objExceptionLogger.LogError(CLASS_NAME, "crossBtn_Click", ex.Message + ex.StackTrace);
            }
            finally
            {
                l_objFilterCriteria = null;
            }
        }

        /// <summary>
        /// Puts a field back on its submenu, appended at the end rather than at its old position;
        /// the item's name and text are the field's Name.
        /// </summary>
        private void AddCriteriaToToolStrip(FilterCriteria newCriteria)
        {
            string LabelName = null;
            try
            {
                newCriteria.isAddedInToolStrip = true;
                ToolStripItem newToolStripMenuItem = new ToolStripMenuItem();
                
                newToolStripMenuItem.Name = newCriteria.Name;
                LabelName = "SEARCHUSERCONTROL_CRITERIA_" + newCriteria.Name.ToUpper();

                newToolStripMenuItem.Text = newCriteria.Name;
                Get_SubCriteriaToolStripBtn(newCriteria).DropDownItems.Add(newToolStripMenuItem);
            }
            catch (Exception e)
            {
                m_objExceptionLogger.LogError(CLASS_NAME, "AddCriteriaToToolStrip", e.Message + e.StackTrace);
            }
            finally
            {
                newCriteria = null;
                LabelName = null;
            }
        }

        /// <summary>
        /// Builds a drop-down-only combo bound to p_source. An empty p_size leaves the default size
        /// and shows p_name as the text instead.
        /// </summary>
        private ComboBox CreateComboBox(string p_name, List<string> p_source, Size p_size)
        {
            ComboBox l_objCobox = null;
            try
            {
                l_objCobox = new ComboBox();
                if (!p_size.IsEmpty)
                    l_objCobox.Size = p_size;
                else
                    l_objCobox.Text = p_name; 
                
                l_objCobox.Margin = new Padding(3, 3, 3, 3);
                l_objCobox.FlatStyle = FlatStyle.Popup;
                // DropDownList keeps the user to the listed entries, so SelectedIndex always names
                // a known conjunction.
                l_objCobox.DropDownStyle = ComboBoxStyle.DropDownList;
                // A fresh BindingContext fills the items from the data source at once, before the
                // combo is on a form, so callers can set SelectedIndex straight away.
                l_objCobox.BindingContext = new System.Windows.Forms.BindingContext();
                l_objCobox.DataSource = p_source;
                l_objCobox.Anchor = AnchorStyles.Right;
                l_objCobox.Name = p_name;
                m_objToolTip.SetToolTip(l_objCobox, Common.m_objResorceReader.GetString("TOOL_TIP_CONJUCTION", Common.m_objFastSearchInputParams.m_strSelectedResourceLang));
                
                l_objCobox.Font = new Font("Tahoma", 8.25F);

            }
            catch (Exception e)
            {
                 m_objExceptionLogger.LogError(CLASS_NAME, "CreateComboBox", e.Message + e.StackTrace);
            }
                return l_objCobox;
        }

        /// <summary>
        /// Returns a new upper-cased copy of m_ConjunctionList in the same order, so each combo is
        /// bound to its own list.
        /// </summary>
        private List<string> GetConjunctionList()
        {
            string METHOD_NAME = "GetConjunctionList";
            List<string> ConjunctionItemsNameList = new List<string>();
            try
            {

                #region GET COMBOBOX Three ITEMS FROM RESOURCE FILE.
                foreach (string keyName in m_ConjunctionList)
                {
                    string ItemName = "SEARCHUSERCONTROL_CONJUNCTION_" + keyName.ToUpper();
                    try
                    {
                        ItemName = keyName.ToUpper();
                        ConjunctionItemsNameList.Add(ItemName);
                    }
                    catch (Exception ex)
                    {
                    }
                    finally
                    {
                        ItemName = null;
                    }
                }
                #endregion

            }
            catch (Exception e)
            {
                m_objExceptionLogger.LogError(CLASS_NAME, METHOD_NAME, e.Message + e.StackTrace);

            }
            return ConjunctionItemsNameList;
        }

        /// <summary>
        /// Editor for string fields: one 200 by 21 box named SearchWord, which StartQueryBuilding
        /// and ClearFlowLayoutPanelFilters find by that name.
        /// </summary>
        private void addStringFilterControls(ref FlowLayoutPanel p_dynamicPanel, string p_value)
        {
            try
            {
                addTextBox(ControlNames.SearchWord.ToString(), p_value,
                    200, 21, ref p_dynamicPanel);

            }
            catch (Exception e)
            {
                m_objExceptionLogger.LogError(CLASS_NAME, "addStringFilterControls", e.Message + e.StackTrace);
            }
        }

        /// <summary>
        /// Creates a TextBoxX of the given size, registers it with the shared highlighter, sets
        /// p_value only when it is not empty, names the box p_name and adds it to the row.
        /// </summary>
        private void addTextBox(string p_name, string p_value, int width, int height, ref FlowLayoutPanel p_dynamicPanel)
        {
            TextBoxX l_objNewTextBox= new TextBoxX();
            try
            {
                m_objhighlighter.ContainerControl = this;
                m_objhighlighter.LicenseKey = "YOUR-LICENSE-KEY";
                m_objhighlighter.SetHighlightOnFocus(
                l_objNewTextBox, true);
                l_objNewTextBox.Width = width;

                l_objNewTextBox.Height = height;
                l_objNewTextBox.Location = new Point(l_objNewTextBox.Location.X, l_objNewTextBox.Location.Y + 2);

                l_objNewTextBox.Border.Class = "TextBoxBorder";
                l_objNewTextBox.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
                l_objNewTextBox.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
                l_objNewTextBox.TextAlign = HorizontalAlignment.Left;
                l_objNewTextBox.Font = new Font("Tahoma", 8.25F);
                l_objNewTextBox.Border.CornerType = eCornerType.Square;

               

                if (!string.IsNullOrEmpty(p_value))
                    l_objNewTextBox.Text = p_value;
                l_objNewTextBox.Name = p_name;

                m_objToolTip.SetToolTip(l_objNewTextBox, Common.m_objResorceReader.GetString("TOOL_TIP_ENTER_SEARCH_KEYWORD", Common.m_objFastSearchInputParams.m_strSelectedResourceLang));

                p_dynamicPanel.Controls.Add(l_objNewTextBox);
            }
            catch (Exception e)
            {
                m_objExceptionLogger.LogError(CLASS_NAME, "addTextBox", e.Message + e.StackTrace);
            }
            finally
            {
                p_name = null;
                p_value = null;
            }
        }

        /// <summary>
        /// Adds a combo made by the dictionary overload of CreateComboBox to the row, anchored top,
        /// left and right.
        /// </summary>
        private void addComboBoxFilter(string p_ComboBoxName, Dictionary<string, string> ItemNameAndDispName, int SelectedIndex,
                                                Size p_size, ref FlowLayoutPanel p_dynamicPanel)
        {
            try
            {


                ComboBox l_objComboBox = null;

                l_objComboBox = CreateComboBox(p_ComboBoxName, ItemNameAndDispName, SelectedIndex, p_size);

                l_objComboBox.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;


                p_dynamicPanel.Controls.Add(l_objComboBox);


            }
            catch (Exception e)
            {
                m_objExceptionLogger.LogError(CLASS_NAME, "addComboBoxFilter", e.Message + e.StackTrace);
            }
            finally
            {
                p_ComboBoxName = null;
                ItemNameAndDispName = null;
            }

        }

        /// <summary>
        /// Fills a drop-down-only combo with one ComboBoxItem per dictionary pair, passing the
        /// value first and the key second, and selects Items[SelectedIndex]. A SelectedIndex past
        /// the end throws, and the catch logs it and returns the combo with no selection.
        /// </summary>
        private ComboBox CreateComboBox(string p_ComboBoxName, Dictionary<string, string> p_DictItemNameAndDisplayName, int SelectedIndex, Size p_size)
        {
            ComboBox _ComboBox = null;
            int i = -1;
            try
            {
                _ComboBox = new ComboBox();

                if (!p_size.IsEmpty)
                    _ComboBox.Size = p_size;

                _ComboBox.Margin = new Padding(3, 3, 3, 3);
                _ComboBox.FlatStyle = FlatStyle.Popup;
                _ComboBox.DropDownStyle = ComboBoxStyle.DropDownList;
                _ComboBox.Anchor = AnchorStyles.Right;
                _ComboBox.Name = p_ComboBoxName;

                // Every combo made here gets the conjunction tooltip text.
                m_objToolTip.SetToolTip(_ComboBox, Common.m_objResorceReader.GetString("TOOL_TIP_CONJUCTION", Common.m_objFastSearchInputParams.m_strSelectedResourceLang));

                _ComboBox.Font = new Font("Tahoma", 8.25F); 
                
                foreach (KeyValuePair<string, string> _kvPair in p_DictItemNameAndDisplayName)
                {
                    _ComboBox.Items.Add(new ComboBoxItem(_kvPair.Value, _kvPair.Key));
                }

                // An empty dictionary leaves the combo empty with nothing selected.
                if (_ComboBox.Items.Count > 0)
                {
                    _ComboBox.SelectedItem = _ComboBox.Items[SelectedIndex];
                }

            }
            catch (Exception e)
            {
                 m_objExceptionLogger.LogError(CLASS_NAME, "CreateComboBox", e.Message + e.StackTrace);
            }
            finally
            {
                p_ComboBoxName = null;
                p_DictItemNameAndDisplayName = null;
            }
            return _ComboBox;
        }

        /// <summary>
        /// Builds the combo for a boolean field, named "comboBox_" plus the field name, which
        /// StartQueryBuilding and GetBooleanString match on. Field names are compared without
        /// regard to case, and boolean fields other than Importance and HasAttachment get no combo
        /// at all.
        /// </summary>
        private void addComboBoxFilterForField(FilterCriteria p_criteria, Size p_size, ref FlowLayoutPanel f_dynamicPanel)
        {
            string METHOD_NAME = "addComboBoxFilterForField";
            try
            {              
                 Dictionary<string, string> l_DictItemNameAndDisplayName;
                 if (p_criteria.Name.ToLower() == "Importance".ToLower())
                 {
                    l_DictItemNameAndDisplayName = GetComboBoxItemNameAndDisplayNameForField("Importance");
                    // Index 1 selects the second entry, Normal, as the default.
                    addComboBoxFilter("comboBox_" + p_criteria.Name, l_DictItemNameAndDisplayName, 1, p_size, ref f_dynamicPanel);
                }
                 else if (p_criteria.Name.ToLower() == "HasAttachment".ToLower())
                {
                    l_DictItemNameAndDisplayName = GetComboBoxItemNameAndDisplayNameForField("HasAttachment");
                    // Index 1 selects the second entry, Yes, as the default.
                    addComboBoxFilter("comboBox_" + p_criteria.Name, l_DictItemNameAndDisplayName, 1, p_size, ref f_dynamicPanel);
                }
            }
            catch (Exception e)
            {
                m_objExceptionLogger.LogError(CLASS_NAME, METHOD_NAME, e.Message + e.StackTrace);
            }
        }

        /// <summary>
        /// Returns the entries for a boolean field's combo: HasAttachment gives No and Yes, and
        /// Importance gives Low, Normal and High. The field name must match exactly, case included;
        /// any other name yields an empty dictionary.
        /// </summary>
        private Dictionary<string, string> GetComboBoxItemNameAndDisplayNameForField(string FieldName)
        {
            string METHOD_NAME = "GetComboBoxItemNameAndDisplayNameForField";
            Dictionary<string, string> l_objItemList = new Dictionary<string, string>();
            try
            {
                switch (FieldName)
                {
                    case "HasAttachment":
                        l_objItemList.Add("No", "NO");
                        l_objItemList.Add("Yes", "YES");
                        break;
                    
                    case "Importance":
                        l_objItemList.Add("Low", "Low");
                        l_objItemList.Add("Normal", "Normal");
                        l_objItemList.Add("High", "High");
                        break;
                };
            }
            catch (Exception e)
            {
                m_objExceptionLogger.LogError(CLASS_NAME, METHOD_NAME, e.Message + e.StackTrace);

            }
            finally
            {
                FieldName = null;
            }

            return l_objItemList;
        }

        /// <summary>
        /// Adds start and end pickers named StartDate and EndDate. A non-empty p_startDate or
        /// p_endDate is parsed with Convert.ToDateTime and written back as the picker text. A
        /// string that won't parse throws into the catch, so any picker not yet added is left out
        /// of the row.
        /// </summary>
        private void addDateFilterControls(ref FlowLayoutPanel p_dynamicPanel, string p_startDate, string p_endDate)
        {
            bool l_isDateBlank = false;
            try
            {

                DateTimePicker dtStartDateTime = new DateTimePicker();
                dtStartDateTime.Width = 97;
                dtStartDateTime.Height = 21;
                dtStartDateTime.CustomFormat = "";
                dtStartDateTime.Format = DateTimePickerFormat.Custom;
                dtStartDateTime.Name = ControlNames.StartDate.ToString();
                m_objToolTip.SetToolTip(dtStartDateTime, Common.m_objResorceReader.GetString("TOOL_TIP_START_DATE", Common.m_objFastSearchInputParams.m_strSelectedResourceLang));

                DateTime l_objDateTime; 
                if (!string.IsNullOrEmpty(p_startDate))
                {                    
                    // Parsing and writing back puts the text into Convert.ToString's format for
                    // the current culture.
                    l_objDateTime =Convert.ToDateTime(p_startDate);
                    dtStartDateTime.Text = Convert.ToString(l_objDateTime);  
                }
                else
                    dtStartDateTime.Text = p_startDate;
                
                p_dynamicPanel.Controls.Add(dtStartDateTime);


                DateTimePicker dtEndDateTime = new DateTimePicker();
                dtEndDateTime.Size = new Size(97, 21);
                dtEndDateTime.Format = DateTimePickerFormat.Custom;
                dtEndDateTime.CustomFormat = "";
                dtEndDateTime.Name = ControlNames.EndDate.ToString();
                m_objToolTip.SetToolTip(dtEndDateTime, Common.m_objResorceReader.GetString("TOOL_TIP_END_DATE", Common.m_objFastSearchInputParams.m_strSelectedResourceLang));

                if (!string.IsNullOrEmpty(p_endDate))
                {
                    DateTime l_objEndDateTime = Convert.ToDateTime(p_endDate);
                    dtEndDateTime.Text = Convert.ToString(l_objEndDateTime);
                }
                else
                    dtEndDateTime.Text = p_endDate;

                p_dynamicPanel.Controls.Add(dtEndDateTime);
            }
            catch (Exception e)
            {
                m_objExceptionLogger.LogError(CLASS_NAME, "addDateFilterControls", e.Message + e.StackTrace);
            }


        }

        /// <summary>
        /// Adds a 21 by 21 icon named ItemTypeImage whose Tag holds p_itemType; that tag is how
        /// ClearFlowLayoutPanelFilters, StartQueryBuilding and crossBtn_Click learn a row's item
        /// type. MAIL and CONTACTITEM both show Mail_Open, and other types get no image but still
        /// carry the tag.
        /// </summary>
        private void addFilterCriteriaImage(string p_name, MessagingItemType p_itemType, ref FlowLayoutPanel p_dynamicPanel)
        {
            try
            {
                PictureBox objPictureBox = new PictureBox();
                switch (p_itemType)
                {
                    case MessagingItemType.MAIL :
                        objPictureBox.Image = SelriVel.Search.FastSearch.Properties.Resources.Mail_Open;
                        break;

                    case MessagingItemType.CONTACTITEM:
                        objPictureBox.Image = SelriVel.Search.FastSearch.Properties.Resources.Mail_Open;
                        break;
                }


                objPictureBox.Width = 21;
                objPictureBox.Height  = 21;

                objPictureBox.Name = ControlNames.ItemTypeImage.ToString();
                objPictureBox .Tag = p_itemType;
                p_dynamicPanel.Controls.Add(objPictureBox);
            }
            catch (Exception e)
            {
                m_objExceptionLogger.LogError(CLASS_NAME, "addFilterCriteriaImage", e.Message + e.StackTrace);
            }
            finally
            {
                p_name = null;
            }
        }
        #endregion


        #region ToolStripBtnMethods

        /// <summary>
        /// Adds a visible menu item through the four-argument overload.
        /// </summary>
        private void AddMenuItemInToolStrip(ToolStripMenuItem p_dropDownButton, string p_Name, string p_Display_name)
        {

            try
            {
                AddMenuItemInToolStrip(p_dropDownButton, p_Name, p_Display_name, false);
            }
            catch (Exception e)
            {
                 m_objExceptionLogger.LogError(CLASS_NAME, "AddMenuItemInToolStrip", e.Message + e.StackTrace);
            }
        }

        /// <summary>
        /// Appends a menu item keyed and labelled by p_Name to p_dropDownButton, hidden when
        /// p_isHidden is true.
        /// </summary>
        private void AddMenuItemInToolStrip(ToolStripMenuItem p_dropDownButton, string p_Name, string p_Display_name,
                                            bool p_isHidden)
        {
            string outputItemLabel = "";
            string outputItemText = "";
            ToolStripItem newBtn = null;
            try
            {
                newBtn = new ToolStripMenuItem();
                newBtn.Name = p_Name;
                outputItemLabel = "SEARCHUSERCONTROL_CRITERIA_" + p_Name.ToUpper();
                outputItemText = p_Name;
                if (outputItemText != "")
                    newBtn.Text = outputItemText;
                else
                    newBtn.Text = newBtn.Text; // FOR BY DEFAULT ALWAYS
                newBtn.Visible = !p_isHidden;
                p_dropDownButton.DropDownItems.Add(newBtn);
            }
            catch (Exception e)
            {
                m_objExceptionLogger.LogError(CLASS_NAME, "AddMenuItemInToolStrip", e.Message + e.StackTrace);
            }
        }

        /// <summary>
        /// Picks the submenu by its position under BtnAddCriteria: MAIL uses item 0, CONTACTITEM
        /// item 1, and any other type gets null. Callers use the result directly, so a null result
        /// throws and is logged in their catch.
        /// </summary>
        private ToolStripMenuItem Get_SubCriteriaToolStripBtn(FilterCriteria p_criteria)
        {
            ToolStripMenuItem l_objItemCritaria = null;
            try
            {


                switch (p_criteria.ItemType)
                {
                    case MessagingItemType.MAIL:
                        l_objItemCritaria = BtnAddCriteria.DropDownItems[0] as ToolStripMenuItem;
                        break;
                    case MessagingItemType.CONTACTITEM:
                        l_objItemCritaria = BtnAddCriteria.DropDownItems[1] as ToolStripMenuItem;
                        break;
                    default:
                        l_objItemCritaria = null;
                        break;
                }
            }
            catch (Exception e)
            {
                m_objExceptionLogger.LogError(CLASS_NAME, "Get_SubCriteriaToolStripBtn", e.Message + e.StackTrace);
            }
            finally
            {
                p_criteria = null;
            }
                return l_objItemCritaria;
        }
        #endregion

        #region delegaes

        private void fromToolStripMenuItem_Click(object sender, EventArgs e)
        {

        }
        private void mailToolStripMenuItem_Click(object sender, EventArgs e)
        {

        }
        
       
        #region "Add Criteria Button" In WindowsFormUserControl

        /// <summary>
        /// Clicking the Add Criteria button itself only notifies the host through
        /// OnSearchPanel_Select.
        /// </summary>
        private void BtnAddCriteria_Click(object sender, EventArgs e)
        {
            try
            {
                if (OnSearchPanel_Select != null) OnSearchPanel_Select(sender, e);

            }
            catch (Exception ex)
            {
                m_objExceptionLogger.LogError(CLASS_NAME, "SearchPanel_Select", ex.Message + ex.StackTrace);
            }
        }


        #region "ToolStripItemClickeds"

        /// <summary>
        /// Adds a row for the field named p_name from the first item-type dictionary that holds it,
        /// then raises eRefreshControl whether or not a field was found.
        /// </summary>
        private void addFilterControlsToPanel(string p_name)
        {
           
            try
            {

                FilterCriteria l_objFilterCriteria;
                foreach (Dictionary<string,FilterCriteria> Value in m_FilterCriteriaMainDictionary.Values)
                {
                    if ( Value.TryGetValue(p_name, out l_objFilterCriteria))
                    {
                        addFilterControlsToPanel(l_objFilterCriteria, null);
                        break;
                    }
                }

                if (eRefreshControl != null) eRefreshControl();
             
            }
            catch (Exception e)
            {
                 m_objExceptionLogger.LogError(CLASS_NAME, "addFilterControlsToPanel", e.Message + e.StackTrace);
            }
        }

        /// <summary>
        /// Callback type for eRefreshControl.
        /// </summary>
        internal delegate void RefreshControl();

        /// <summary>
        /// Raised after a menu click has tried to add a row.
        /// </summary>
        internal event RefreshControl eRefreshControl;


        /// <summary>
        /// Handles clicks on BtnAddCriteria's own items, which are item-type submenus such as Mail.
        /// Their names are not field names, so no row is added, although eRefreshControl still
        /// fires.
        /// </summary>
        private void BtnAddCriteria_DropDownItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            try
            {
                string itemName = e.ClickedItem.Name;
                string itemText = e.ClickedItem.Text;

                if (!string.IsNullOrEmpty(itemName))
                {
                    addFilterControlsToPanel(itemName);
                }
            }
            catch (Exception ex)
            {
                m_objExceptionLogger.LogError(CLASS_NAME, "BtnAddCriteria_DropDownItemClicked", ex.Message + ex.StackTrace);
            }
        }

        /// <summary>
        /// Handles clicks inside the Mail submenu, whose items are named after fields, so the
        /// clicked field gets a row.
        /// </summary>
        private void mailToolStripMenuItem_DropDownItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            try
            {
                string itemName = e.ClickedItem.Name;
                string itemText = e.ClickedItem.Text;

                if (!string.IsNullOrEmpty(itemName))
                {
                    addFilterControlsToPanel(itemName);
                }
            }
            catch (Exception ex)
            {
                m_objExceptionLogger.LogError(CLASS_NAME, "BtnAddCriteria_DropDownItemClicked", ex.Message + ex.StackTrace);
            }
        } 
        #endregion

        #endregion

        /// <summary>
        /// While attachment search is checked the criteria rows are disabled;
        /// StratQuerryBuildingForGlobalSearch searches attachments only in that state.
        /// </summary>
        private void checkBoxSearchInAttachment_CheckedChanged(object sender, EventArgs e)
        {
            CheckBoxX l_objCheck = null;
            
            try
            {
                l_objCheck= (CheckBoxX)sender;
                if(l_objCheck.Checked)
                {
                    PnlDynamicControlFlowLayout.Enabled=false;

                }else
                {
                    PnlDynamicControlFlowLayout.Enabled=true;
                }
            }
            catch (Exception ex)
            {
                m_objExceptionLogger.LogError(CLASS_NAME, "checkBoxSearchInAttachment_CheckedChanged", ex.Message + ex.StackTrace);
            }
        }
        /// <summary>
        /// Builds a fresh builder, separate from m_objQueryBuilder, for a single search string.
        /// With attachment search checked it holds one filter on "Attachment"; otherwise it holds
        /// one filter per loaded field named subject, senderemailaddress, to, cc, bcc or body, in any letter
        /// case. Fields absent from the XML are not searched.
        /// </summary>
        internal QueryBuilderClass StratQuerryBuildingForGlobalSearch(string p_strStringToSearch,MessagingItemType p_objItemType)
        {
            QueryBuilderClass l_objQueryBuilder = null;

            Dictionary<string, FilterCriteria> l_objSelectedDictionary=null;
            try
            {
                l_objQueryBuilder = new QueryBuilderClass();

                if (checkBoxSearchInAttachment.Checked)
                {
                    // "1" is the OR position in m_ConjunctionList; the third value is an empty
                    // string here, where the row-based text filters pass null.
                    l_objQueryBuilder.AddTextFilterToFiltersList("Attachment", p_strStringToSearch, "", "1", p_objItemType, FilterType.None);
                    return l_objQueryBuilder;
                }

                // If p_objItemType was not loaded, the dictionary stays null; the loop then
                // throws, the catch logs it, and an empty builder is returned.
                m_FilterCriteriaMainDictionary.TryGetValue(p_objItemType, out l_objSelectedDictionary);
                foreach (string l_strKey in l_objSelectedDictionary.Keys )
                {
                    switch (l_strKey.ToLower())
                    {
                        case "subject":
                            l_objQueryBuilder.AddTextFilterToFiltersList(l_strKey, p_strStringToSearch, "", "1", p_objItemType, FilterType.None);
                            break;
                        case "senderemailaddress":
                            l_objQueryBuilder.AddTextFilterToFiltersList(l_strKey, p_strStringToSearch, "", "1", p_objItemType, FilterType.None);
                            break;
                        case "to":
                            l_objQueryBuilder.AddTextFilterToFiltersList(l_strKey, p_strStringToSearch, "", "1", p_objItemType, FilterType.None);
                            break;
                        case "cc":
                            l_objQueryBuilder.AddTextFilterToFiltersList(l_strKey, p_strStringToSearch, "", "1", p_objItemType, FilterType.None);
                            break;
                        case "bcc":
                            l_objQueryBuilder.AddTextFilterToFiltersList(l_strKey, p_strStringToSearch, "", "1", p_objItemType, FilterType.None);
                            break;
                        case "body":
                            l_objQueryBuilder.AddTextFilterToFiltersList(l_strKey, p_strStringToSearch, "", "1", p_objItemType, FilterType.None);
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (Exception e)
            {
                m_objExceptionLogger.LogError(CLASS_NAME, "StratQuerryBuildingForGlobalSearch", e.Message + e.StackTrace);
            }

            return l_objQueryBuilder;



        }
        #endregion

        /// <summary>
        /// Callback type for OnRegisterControlEvents; it receives a new row's child control
        /// collection.
        /// </summary>
        public delegate void RegisterControlEvents(System.Windows.Forms.Control.ControlCollection p_objControls);
    }
}
