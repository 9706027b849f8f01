using System.Collections;
using System.Collections.Generic;

namespace SelriVel.Search.FastSearch
{
    [System.Serializable]
    public class MultimapDictionary
    {
        private int m_count;

        private Dictionary<string, ArrayList> m_dictionary;

        /// <summary>
        /// Counts keys, not stored values. A key holding three values counts as one.
        /// </summary>
        public int Count
        {
            get
            {
                return m_dictionary.Count;
            }
        }

        /// <summary>
        /// Hands out the live inner dictionary, so callers' changes show up here. If it is set to
        /// null, the methods below silently do nothing, but Count throws.
        /// </summary>
        public Dictionary<string, ArrayList> ObjMultimapDictionary
        {

            get { return m_dictionary; }
            set { m_dictionary = value; }
        }

        public MultimapDictionary()
        {
            try
            {
                m_dictionary = new Dictionary<string, ArrayList>();
            }
            catch (System.Exception)
            {
            }
        }
        ~MultimapDictionary()
        {
            try
            {
                m_dictionary = null;
            }
            catch (System.Exception)
            {
            }
        }

        public void Add(string p_key, object p_value)
        {
            try
            {
                ArrayList a_singleValList;
                // A key gets its list only on its first value. Later values append, and duplicates
                // are kept.
                if (!m_dictionary.TryGetValue(p_key, out a_singleValList))
                {
                    a_singleValList = new ArrayList();
                    m_dictionary.Add(p_key, a_singleValList);
                }
                a_singleValList.Add(p_value);
            }
            catch (System.Exception)
            {
            }
        }

        public void AddRange(string p_key, ArrayList p_values)
        {
            try
            {
                ArrayList a_singleValList;
                if (!m_dictionary.TryGetValue(p_key, out a_singleValList))
                {
                    a_singleValList = new ArrayList();
                    m_dictionary.Add(p_key, a_singleValList);
                }
                foreach (var a_temp in p_values)
                    a_singleValList.Add(a_temp);
            }
            catch (System.Exception)
            {
            }
        }

        /// <summary>
        /// Removes only the first value that is equal to p_value. Nothing happens when the key or
        /// value is absent.
        /// </summary>
        public void Remove(string p_key, object p_value)
        {
            try
            {
                ArrayList a_singleValList;
                if (m_dictionary.TryGetValue(p_key, out a_singleValList))
                {
                    a_singleValList.Remove(p_value);
                    // Drops the key once its list empties, so Remove never leaves a key holding an
                    // empty list.
                    if (a_singleValList.Count == 0)
                        m_dictionary.Remove(p_key);
                }
            }
            catch (System.Exception)
            {
            }
        }

        public bool TryGetValue(string p_key, out ArrayList p_valueList)
        {
            bool a_retVal = false;
            p_valueList = new ArrayList();
            try
            {
                // On a miss, Dictionary.TryGetValue sets p_valueList to null, which replaces the
                // empty list made above. Callers should check the returned bool, not the list.
                if (m_dictionary.TryGetValue(p_key, out p_valueList))
                {
                    a_retVal = true;
                }
            }
            catch (System.Exception)
            {
            }
            return a_retVal;
        }
    }
}
