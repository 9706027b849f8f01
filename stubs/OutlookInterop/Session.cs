// Stand-in for Microsoft Outlook (a host program reached over COM through Microsoft.Office.Interop.Outlook).
// It is a plain in-process host: it holds the stores, folders and items its caller puts in (NameSpace.AddStore,
// Folders.Add, Items.Add, Attachments.Add, as in Outlook's own object model), answers GetTable and
// AdvancedSearch with a folder's items without evaluating the filter, and raises AdvancedSearchComplete
// afterwards on the caller's synchronization context (or a pool thread), as Outlook does. No COM.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Threading;

namespace Microsoft.Office.Interop.Outlook
{
    public enum OlItemType { olMailItem = 0, olAppointmentItem = 1, olContactItem = 2, olTaskItem = 3, olJournalItem = 4, olNoteItem = 5 }

    public enum OlTableContents { olUserItems = 0, olHiddenItems = 1 }

    public delegate void ApplicationEvents_11_AdvancedSearchCompleteEventHandler(Search SearchObject);

    public delegate void ApplicationEvents_11_AdvancedSearchStoppedEventHandler(Search SearchObject);

    /// <summary>
    /// Connection to the running Outlook. Every Application shares the one MAPI session, as every
    /// "new Outlook.Application()" attaches to the same Outlook process.
    /// </summary>
    public class Application
    {
        private static readonly NameSpace s_objSession = new NameSpace();
        private bool m_bQuit;

        /// <summary>
        /// Version of the Outlook installed on this machine, e.g. "12.0.0.6423"; null means no Outlook is
        /// installed, and creating an Application then fails as COM does ("Class not registered").
        /// </summary>
        public static string InstalledVersion { get; set; }

        public Application()
        {
            if (InstalledVersion == null)
                throw new COMException("Class not registered", unchecked((int)0x80040154));
        }

        public event ApplicationEvents_11_AdvancedSearchCompleteEventHandler AdvancedSearchComplete;

        public event ApplicationEvents_11_AdvancedSearchStoppedEventHandler AdvancedSearchStopped;

        public string Version
        {
            get { return InstalledVersion; }
        }

        public NameSpace Session
        {
            get { return s_objSession; }
        }

        /// <summary>Only "MAPI" exists.</summary>
        public NameSpace GetNamespace(string Type)
        {
            if (!string.Equals(Type, "MAPI", StringComparison.OrdinalIgnoreCase))
                throw new COMException("Unknown namespace type " + Type);
            return s_objSession;
        }

        /// <summary>
        /// Starts a search in the folder named by Scope (its quoted FolderPath) and, when SearchSubFolders
        /// is true, its subfolders. The results are the items there; Filter is kept but not evaluated.
        /// AdvancedSearchComplete (or AdvancedSearchStopped after Stop) follows once this call has returned.
        /// </summary>
        public Search AdvancedSearch(string Scope, object Filter, object SearchSubFolders, object Tag)
        {
            if (m_bQuit)
                throw new COMException("The RPC server is unavailable.", unchecked((int)0x800706BA));
            MAPIFolder l_objFolder = s_objSession.FindFolder(Scope.Trim().Trim('\''));
            if (l_objFolder == null)
                throw new COMException("The operation failed. Scope not found: " + Scope);

            List<object> l_objItems = new List<object>();
            l_objFolder.CollectItems(l_objItems, Convert.ToBoolean(SearchSubFolders));
            Search l_objSearch = new Search(Convert.ToString(Tag), new Results(l_objItems));

            SendOrPostCallback l_objRaise = delegate { RaiseSearchEnd(l_objSearch); };
            SynchronizationContext l_objContext = SynchronizationContext.Current;
            if (l_objContext != null)
                l_objContext.Post(l_objRaise, null);
            else
                ThreadPool.QueueUserWorkItem(delegate { l_objRaise(null); });
            return l_objSearch;
        }

        /// <summary>Ends this connection; later searches through it fail.</summary>
        public void Quit()
        {
            m_bQuit = true;
        }

        /// <summary>
        /// Calls each event sink; a sink's exception goes back to Outlook, which ignores it, so the other
        /// sinks still run.
        /// </summary>
        private void RaiseSearchEnd(Search p_objSearch)
        {
            Delegate l_objHandlers = p_objSearch.Stopped ? (Delegate)AdvancedSearchStopped : AdvancedSearchComplete;
            if (l_objHandlers == null)
                return;
            foreach (Delegate l_objHandler in l_objHandlers.GetInvocationList())
            {
                try
                {
                    l_objHandler.DynamicInvoke(p_objSearch);
                }
                catch (Exception)
                {
                }
            }
        }
    }

    /// <summary>The MAPI session: the stores of the profile.</summary>
    public class NameSpace
    {
        private readonly Stores m_objStores = new Stores();

        internal NameSpace()
        {
        }

        public NameSpace Session
        {
            get { return this; }
        }

        public Stores Stores
        {
            get { return m_objStores; }
        }

        /// <summary>The first store added to the profile, or null when there is none.</summary>
        public Store DefaultStore
        {
            get { return m_objStores.Count > 0 ? m_objStores[1] : null; }
        }

        /// <summary>The folder the user picks in the folder picker; null means the user cancels.</summary>
        public MAPIFolder FolderToPick { get; set; }

        /// <summary>Adds the personal folders file at the given path to the profile, as an empty store.</summary>
        public void AddStore(object Store)
        {
            string l_strPath = Convert.ToString(Store);
            foreach (Store l_objStore in m_objStores)
            {
                if (string.Equals(l_objStore.FilePath, l_strPath, StringComparison.OrdinalIgnoreCase))
                    return;
            }
            m_objStores.Add(new Store(l_strPath));
        }

        /// <summary>Takes the store whose root folder is given out of the profile.</summary>
        public void RemoveStore(MAPIFolder Folder)
        {
            m_objStores.Remove(Folder.StoreID);
        }

        /// <summary>Shows the folder picker; returns the folder the user picks, or null.</summary>
        public MAPIFolder PickFolder()
        {
            return FolderToPick;
        }

        /// <summary>The item with the given entry id in the given store (any store when EntryIDStore is missing).</summary>
        public object GetItemFromID(string EntryIDItem, object EntryIDStore = null)
        {
            string l_strStoreID = EntryIDStore as string;
            foreach (Store l_objStore in m_objStores)
            {
                if (!string.IsNullOrEmpty(l_strStoreID) && l_objStore.StoreID != l_strStoreID)
                    continue;
                object l_objItem = l_objStore.GetRootFolder().FindItem(EntryIDItem);
                if (l_objItem != null)
                    return l_objItem;
            }
            throw new COMException("The operation failed. An object could not be found.", unchecked((int)0x8004010F));
        }

        internal MAPIFolder FindFolder(string p_strFolderPath)
        {
            foreach (Store l_objStore in m_objStores)
            {
                MAPIFolder l_objFolder = l_objStore.GetRootFolder().FindFolder(p_strFolderPath);
                if (l_objFolder != null)
                    return l_objFolder;
            }
            return null;
        }
    }

    /// <summary>One personal folders file of the profile.</summary>
    public class Store
    {
        private readonly Folder m_objRootFolder;

        internal Store(string p_strFilePath)
        {
            FilePath = p_strFilePath;
            StoreID = Guid.NewGuid().ToString("N").ToUpperInvariant();
            IsInstantSearchEnabled = true;
            m_objRootFolder = new Folder(this, null, System.IO.Path.GetFileNameWithoutExtension(p_strFilePath), OlItemType.olMailItem);
        }

        public string FilePath { get; private set; }

        public string StoreID { get; private set; }

        /// <summary>Whether Windows Search indexes this store; true unless the caller turns it off.</summary>
        public bool IsInstantSearchEnabled { get; set; }

        public MAPIFolder GetRootFolder()
        {
            return m_objRootFolder;
        }
    }

    /// <summary>The stores of the profile; the indexer counts from 1.</summary>
    public class Stores : IEnumerable
    {
        private readonly List<Store> m_objStores = new List<Store>();

        public int Count
        {
            get { return m_objStores.Count; }
        }

        public Store this[object Index]
        {
            get { return m_objStores[Convert.ToInt32(Index) - 1]; }
        }

        internal void Add(Store p_objStore)
        {
            m_objStores.Add(p_objStore);
        }

        internal void Remove(string p_strStoreID)
        {
            m_objStores.RemoveAll(s => s.StoreID == p_strStoreID);
        }

        public IEnumerator GetEnumerator()
        {
            return m_objStores.GetEnumerator();
        }
    }

    /// <summary>A running or finished AdvancedSearch.</summary>
    public class Search
    {
        internal Search(string p_strTag, Results p_objResults)
        {
            Tag = p_strTag;
            Results = p_objResults;
        }

        public string Tag { get; private set; }

        public Results Results { get; private set; }

        internal bool Stopped { get; private set; }

        /// <summary>Stops the search: AdvancedSearchStopped is raised instead of AdvancedSearchComplete.</summary>
        public void Stop()
        {
            Stopped = true;
        }
    }

    /// <summary>The items a search found; the indexer counts from 1.</summary>
    public class Results : IEnumerable
    {
        private readonly List<object> m_objItems;

        internal Results(List<object> p_objItems)
        {
            m_objItems = p_objItems;
        }

        public int Count
        {
            get { return m_objItems.Count; }
        }

        public object this[object Index]
        {
            get { return m_objItems[Convert.ToInt32(Index) - 1]; }
        }

        public IEnumerator GetEnumerator()
        {
            return m_objItems.GetEnumerator();
        }
    }

    /// <summary>
    /// Rows of a folder's items with Outlook's default columns: 1 EntryID, 2 Subject, 3 CreationTime,
    /// 4 LastModificationTime, 5 MessageClass.
    /// </summary>
    public class Table
    {
        private readonly List<object> m_objItems;
        private int m_intNext;

        internal Table(List<object> p_objItems)
        {
            m_objItems = p_objItems;
        }

        public bool EndOfTable
        {
            get { return m_intNext >= m_objItems.Count; }
        }

        public Row GetNextRow()
        {
            if (EndOfTable)
                return null;
            OutlookItem l_objItem = (OutlookItem)m_objItems[m_intNext++];
            return new Row(new object[] { l_objItem.EntryID, l_objItem.Subject, l_objItem.CreationTime, l_objItem.LastModificationTime, l_objItem.MessageClass });
        }
    }

    /// <summary>One row of a Table; columns count from 1.</summary>
    public class Row
    {
        private readonly object[] m_objValues;

        internal Row(object[] p_objValues)
        {
            m_objValues = p_objValues;
        }

        public object this[object Index]
        {
            get { return m_objValues[Convert.ToInt32(Index) - 1]; }
        }
    }
}
