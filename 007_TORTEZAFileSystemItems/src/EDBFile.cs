using System;
using System.Collections.Generic;

namespace TORTEZA.FileSystemItems
{
    /// <summary>
    /// Class that handles that holds metadata for a edb file object
    /// </summary>
    [Serializable]
    public class EDBFile : SysFile
    {
        string m_strSTMPath;
        List<long> m_lngSTMOffsets;
        List<long> m_lngSTMSizes;
        public string STMPath { get { return m_strSTMPath; } set { m_strSTMPath = value; } }
        public List<long> STMSizes { get { return m_lngSTMSizes; } set { m_lngSTMSizes = value; } }
        public List<long> STMOffsets { get { return m_lngSTMOffsets; } set { m_lngSTMOffsets = value;} }

        /// <summary>
        /// Constructor - empty
        /// </summary>
        public EDBFile()
        {
            STMPath = string.Empty;
            Offsets = null;
            Sizes = null;
        }
        /// <summary>
        /// Constructor - used to instantiate a EDBFile Object from a Sysfile
        /// </summary>
        /// <param name="p_objFile"></param>
        public EDBFile(SysFile p_objFile)
        {
            ActualSize = p_objFile.ActualSize;
            Created = p_objFile.Created;
            Deleted = p_objFile.Deleted;
            FileID = p_objFile.FileID;
            FilePath = p_objFile.FilePath;
            IsDataResident = p_objFile.IsDataResident;
            LastAccess = p_objFile.LastAccess;
            Modified = p_objFile.Modified;
            Name = p_objFile.Name;
            Offsets = p_objFile.Offsets;
            ParentFolderIDs = p_objFile.ParentFolderIDs;
            ParentFolderNames = p_objFile.ParentFolderNames;
            ShortName = p_objFile.ShortName;
            SizeOnDisk = p_objFile.SizeOnDisk;
            Sizes = p_objFile.Sizes;
            STMPath = string.Empty;
            STMOffsets = null;
            STMSizes = null;
        }
        
        /// <summary>
        /// Sets STM file metadatada if passed object is STM file. For each 
        /// EDBFile object that has metadata, get this info from this object.
        /// </summary>
        /// <param name="p_objFile">SysFile object</param>
        public void AddStmFileAttributes(SysFile p_objFile)
        {
            if ((p_objFile == null) || 
                ((!string.IsNullOrEmpty(p_objFile.Name)) && 
                (!p_objFile.Name.ToLower().EndsWith("stm"))))
            {
                return;
            }
            foreach (string strSysFilePath in p_objFile.FilePath)
            {
                if ((!string.IsNullOrEmpty(strSysFilePath)) && 
                    (strSysFilePath.ToLower().EndsWith("stm")))
                {
                    STMPath = strSysFilePath;
                    break;
                }
            }
            STMOffsets = p_objFile.Offsets;
            STMSizes = p_objFile.Sizes;
        }
    }

}
