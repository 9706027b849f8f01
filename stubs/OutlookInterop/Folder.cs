// Stand-in for Microsoft Outlook's folders (Microsoft.Office.Interop.Outlook MAPIFolder/Folder, COM in the
// real product): a folder holds the items and subfolders its caller adds.
using System;
using System.Collections;
using System.Collections.Generic;

namespace Microsoft.Office.Interop.Outlook
{
    /// <summary>A folder of a store.</summary>
    public class MAPIFolder
    {
        private readonly Store m_objStore;
        private readonly Folders m_objFolders;
        private readonly Items m_objItems;

        internal MAPIFolder(Store p_objStore, MAPIFolder p_objParent, string p_strName, OlItemType p_enumDefaultItemType)
        {
            m_objStore = p_objStore;
            Parent = p_objParent;
            Name = p_strName;
            DefaultItemType = p_enumDefaultItemType;
            EntryID = Guid.NewGuid().ToString("N").ToUpperInvariant();
            m_objFolders = new Folders(this);
            m_objItems = new Items(this);
        }

        public string Name { get; private set; }

        public string EntryID { get; private set; }

        public string StoreID
        {
            get { return m_objStore.StoreID; }
        }

        public Store Store
        {
            get { return m_objStore; }
        }

        /// <summary>The parent folder, or null for a store's root folder.</summary>
        public object Parent { get; private set; }

        public OlItemType DefaultItemType { get; private set; }

        /// <summary>Path such as \\Store\Inbox.</summary>
        public string FolderPath
        {
            get { return Parent == null ? @"\\" + Name : ((MAPIFolder)Parent).FolderPath + @"\" + Name; }
        }

        public string FullFolderPath
        {
            get { return FolderPath; }
        }

        public Folders Folders
        {
            get { return m_objFolders; }
        }

        public Items Items
        {
            get { return m_objItems; }
        }

        /// <summary>
        /// A table of this folder's items (olUserItems: all of them; olHiddenItems: none). The filter is
        /// kept by Outlook's query engine in the real product; the stand-in does not evaluate it.
        /// </summary>
        public Table GetTable(object Filter = null, object TableContents = null)
        {
            List<object> l_objItems = new List<object>();
            if (TableContents == null || (OlTableContents)TableContents == OlTableContents.olUserItems)
                l_objItems.AddRange(m_objItems.List);
            return new Table(l_objItems);
        }

        internal void CollectItems(List<object> p_objItems, bool p_bSubFolders)
        {
            p_objItems.AddRange(m_objItems.List);
            if (!p_bSubFolders)
                return;
            foreach (MAPIFolder l_objFolder in m_objFolders)
                l_objFolder.CollectItems(p_objItems, true);
        }

        internal object FindItem(string p_strEntryID)
        {
            foreach (OutlookItem l_objItem in m_objItems.List)
            {
                if (l_objItem.EntryID == p_strEntryID)
                    return l_objItem;
            }
            foreach (MAPIFolder l_objFolder in m_objFolders)
            {
                object l_objItem = l_objFolder.FindItem(p_strEntryID);
                if (l_objItem != null)
                    return l_objItem;
            }
            return null;
        }

        internal MAPIFolder FindFolder(string p_strFolderPath)
        {
            if (string.Equals(FolderPath, p_strFolderPath, StringComparison.OrdinalIgnoreCase))
                return this;
            foreach (MAPIFolder l_objFolder in m_objFolders)
            {
                MAPIFolder l_objFound = l_objFolder.FindFolder(p_strFolderPath);
                if (l_objFound != null)
                    return l_objFound;
            }
            return null;
        }
    }

    /// <summary>Every folder the stand-in creates is a Folder, as in Outlook 2007 and later.</summary>
    public class Folder : MAPIFolder
    {
        internal Folder(Store p_objStore, MAPIFolder p_objParent, string p_strName, OlItemType p_enumDefaultItemType)
            : base(p_objStore, p_objParent, p_strName, p_enumDefaultItemType)
        {
        }
    }

    /// <summary>The subfolders of a folder.</summary>
    public class Folders : IEnumerable
    {
        private readonly MAPIFolder m_objParent;
        private readonly List<MAPIFolder> m_objFolders = new List<MAPIFolder>();

        internal Folders(MAPIFolder p_objParent)
        {
            m_objParent = p_objParent;
        }

        /// <summary>Creates a subfolder; Type is its OlItemType (default: the parent's).</summary>
        public MAPIFolder Add(string Name, object Type = null)
        {
            OlItemType l_enumType = Type == null ? m_objParent.DefaultItemType : (OlItemType)Type;
            Folder l_objFolder = new Folder(m_objParent.Store, m_objParent, Name, l_enumType);
            m_objFolders.Add(l_objFolder);
            return l_objFolder;
        }

        public IEnumerator GetEnumerator()
        {
            return m_objFolders.GetEnumerator();
        }
    }

    /// <summary>The items of a folder.</summary>
    public class Items : IEnumerable
    {
        private readonly MAPIFolder m_objFolder;
        internal readonly List<object> List = new List<object>();

        internal Items(MAPIFolder p_objFolder)
        {
            m_objFolder = p_objFolder;
        }

        /// <summary>Creates a new item of the given OlItemType (default: the folder's) in this folder.</summary>
        public object Add(object Type = null)
        {
            OlItemType l_enumType = Type == null ? m_objFolder.DefaultItemType : (OlItemType)Type;
            OutlookItem l_objItem;
            switch (l_enumType)
            {
                case OlItemType.olAppointmentItem: l_objItem = new AppointmentItem(); break;
                case OlItemType.olContactItem: l_objItem = new ContactItem(); break;
                case OlItemType.olTaskItem: l_objItem = new TaskItem(); break;
                case OlItemType.olJournalItem: l_objItem = new JournalItem(); break;
                case OlItemType.olNoteItem: l_objItem = new NoteItem(); break;
                default: l_objItem = new MailItem(); break;
            }
            l_objItem.Parent = m_objFolder;
            List.Add(l_objItem);
            return l_objItem;
        }

        public IEnumerator GetEnumerator()
        {
            return List.GetEnumerator();
        }
    }
}
