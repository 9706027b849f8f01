using System;
using System.Linq;
using System.Windows.Forms;
using System.Collections;
using PrinoVex;
using PrinoVex.ISearch;
using System.Collections.Generic;
using TORTEZA.SysMessagingItems;

namespace SelriVel.Search.FastSearch
{
    /// <summary>
    /// Holds the state the fast search assembles from the user's input: per-item-type filter lists,
    /// the keyword, folder and reader scopes, and the criteria that describe each searchable field.
    /// </summary>
    [Serializable()]
    public class QueryBuilderClass
    {
        internal string m_globalFilter { get; set; }

        /// <summary>
        /// Keyed first by item type, then by filter kind; each ArrayList holds ISearch.Filter
        /// objects. Created lazily by the add methods, so it can be null until the first filter is
        /// added.
        /// </summary>
        internal Dictionary<MessagingItemType, Dictionary<FilterType, ArrayList>> m_filtersFromUI { get; set; }

        internal List<PrinoVex.ISearch.ISearch.Filter> m_FolderFilters { get; set; }

        internal List<PrinoVex.ISearch.ISearch.Filter> m_ReaderFilters { get; set; }

        /// <summary>
        /// Must be filled before AddGolobalFilter or the by-name type checks run; a missing item
        /// type makes those checks return false.
        /// </summary>
        internal Dictionary<MessagingItemType, Dictionary<string, FilterCriteria>> m_FilterCriteriaMainDictionary { get; set; }

        /// <summary>
        /// Reset folder, UI and global filters to null
        /// </summary>
        internal void Reset()
        {
            // Criteria and reader filters are kept, so a new search can reuse the field
            // definitions loaded for the item types.
            try
            {
                m_FolderFilters = null;
                m_filtersFromUI = null;
                m_globalFilter = null;
            }
            catch (Exception ) { }
        }

        /// <summary>
        /// Check whether the criteria is of date type
        /// </summary>
        /// <param name="p_criteria"></param>
        /// <returns></returns>
        internal bool isDateFilter(FilterCriteria p_criteria)
        {
            try
            {
                if (null != p_criteria)
                {
                    // Compares against the enum name of SearchType.DATE, ignoring case, so "date"
                    // and "DATE" both count.
                    if (String.Equals(p_criteria.FieldType, ISearch.SearchType.DATE.ToString(), StringComparison.OrdinalIgnoreCase)) return true;
                }
            }
            catch (Exception ) { }
            return false;
        }

        /// <summary>
        /// Check whether the named criteria of the item type is of date type
        /// </summary>
        /// <param name="p_name"></param>
        /// <param name="p_itemType"></param>
        /// <returns></returns>
        internal bool isDateFilter(string p_name, MessagingItemType p_itemType)
        {
            try
            {
                FilterCriteria selected;
                // The indexer throws for an unknown item type; the catch turns that, and an
                // unknown field name, into false.
                Dictionary<string, FilterCriteria> dictionary = m_FilterCriteriaMainDictionary[p_itemType];
                if (dictionary.TryGetValue(p_name, out selected))
                {
                    return isDateFilter(selected);
                }
            }
            catch (Exception ) { }
            return false;
        }

        /// <summary>
        /// Check whether the criteria is of boolean type
        /// </summary>
        /// <param name="p_criteria"></param>
        /// <returns></returns>
        internal bool isBooleanFilter(FilterCriteria p_criteria)
        {
            try
            {
                if (null != p_criteria)
                {
                    // Boolean has no SearchType member, so the literal type name is matched
                    // instead.
                    if (String.Equals(p_criteria.FieldType, "Boolean", StringComparison.OrdinalIgnoreCase)) return true;
                }
            }
            catch (Exception ) { }
            return false;
        }

        /// <summary>
        /// Check whether the named criteria of the item type is of boolean type
        /// </summary>
        /// <param name="p_name"></param>
        /// <param name="p_itemType"></param>
        /// <returns></returns>
        internal bool isBooleanFilter(string p_name, MessagingItemType p_itemType)
        {
            try
            {
                FilterCriteria selected;
                Dictionary<string, FilterCriteria> dictionary = m_FilterCriteriaMainDictionary[p_itemType];
                if (dictionary.TryGetValue(p_name, out selected))
                {
                    return isBooleanFilter(selected);
                }
            }
            catch (Exception ) { }
            return false;
        }

        /// <param name="p_Operand1">FieldName</param>
        /// <param name="p_Operand2">FieldValue</param>
        /// <param name="p_Operand3"></param>
        /// <param name="p_Conjuntion">Conjuntion</param>
        /// <param name="p_SearchType">SearchType</param>
        /// <param name="p_messagingItemType"></param>
        /// <param name="p_filterType"></param>
        private void AddToFiltersList(string p_Operand1, string p_Operand2, string p_Operand3,
        PrinoVex.ISearch.ISearch.Conjuntions p_Conjuntion, PrinoVex.ISearch.ISearch.SearchType p_SearchType, MessagingItemType p_messagingItemType,
        FilterType p_filterType)
        {
            ISearch.Filter newFilter = null;
            try
            {
                // An empty value adds nothing, and then not even the per-type dictionaries are
                // created.
                if (String.IsNullOrEmpty(p_Operand2)) return;
                if (null == m_filtersFromUI)
                {
                    m_filtersFromUI = new Dictionary<MessagingItemType, Dictionary<FilterType, ArrayList>>();
                }
                if (!m_filtersFromUI.ContainsKey(p_messagingItemType))
                {
                    m_filtersFromUI.Add(p_messagingItemType, new Dictionary<FilterType, ArrayList>());
                }
                // An empty field name is dropped silently, though the item type entry has already
                // been added by this point.
                if (String.IsNullOrEmpty(p_Operand1))
                {
                }
                else
                {
                    // Only the value is trimmed; the field name and third operand go in as given.
                    newFilter = CreateFilterObject(p_Operand1, p_Operand2.Trim(), p_Operand3, p_Conjuntion, p_SearchType);
                    // Filters of one kind accumulate across calls, so adding the same field twice
                    // yields two filters.
                    if (!m_filtersFromUI[p_messagingItemType].ContainsKey(p_filterType)) m_filtersFromUI[p_messagingItemType].Add(p_filterType, new ArrayList());
                    m_filtersFromUI[p_messagingItemType][p_filterType].Add(newFilter);
                }
            }
            catch (Exception ) { }
            finally
            {
                // Clearing the parameters only affects local copies; the caller's strings are
                // unchanged.
                p_Operand1 = null;
                p_Operand2 = null;
                p_Operand3 = null;
            }
        }

        /// <param name="p_Operand1"></param>
        /// <param name="p_Operand2"></param>
        /// <param name="p_Operand3"></param>
        /// <param name="p_Conjuntion"></param>
        /// <param name="p_Type"></param>
        internal PrinoVex.ISearch.ISearch.Filter CreateFilterObject(string p_Operand1, string p_Operand2, string p_Operand3,
          PrinoVex.ISearch.ISearch.Conjuntions p_Conjuntion, PrinoVex.ISearch.ISearch.SearchType p_Type)
        {
            // A filter is always returned, even if a field assignment fails, so callers never
            // receive null.
            ISearch.Filter f = new ISearch.Filter();
            try
            {
                f.Operand1 = p_Operand1;
                f.Operand2 = p_Operand2;
                f.Operand3 = p_Operand3;
                f.Conjuntion = p_Conjuntion;
                f.Type = p_Type;
            }
            catch (Exception ) { }
            return f;
        }

        /// <param name="m_folderIdArray"></param>
        internal void AddFolderAndReaderFiltersToFiltersList(List<object> m_folderIdArray)
        {
            List<string> readerList = null;
            try
            {
                // The lists are rebuilt on every call, so a null folder list leaves both scopes
                // empty rather than stale.
                m_FolderFilters = new List<ISearch.Filter>();
                readerList = new List<string>();
                m_ReaderFilters = new List<ISearch.Filter>();
                if (null == m_folderIdArray) return;
                for (int i = 0; i < m_folderIdArray.Count; i++)
                {
                    object obj = m_folderIdArray[i];
                    try
                    {
                        // A non-FolderID entry throws here and is skipped without stopping the
                        // loop.
                        FolderID folderId = (FolderID)obj;

                        try
                        {
                            // A folder filter is added per entry, so repeated folders give
                            // duplicate filters.
                            ISearch.Filter folderFilter = CreateFilterObject(Common.FOLDER_ID, folderId.GetUniqueFolderID().Trim(), null, ISearch.Conjuntions.AND, ISearch.SearchType.NONE);
                            m_FolderFilters.Add(folderFilter);
                        }
                        catch (Exception e)
                        {
                        }
                        // Reader filters are deduplicated: three folders from one reader yield one
                        // reader filter. The check uses the untrimmed ID while the filter stores
                        // the trimmed one.
                        if (!readerList.Contains(folderId.m_objMailboxId.m_strReaderID))
                        {
                            readerList.Add(folderId.m_objMailboxId.m_strReaderID);
                            try
                            {
                                // Reader filters reuse the FOLDER_ID field name; they differ from
                                // folder filters only by the list they go into.
                                ISearch.Filter readerFilter = CreateFilterObject(Common.FOLDER_ID, folderId.m_objMailboxId.m_strReaderID.Trim(),
                                null, ISearch.Conjuntions.AND, ISearch.SearchType.NONE);
                                m_ReaderFilters.Add(readerFilter);
                            }
                            catch (Exception e)
                            {
                            }
                        }
                    }
                    catch (Exception e)
                    {
                    }
                }
            }
            catch (Exception e)
            {
            }
        }

        /// <param name="p_Operand1"></param>
        /// <param name="p_Operand2"></param>
        /// <param name="p_operand3"></param>
        /// <param name="p_strConjuntion"></param>
        /// <param name="p_itemType"></param>
        /// <param name="p_filterType"></param>
        internal void AddTextFilterToFiltersList(string p_Operand1, string p_Operand2, string p_operand3,
        string p_strConjuntion, MessagingItemType p_itemType, FilterType p_filterType)
        {
            try
            {
                PrinoVex.ISearch.ISearch.Conjuntions conjuntion = stringToConjuntion(p_strConjuntion);
                // A value of only quotes and spaces, such as " \"\" ", counts as empty. A null
                // value throws here and nothing is added.
                if (!string.IsNullOrEmpty(p_Operand2.Trim().Trim('\"')))
                {
                    AddToFiltersList(p_Operand1, p_Operand2, p_operand3, conjuntion,
                    ISearch.SearchType.NONE, p_itemType, p_filterType);
                }
            }
            catch (Exception ) { }
        }

        /// <summary>
        /// Add Global filter
        /// </summary>
        internal void AddGolobalFilter(MessagingItemType p_messagingItemType)
        {
            try
            {
                // Keyword filters carry no conjunction, one per field.
                PrinoVex.ISearch.ISearch.Conjuntions conjuntion = PrinoVex.ISearch.ISearch.Conjuntions.NONE;
                string trimmedGolablFilter = null;
                if (!String.IsNullOrEmpty(m_globalFilter)) trimmedGolablFilter = m_globalFilter.Trim();
                // Same emptiness rule as text filters: a bare pair of quotes is not a keyword.
                if (!String.IsNullOrEmpty(trimmedGolablFilter) && !String.IsNullOrEmpty(trimmedGolablFilter.Trim('"')))
                {
                    if (m_FilterCriteriaMainDictionary.ContainsKey(p_messagingItemType))
                    {
                        if (null == m_filtersFromUI) m_filtersFromUI = new Dictionary<MessagingItemType, Dictionary<FilterType, ArrayList>>();
                        if (!m_filtersFromUI.ContainsKey(p_messagingItemType)) m_filtersFromUI[p_messagingItemType] = new Dictionary<FilterType, ArrayList>();
                        // Any earlier keyword filters for this type are replaced, not appended to.
                        if (m_filtersFromUI[p_messagingItemType].ContainsKey(FilterType.Global)) m_filtersFromUI[p_messagingItemType].Remove(FilterType.Global);
                        m_filtersFromUI[p_messagingItemType].Add(FilterType.Global, new ArrayList());
                        foreach (FilterCriteria fieldCriteria in m_FilterCriteriaMainDictionary[p_messagingItemType].Values)
                        {
                            try
                            {
                                String fieldName = fieldCriteria.Name;
                                // Date fields are skipped because the keyword is free text;
                                // boolean fields still get a filter.
                                if (!isDateFilter(fieldCriteria))
                                {
                                    // The filter stores the trimmed keyword with its quotes kept,
                                    // e.g. "\"invoice\"" stays quoted.
                                    ISearch.Filter filter = CreateFilterObject(fieldName, trimmedGolablFilter, "", conjuntion, PrinoVex.ISearch.ISearch.SearchType.NONE);
                                    m_filtersFromUI[p_messagingItemType][FilterType.Global].Add(filter);
                                }
                            }
                            catch (Exception e)
                            {
                            }
                        }
                    }
                }
            }
            catch (Exception e)
            {
            }
        }

        /// <summary>
        /// Get the Attachment filters list
        /// </summary>
        /// <returns></returns>
        internal ArrayList GetAttachmentFilters()
        {
            ArrayList filters = null;
            string trimmedGolablFilter = null;
            try
            {
                filters = new ArrayList();
                // A null keyword throws here and an empty list is returned.
                trimmedGolablFilter = m_globalFilter.Trim();
                if (!String.IsNullOrEmpty(trimmedGolablFilter) && !String.IsNullOrEmpty(trimmedGolablFilter.Trim('"')))
                {
                    ISearch.Filter filter = CreateFilterObject(Common.ATTACHMENT, m_globalFilter.Trim(), null, PrinoVex.ISearch.ISearch.Conjuntions.AND, PrinoVex.ISearch.ISearch.SearchType.NONE);
                    filters.Add(filter);
                }
            }
            catch (Exception e)
            {
            }
            finally
            {
                trimmedGolablFilter = null;
            }
            return filters;
        }

        /// <summary>
        /// Get item type filters list
        /// </summary>
        /// <param name="p_itemType"></param>
        /// <returns></returns>
        internal ArrayList GetItemTypeFilter(MessagingItemType p_itemType)
        {
            ArrayList filters = null;
            string itemTypeAsString = null;
            try
            {
                filters = new ArrayList();
                // Only contacts and mail map to a name; other types give an empty string and so an
                // empty list.
                itemTypeAsString = Map_MessagingItemTypeToISearchItemType(p_itemType);
                if (!String.IsNullOrEmpty(itemTypeAsString))
                {
                    // Uses OR so several item type filters widen the search instead of narrowing
                    // it.
                    ISearch.Filter filter = CreateFilterObject(Common.ITEMTYPE, itemTypeAsString, null, PrinoVex.ISearch.ISearch.Conjuntions.OR, PrinoVex.ISearch.ISearch.SearchType.NONE);
                    filters.Add(filter);
                }
            }
            catch (Exception e)
            {
            }
            finally
            {
                itemTypeAsString = null;
            }
            return filters;
        }

        /// <summary>
        /// Message item type to ISearch item type
        /// </summary>
        /// <param name="p_itemType"></param>
        /// <returns></returns>
        private string Map_MessagingItemTypeToISearchItemType(MessagingItemType p_itemType)
        {
            string value = null;
            try
            {
                switch (p_itemType)
                {
                    case MessagingItemType.CONTACTITEM:
                        value = PrinoVex.ISearch.ISearch.ItemType.CONTACT.ToString();
                        break;
                    case MessagingItemType.MAIL:
                        value = PrinoVex.ISearch.ISearch.ItemType.MAIL.ToString();
                        break;
                    default:
                        value = String.Empty;
                        break;
                }
            }
            catch (Exception e)
            {
            }
            return value;
        }

        /// <summary>
        /// Convert string to PrinoVex.ISearch.ISearch.Conjuntions
        /// </summary>
        /// <param name="p_strConjuntion"></param>
        /// <returns></returns>
        private PrinoVex.ISearch.ISearch.Conjuntions stringToConjuntion(String p_strConjuntion)
        {
            PrinoVex.ISearch.ISearch.Conjuntions conjuntion = PrinoVex.ISearch.ISearch.Conjuntions.NONE;
            try
            {
                // UI codes are positions in FilterUserControl.m_ConjunctionList: "1" is OR, "2" is AND; "0",
                // null and anything else fall back to NONE.
                switch (p_strConjuntion)
                {
                    case "0":
                        conjuntion = PrinoVex.ISearch.ISearch.Conjuntions.NONE;
                        break;
                    case "1":
                        conjuntion = PrinoVex.ISearch.ISearch.Conjuntions.OR;
                        break;
                    case "2":
                        conjuntion = PrinoVex.ISearch.ISearch.Conjuntions.AND;
                        break;
                    default:
                        conjuntion = PrinoVex.ISearch.ISearch.Conjuntions.NONE;
                        break;
                }
            }
            catch (Exception e)
            {
            }
            return conjuntion;
        }

        /// <param name="p_Operand1"></param>
        /// <param name="p_Operand2"></param>
        /// <param name="p_Operand3"></param>
        /// <param name="p_strConjuntion"></param>
        /// <param name="p_itemType"></param>
        internal void AddDateFilterToFiltersList(string p_Operand1, string p_Operand2, string p_Operand3,
        string p_strConjuntion, MessagingItemType p_itemType)
        {
            PrinoVex.ISearch.ISearch.Conjuntions conjuntion = stringToConjuntion(p_strConjuntion);
            // Date filters always go under FilterType.None and, unlike text filters, are not
            // checked for quote-only values.
            AddToFiltersList(p_Operand1, p_Operand2, p_Operand3, conjuntion, PrinoVex.ISearch.ISearch.SearchType.DATE, p_itemType, FilterType.None);
        }
    }
}
