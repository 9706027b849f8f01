using System.Runtime.CompilerServices;
using TORTEZA.Storage;
using TORTEZA.FileSystemItems;

namespace TORTEZA.E01Reader
{
    /// <summary>
    /// Class that returns an instance of the E01Reader
    /// </summary>
    public class E01ReaderFactory : IStorageFactory
    {
        /// <summary>
        /// Function to create an instance of E01 Storage Reader after 
        /// validation.
        /// </summary>
        /// <param name="p_objStorageParams">StorageParams as parameter which has file system reader 
        /// parameters such as file location etc. Would use file system reader params
        /// to create respective file system reader.</param>
        /// <returns>Returns an instance of an IStorageReader which is an E01Reader.</returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public override IStorageReader CreateInstance(StorageParams p_objStorageParams)
        {
            IStorageReader objReader    =   null;
            E01Reader objE01Reader      =   null;

            // A null params object, null reader params or an empty drive path yields null rather
            // than an exception, so callers must check the result before use.
            if(p_objStorageParams != null && p_objStorageParams.FileSystemReaderParams != null &&
                !string.IsNullOrEmpty(p_objStorageParams.FileSystemReaderParams.DriveFilePath))
                objE01Reader    =   GenerateInstance(p_objStorageParams);

            // Widened to the interface only after construction; the reader constructor opens the
            // image and may throw, which propagates to the caller.
            objReader   =   objE01Reader;

            return objReader;
        }

        /// <summary>
        /// Helper function to create a E01Reader object
        /// </summary>
        /// <param name="p_objStorageParams">StorageParams holding the file system reader parameters.</param>
        /// <returns>E01Reader object</returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal E01Reader GenerateInstance(StorageParams p_objStorageParams)
        {
            // Construction opens the segment files and reads the boot sector immediately, so an
            // unreadable path fails here rather than on first read.
            return new E01Reader(p_objStorageParams.FileSystemReaderParams);
        }
    }
}
