using System;
using System.Collections.Generic;
using System.Collections;
using System.Linq;
using SYSLocalLibrary;
using System.Threading;
using Logger;

namespace SelriVel.Search.FastSearch
{
    /// <summary>
    /// This is type of messaging item.
    /// </summary>
    [Serializable]
    public enum MessagingItemType
    {
        /// <summary>
        /// Mail item.
        /// </summary>
        MAIL = 0,
        /// <summary>
        /// Contact item.
        /// </summary>
        CONTACTITEM = 1,
        /// <summary>
        /// Attachment.
        /// </summary>
        ATTACHMENT = 2,

        /// <summary>
        /// None type.
        /// </summary>
        NONE = 3
    }

    /// <summary>
    /// Defines type of filter.
    /// </summary>
    [Serializable]

    public enum FilterType
    {
        /// <summary>
        /// None type.
        /// </summary>        
        None,

        /// <summary>
        /// Global filter.
        /// </summary>
        Global
    }

    /// <summary>
    /// Defines outlook version.
    /// </summary>
    public enum OutlookVersion
    {
        /// <summary>
        /// Version None
        /// </summary>
        NONE,
        /// <summary>
        /// Outlook 95 Version
        /// </summary>
        Outlook95,

        /// <summary>
        /// Outlook 97 Version
        /// </summary>
        Outlook97,

        /// <summary>
        /// Outlook 2000 Version
        /// </summary>

        Outlook2000,

        /// <summary>
        /// Outlook 2002 Version
        /// </summary>
        Outlook2002,

        /// <summary>
        /// Outlook 2003 Version
        /// </summary>
        Outlook2003,

        /// <summary>
        /// Outlook 2007 Version
        /// </summary>
        Outlook2007,

        /// <summary>
        /// Outlook 2010 Version
        /// </summary>
        Outlook2010,

        /// <summary>
        /// Outlook 2013 Version
        /// </summary>
        Outlook2013
    }



    /// <summary>
    /// All common variables are defined in this class.
    /// </summary>
    public static class Common
    {
        #region fields
        /*Common constant*/
        public const int KB_UNIT = 1024;
        /// <summary>
        /// Normal view name.
        /// </summary>
        public const string NORMAL_VIEW = "normal view";

        /// <summary>
        /// Graphical View name.
        /// </summary>
        public const string GRAPHICAL_VIEW = "graphical view";

        /// <summary>
        /// Name of the mail tab control.
        /// </summary>
        public const string TAB_CONTROL_MAIL = "MAIL";

        /// <summary>
        /// Name of the attachment tab control.
        /// </summary>
        public const string TAB_CONTROL_ATTACHMENT = "ATTACHMENT";

        /// <summary>
        /// Name of the mail search result panel.
        /// </summary>
        public const string TAB_CONTROL_PNL_MAIL = "tabControlPnlMailSearchResult";

        /// <summary>
        /// Name of the attachment search result panel.
        /// </summary>
        public const string TAB_CONTROL_PNL_ATTACHMENT = "tabControlPnlAttachmentSearchResult";


        /// <summary>
        /// This stores all the tokens use for highliting all controls.
        /// </summary>
        public static Dictionary<MessagingItemType, MultimapDictionary> m_highlightingTokensDictionary = null;

        /// <summary>
        /// Holds parameters passed to the Fast search control.
        /// </summary>
        public static FastSerachInputParams m_objFastSearchInputParams = null;

        /// <summary>
        /// Holds an instance of exception logger passed by main application.
        /// </summary>
        public static ExceptionLogger m_objLogger = null;

        /// <summary>
        /// Resource reader
        /// </summary>
        public static ClassResourceManager m_objResorceReader = null;

        /// <summary>
        /// Used for deletion of existing tabs
        /// </summary>
        /// <remarks>
        /// This variable "m_strItemType" will be used from Main/Search Application/Search/Properties/Settings.Designer.cs 
        /// class from the default settings.
        /// In this class, Search is an aggregate object, so no need to add this variable string object as no other way to pass message,
        /// wheather tab close will be mail or not.
        /// All the used setting parameters will be available in new ToolStrip events using, where event sender is toolstrip object.
        /// </remarks>
        public static string ITEMTYPE = "ItemType";

        /// <summary>
        /// Used for deletion of existing tabs
        /// </summary>
        /// <remarks>
        /// This variable "m_strItemType" will be used from Main/Search Application/Search/Properties/Settings.Designer.cs 
        /// class from the default settings.
        /// In this class, Search is an aggregate object, so no need to add this variable string object as no other way to pass message,
        /// wheather tab close will be mail or not.
        /// All the used setting parameters will be available in new ToolStrip events using, where event sender is toolstrip object.
        /// </remarks>
        public static string ATTACHMENT = TAB_CONTROL_ATTACHMENT;

        /// <summary>
        /// m_strFolderID
        /// </summary>
        public static string FOLDER_ID = "m_strFolderID";

        /// <summary>
        /// m_strReaderID
        /// </summary>
        public static string READER_ID = "m_strReaderID";

        #region FORE COLORS
        /// <summary>
        /// Highlight text color.
        /// </summary>
        public static System.Drawing.Color m_textHighlightColor = System.Drawing.Color.Yellow;

        /// <summary>
        /// All extended controls back color  
        /// </summary>
        public static System.Drawing.Color m_formBackColor = System.Drawing.Color.FromArgb(227, 239, 255);

        /// <summary>
        /// ES Header back color
        /// </summary>
        public static System.Drawing.Color m_HeaderBackColor =System.Drawing.Color.FromArgb(191, 219, 255);

        /// <summary>
        /// Border colour used together with the form and header back colours above.
        /// </summary>
        public static System.Drawing.Color m_BorderColor =System.Drawing.Color.FromArgb(101, 147, 207);

         /// <summary>
         /// Fast search label color.
         /// </summary>
        public static System.Drawing.Color m_FilterLabelColor = System.Drawing.Color.FromArgb(55, 66, 158);

        /// <summary>
        /// Malout highlighted control color.
        /// </summary>
        public static System.Drawing.Color m_ControlHighlightingColor = System.Drawing.Color.FromArgb(250, 209, 135);

        /// <summary>
        /// Month-first, four-digit year, for example 03/07/2014; uses "/" as a custom format, so
        /// the current culture's date separator is substituted unless an invariant culture is
        /// passed when formatting.
        /// </summary>
        internal static string DateTimeFormat = "MM/dd/yyyy";
        #endregion

        #endregion

        /// <summary>
        /// Gets (or sets) a value whose corresponding key is the passed value.
        /// </summary>
        /// <typeparam name="K">Type of key.</typeparam>
        /// <typeparam name="V">Type of value.</typeparam>
        /// <param name="instance">IDictionary object.</param>
        /// <param name="value">Value whose corresponsing key is to be found.</param>
        /// <param name="key">Key against the value passed.</param>
        /// <returns>Wheather value found.</returns>
        public static bool TryGetKey<K, V>(IDictionary<K, V> instance, V value, out K key)
        {
            // Linear scan in the dictionary's enumeration order; when several keys hold equal
            // values, the first one met is returned.
            foreach (KeyValuePair<K, V> item in instance)
            {
                // Calls Equals on the stored value, so a null value inside the dictionary throws
                // NullReferenceException, and a null instance throws before the loop.
                if (!item.Value.Equals(value))
                {
                    continue;
                }
                key = item.Key;
                return true;
            }
            // When no value matches, including on an empty dictionary, key is default(K) and the
            // result is false.
            key = default(K);
            return false;
        }
        
        /// <summary>
        /// Convert a string to byte array
        /// </summary>
        /// <param name="str"></param>
        /// <returns>byte array of string</returns>
        private static byte[] GetBytes(System.String str)
        {
            byte[] bytes = null;
            try
            {
                // Two bytes per char in UTF-16 code units with no encoding conversion, for example
                // "ab" gives 4 bytes; a null string throws here.
                bytes = new byte[str.Length * 2];
                System.Buffer.BlockCopy(str.ToCharArray(), 0, bytes, 0, bytes.Length);
            }
            catch (System.Exception ex)
            {
                throw ex;
            }

            return bytes;
        }


        /// <summary>
        /// Lazily creates the single shared resource manager used for the panel's localized texts.
        /// </summary>
        public class ResourceReader
        {
            private static readonly object s_lock = new object();

            private ResourceReader()
            {
            }

            /// <summary>
            /// The namespace is only used on the first call; later calls return the existing
            /// manager and ignore the argument.
            /// </summary>
            public static ClassResourceManager GetInstance(
                                           string p_strFullyQualifiedNamespace
                                           )
            {
                try
                {
                    object _lock = s_lock;
                    // The check and the creation run under one lock so that two threads starting
                    // together cannot each create a manager.
                    Monitor.Enter(_lock);
                    try
                    {
                        if (Common.m_objResorceReader == null)
                        {
                            // The resource base name is the passed namespace followed by
                            // ".SysFastSearchUI", looked up in this assembly; for example "A.B"
                            // gives "A.B.SysFastSearchUI".
                            Common.m_objResorceReader = new ClassResourceManager(
                                                                p_strFullyQualifiedNamespace + ".SysFastSearchUI",
                                                                typeof(Common).Assembly);

                        }
                    }
                    finally
                    {
                        Monitor.Exit(_lock);
                    }
                }
                catch (System.Exception oError)
                {
                    throw oError;
                }

                // Read after the lock is released; this is the instance created above or one
                // assigned earlier to the static field.
                return Common.m_objResorceReader;
            }
        }

        public class CreateLogger
        {
            private static readonly object s_lock = new object();

            private CreateLogger()
            {
            }

            /// <summary>
            /// Lazily creates the single shared exception logger, guarded by its own lock.
            /// </summary>
            public static ExceptionLogger GetInstance()
            {
                try
                {
                    object _lock = s_lock;
                    Monitor.Enter(_lock);
                    try
                    {
                        // A logger assigned to m_objLogger from outside beforehand is kept, not
                        // replaced.
                        if (Common.m_objLogger == null)
                        {
                            // The logger always receives this namespace name, regardless of which
                            // caller triggers its creation.
                            Common.m_objLogger = new ExceptionLogger("SelriVel.Search.FastSearch");
                        }
                    }
                    finally
                    {
                        Monitor.Exit(_lock);
                    }
                }
                catch (System.Exception oError)
                {
                    throw oError;
                }

                return Common.m_objLogger;
            }
        }
    }
}
