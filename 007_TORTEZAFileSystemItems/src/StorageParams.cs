namespace TORTEZA.FileSystemItems
{
    /// <summary>
    /// Class used for containing parameters to create FileSystemReader object
    /// </summary>
    public class StorageParams
    {
        //file system reader params
        private FileSystemReaderParams m_objFileSystemReaderParams;

        /// <summary>
        /// FileSystemReaderParams
        /// </summary>
        public FileSystemReaderParams FileSystemReaderParams { get { return m_objFileSystemReaderParams; } set { m_objFileSystemReaderParams = value; } }
    }
}
