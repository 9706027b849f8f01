using System;
using System.IO;

namespace TORTEZA.FileSystemItems
{
    /// <summary>
    /// Class used to hold storage reader parameters
    /// </summary>
    public class StorageReaderParams
    {
        //Dll path
        private string m_strDllPath;
        //Factory class name
        private string m_strFactoryClassName;
        //Parameters
        private object[] m_objParameters;
        //Storage Params
        private StorageParams m_objStorageParams;
        //Type of scan
        private ScanType m_enmScanType;

        /// <summary>
        /// Dll Path
        /// </summary>
        public string DllPath { get { return m_strDllPath; } set { m_strDllPath = value; } }
        /// <summary>
        /// FactoryClassName
        /// </summary>
        public string FactoryClassName { get { return m_strFactoryClassName; } set { m_strFactoryClassName = value; } }
        /// <summary>
        /// Array of parameters
        /// </summary>
        public object[] Parameters { get { return m_objParameters; } set { m_objParameters = value; } }
        /// <summary>
        /// Storage parameters
        /// </summary>
        public StorageParams StorageParams { get { return m_objStorageParams; } set { m_objStorageParams = value; } }
        /// <summary>
        /// Type of scan that would be perform OnDemand or full scan
        /// </summary>
        public ScanType ScanType { get { return m_enmScanType; } set { m_enmScanType = value; } }
    }
}
