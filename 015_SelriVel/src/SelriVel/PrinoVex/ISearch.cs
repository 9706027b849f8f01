using System;

namespace PrinoVex.ISearch
{
    /// <summary>
    /// Base of the search strategies: stopping a search, fetching an item again by its id, and the
    /// filter a query is built from.
    /// </summary>
    public abstract class ISearch
    {
        /// <summary>
        /// How a filter joins the next one.
        /// </summary>
        public enum Conjuntions
        {
            NONE,
            AND,
            OR
        }

        /// <summary>
        /// Kind of value a filter compares: NONE for text, DATE for a date range.
        /// </summary>
        public enum SearchType
        {
            NONE,
            DATE
        }

        /// <summary>
        /// Kind of item searched.
        /// </summary>
        public enum ItemType
        {
            MAIL,
            CONTACT
        }

        /// <summary>
        /// One search condition: Operand1 is the field name, Operand2 the value (the start for a
        /// date range), Operand3 the end of a date range.
        /// </summary>
        [Serializable]
        public class Filter
        {
            public string Operand1;
            public string Operand2;
            public string Operand3;
            public Conjuntions Conjuntion;
            public SearchType Type;
        }

        /// <summary>
        /// Stops the running search; the base has none to stop.
        /// </summary>
        public virtual void StopSearch()
        {
        }

        /// <summary>
        /// Fetches the item with the given id again; the base holds no items and returns null.
        /// </summary>
        public virtual object GetItemFromUniqueID(object p_objectID)
        {
            return null;
        }
    }
}
