using TORTEZA.FileSystemItems;
using TORTEZA.FileSystemReader;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Security.Cryptography;
using System.Text;
using System.Xml;

namespace TORTEZA.FileSystemReaderManager
{
    public class FileSystemReaderManager
    {
        byte[] key;
        internal static log4net.ILog LogFile;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public FileSystemReaderManager()
        {
            // 16-byte key placeholder
            key = new byte[16];

            log4net.Config.XmlConfigurator.Configure();
        }

        /// <summary>
        /// This function tries to finds the type of the filesystem and 
        /// load the related FileSystemReader object.
        /// This is the entry point to load FileSystemReader object from any external applications.
        /// This function reads the input config and loads the dependant dll and its factory object
        /// and using the factory object creates the filesystem reader object and returns to the caller.
        /// </summary>
        /// <param name="p_objFileSystemReaderParams"></param>
        /// <returns></returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public IFileSystemReader GetFileSystemReader(FileSystemReaderParams p_objFileSystemReaderParams)
        {
            IFileSystemReader objFileSystemReader = null;
            string strFileSystemType = null;
            string strFirstBlockString = null;

            try
            {
                if (null != p_objFileSystemReaderParams && null != p_objFileSystemReaderParams.BootSectorBlock)
                {
                    strFirstBlockString = Encoding.UTF8.GetString(p_objFileSystemReaderParams.BootSectorBlock);

                    if (false == string.IsNullOrEmpty(strFirstBlockString))
                    {
                        strFileSystemType = GetFileSystemType(strFirstBlockString);
                    }

                    objFileSystemReader = GetReaderObject(p_objFileSystemReaderParams, strFileSystemType);
                }
            }
            catch (Exception ex)
            {
                LogFile.Error(ex.Message);
                LogFile.Error(ex.StackTrace);
            }

            return objFileSystemReader;
        }
        /// <summary>
        /// check whether the xml file is encrypted or not by checking wether it 
        /// starts with xml tag or not
        /// </summary>
        /// <param name="p_filePath">xml file path</param>
        /// <param name="xmlString">Output: XML string either encrypted or decrypted</param>
        /// <returns>bool: true if the file is encrypted</returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool IsXmlEncrypted(string p_filePath, out string xmlString)
        {
            bool isEncrypted = true;
            xmlString = null;
            if (false == string.IsNullOrEmpty(p_filePath) && true == File.Exists(p_filePath))
            {
                xmlString = System.IO.File.ReadAllText(p_filePath);
                if (xmlString.StartsWith("<?xml"))
                {
                    isEncrypted = false;
                }
            }
            return isEncrypted;
        }

        /// <summary>
        /// This function tries to decrypt the encrypted xml file and returns the decrypted content of xml
        /// Note: If the file is not encrypted, content of the same file will be returned as is.
        /// </summary>
        /// <param name="p_FilePath">encrypted xml file path</param>
        /// <returns>decrypted or as is content of xml file</returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private string DecryptXMLFile(string p_FilePath)
        {
            string strXml = string.Empty;
            try
            {
                if (IsXmlEncrypted(p_FilePath, out strXml))
                {

                    FileStream fsSource = new FileStream(p_FilePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite);

                    RijndaelManaged rijndael = new RijndaelManaged();


                    CryptoStream cryptStream = new CryptoStream(fsSource, rijndael.CreateDecryptor(key, key), CryptoStreamMode.Read);

                    StreamReader srReader = new StreamReader(cryptStream);
                    strXml = srReader.ReadToEnd();
                    cryptStream.Close();                    
                    fsSource.Close();                    
                }
            }
            catch (Exception ex)
            {
                FileSystemReaderManager.LogFile.Error(ex.Message);
                FileSystemReaderManager.LogFile.Error(ex.StackTrace);
            }
            return strXml;
        }

        /// <summary>
        /// This function finds the respective FileSystem's Reader object shall
        /// </summary>
        /// <param name="p_objFSReaderParams"></param>
        /// <param name="p_strFileSystemType"></param>
        /// <returns></returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private IFileSystemReader GetReaderObject(FileSystemReaderParams p_objFSReaderParams, string p_strFileSystemType)
        {
            IFileSystemReader objIFSReader = null;
            XmlNodeList nodeReaders = null;
            XmlDocument xmlDoc = null;
            String strFactoryName = null;
            String strDllName = null;
            string strXml = null;
            Assembly assembly = null;
            string readerPath = null;
            try
            {
                readerPath = Assembly.GetExecutingAssembly().Location;
                readerPath = readerPath.Substring(0, readerPath.LastIndexOf(System.IO.Path.DirectorySeparatorChar));                
                readerPath = readerPath + System.IO.Path.DirectorySeparatorChar + "XML" + System.IO.Path.DirectorySeparatorChar + "FileSystemReader.xml";

                xmlDoc = new XmlDocument();
                xmlDoc.XmlResolver = null;

                strXml = DecryptXMLFile(readerPath);

                xmlDoc.LoadXml(strXml);
                nodeReaders = xmlDoc.GetElementsByTagName("Reader");
                if (null != nodeReaders && nodeReaders.Count > 0)
                {
                    foreach (XmlNode node in nodeReaders)
                    {
                        if (node != null && node.Name.ToLower() == "Reader".ToLower() &&
                            node.Attributes["DllName"] != null && node.Attributes["FactoryName"] != null &&
                            node.Attributes["FSName"] != null && false == string.IsNullOrEmpty(p_strFileSystemType) &&
                            node.Attributes["FSName"].Value.ToLower().Contains(p_strFileSystemType.ToLower()) &&
                            p_strFileSystemType.ToLower() == node.Attributes["FSName"].Value.ToLower())
                        {
                            strFactoryName = node.Attributes["FactoryName"].Value;
                            strDllName = node.Attributes["DllName"].Value;
                            break;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                FileSystemReaderManager.LogFile.Error(ex.Message);
                FileSystemReaderManager.LogFile.Error(ex.StackTrace);
            }

            try
            {
                string dllName = Assembly.GetExecutingAssembly().Location;
                dllName = dllName.Remove(dllName.LastIndexOf(System.IO.Path.DirectorySeparatorChar) + 1);
                dllName = dllName + strDllName;
                assembly = Assembly.LoadFile(dllName);

            }
            catch (Exception)
            {
                
            }//try


            Type[] arrTypes = assembly.GetTypes();
            foreach (Type type in arrTypes)
            {
                try
                {
                    if (type.Name.Equals(strFactoryName) &&
                       type.IsInterface == false &&
                       type.IsClass == true &&
                        true == CheckBaseType(type))
                    {
                        if (null != type.BaseType)
                        {
                            if (true == type.BaseType.IsAbstract)
                            {
                                object[] parameterForTheMethod = new object[1];
                                parameterForTheMethod[0] = p_objFSReaderParams;

                                objIFSReader = (IFileSystemReader)Process(type, type.Name, "CreateInstance", parameterForTheMethod);
                                parameterForTheMethod = null;
                            }
                        }
                    }

                }
                catch (Exception ex)
                {
                    FileSystemReaderManager.LogFile.Error(ex.Message);
                    FileSystemReaderManager.LogFile.Error(ex.StackTrace);
                }
            }// for loop
            return objIFSReader;
        }

        /// <summary>
        /// This function finds the FileSystem type from the first sector block
        /// </summary>
        /// <param name="p_strBlock"></param>
        /// <returns></returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private string GetFileSystemType(string p_strBlock)
        {
            string strFileSystemType = null;
            if (false == string.IsNullOrEmpty(p_strBlock))
            {
                if (p_strBlock.Contains("NTFS"))
                {
                    strFileSystemType = "NTFS";
                }
                else if (p_strBlock.Contains("FAT32"))
                {
                    strFileSystemType = "FAT32";
                }
                else if (p_strBlock.Contains("FAT16"))
                {
                    strFileSystemType = "FAT16";
                }
                else if (p_strBlock.Contains("FAT"))
                {
                    strFileSystemType = "FAT";
                }
                else if (p_strBlock.Contains("EXT2"))
                {
                    strFileSystemType = "EXT2";
                }

                else if (p_strBlock.Contains("EXT3"))
                {
                    strFileSystemType = "EXT3";
                }
            }
            return strFileSystemType;
        }

        /// <summary>
        /// This function finds whether the input class's base class name is IFileSystemReaderFactory
        /// if it is not, then iteratively the this function finds the base class of the input object
        /// </summary>
        /// <param name="p_type"></param>
        /// <returns></returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool CheckBaseType(Type p_type)
        {
            if (null != p_type)
            {
                if (null != p_type.BaseType)
                {
                    if (0 != p_type.BaseType.Name.ToLower().CompareTo("object"))
                    {
                        if (0 == p_type.BaseType.Name.CompareTo("IFileSystemReaderFactory"))
                        {
                            return true;
                        }
                        else
                        {
                            return CheckBaseType(p_type.BaseType);
                        }
                    }
                    else
                    {
                        return false;
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// This function dynamically invokes the of the class that gets passed through and its 
        /// Entry point method
        /// </summary>
        /// <param name="p_type">Type of the class</param>
        /// <param name="className">Class Name that holds the Method to be invoked</param>
        /// <param name="methodName">Method Name that needs to be invoked</param>
        /// <param name="parameterForTheMethod">Parameters passed to the invoked method</param>
        /// <returns>object Returns the Object returned by the Invoked method</returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private object Process(Type p_type, string className, string methodName, object[] parameterForTheMethod)
        {
            object retValue = null;

            MethodInfo mObj = null;
            ConstructorInfo cObj = null;                        
            object appObj = null;
            Type appType = p_type;
            Type[] paramTypes;
            int intCounter = 0;

            try
            {
                paramTypes = new Type[parameterForTheMethod.GetUpperBound(0) + 1];

                foreach (Object item in parameterForTheMethod)
                {
                    if (null != item)
                    {
                        paramTypes[intCounter] = item.GetType();
                    }
                    intCounter++;
                }

                mObj = appType.GetMethod(methodName, paramTypes);
                cObj = appType.GetConstructor(Type.EmptyTypes);
                appObj = cObj.Invoke(null);
                retValue = mObj.Invoke(appObj, parameterForTheMethod);
            }
            catch (Exception)
            {
            }
            finally
            {
                mObj = null;                
                cObj = null;
                appObj = null;
                appType = null;
                paramTypes = null;
            }
            return retValue;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        static FileSystemReaderManager()
        {
            LogFile = log4net.LogManager.GetLogger("FileSystemReaderManager");
        }
    }
}
