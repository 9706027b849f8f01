using System;
using System.IO;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;

namespace TORTEZA.FileSystemItems
{
    /// <summary>
    /// Class that converts objects to string and string back to hex and viceversa
    /// </summary>
    public class ObjectConverter
    {
        #region Private Methods

        //Convert hex string to byte array
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private byte[] HexStringToByteArray(string Hex)
        {  
             byte[] Bytes = new byte[Hex.Length / 2];  
             int[] HexValue = new int[] { 0x00, 0x01, 0x02, 0x03, 0x04, 0x05, 0x06, 0x07, 0x08, 0x09,   
                          0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x0A, 0x0B, 0x0C, 0x0D, 0x0E, 0x0F   
                        };  
              
             try {  
              for (int x = 0, i = 0; i < Hex.Length; i += 2, x++)  
              {  
               Bytes[x] = (byte)(HexValue[Char.ToUpper(Hex[i + 0]) - '0'] << 4 |  
                        HexValue[Char.ToUpper(Hex[i + 1]) - '0']);  
              }  
             }  
             catch {  
             }  
              
             return Bytes;  
         }  

        /// <summary>
        /// Lets the formatter build only what ObjectToString writes for the file system items: their
        /// own types, lists of them, strings and primitive values. Any other type stops the read.
        /// </summary>
        private sealed class FileSystemItemsBinder : SerializationBinder
        {
            public override Type BindToType(string assemblyName, string typeName)
            {
                Type objType = Type.GetType(typeName + ", " + assemblyName);
                if (objType == null || !IsAllowed(objType))
                {
                    throw new SerializationException("Type not allowed in object metadata: " + typeName);
                }
                return objType;
            }

            private static bool IsAllowed(Type p_objType)
            {
                if (p_objType.IsArray)
                {
                    return IsAllowed(p_objType.GetElementType());
                }
                if (p_objType.IsGenericType)
                {
                    return p_objType.GetGenericTypeDefinition() == typeof(System.Collections.Generic.List<>)
                        && Array.TrueForAll(p_objType.GetGenericArguments(), IsAllowed);
                }
                return p_objType.Assembly == typeof(ObjectConverter).Assembly || p_objType.IsPrimitive
                    || p_objType == typeof(string) || p_objType == typeof(DateTime);
            }
        }
        #endregion
        /// <summary>
        /// Serialize string with object info. The resulting string has the format
        /// of sourceFilePath,objectType,hexString.
        /// </summary>
        /// <param name="p_strSourceFilePath">Source file path to the object to be serialized</param>
        /// <param name="p_Object">Object to serialize</param>
        /// <returns>String with full file path to the object and object type</returns>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public string ObjectToString(string p_strSourceFilePath, Object p_Object)
        {
            string strReturn = null;
            string strObjectType = null;
            string strHexString = null;
            MemoryStream objMemoryStream = null;
            BinaryFormatter objBinaryFormatter = null;
            byte[] arrBytes = null;

            if ((p_Object == null) || (string.IsNullOrEmpty(p_strSourceFilePath)))
            {
                return strReturn;
            }
            try
            {
                p_strSourceFilePath = p_strSourceFilePath.Replace(" ", "%20");
                strObjectType = p_Object.GetType().ToString().ToLower();
                objMemoryStream = new MemoryStream();
                objBinaryFormatter = new BinaryFormatter();
                objBinaryFormatter.Serialize(objMemoryStream, p_Object);
                objMemoryStream.Position = 0;
                arrBytes = new byte[objMemoryStream.Length];
                objMemoryStream.Read(arrBytes, 0, (int)objMemoryStream.Length);
                strHexString = BitConverter.ToString(arrBytes).Replace("-", string.Empty);
                strReturn = p_strSourceFilePath + "," + strObjectType + "," + strHexString;
            }
            catch (Exception)
            {
            }
            return strReturn;
        }
        /// <summary>
        /// Returns object from the hex serialized string object metatada
        /// </summary>
        /// <param name="p_String">String with full file path to the object and object type</param>
        /// <returns>Object that was serialized</returns>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public Object StringToObject(string p_String)
        {
            string strHexString = null;
            MemoryStream objMemoryStream = null;
            BinaryFormatter objBinaryFormatter = null;
            byte[] arrBytes = null;
            Object objReturn = null;
            if (string.IsNullOrEmpty(p_String))
            {
                return objReturn;
            }
            try
            {
                strHexString = p_String.Substring(p_String.LastIndexOf(",") + 1);
                arrBytes = HexStringToByteArray(strHexString);
                objMemoryStream = new MemoryStream(arrBytes);
                objBinaryFormatter = new BinaryFormatter();
                objBinaryFormatter.Binder = new FileSystemItemsBinder();
                objReturn = objBinaryFormatter.Deserialize(objMemoryStream);
            }
            catch (Exception)
            {
            }

            return objReturn;
        }
        /// <summary>
        /// Returns the source file path from the hex serialized string object metatada
        /// </summary>
        /// <param name="p_String">String with full file path to the object and object type</param>
        /// <returns>String with source file path</returns>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public string GetSourceFilePath(string p_String)
        {
            if (string.IsNullOrEmpty(p_String))
            {
                return string.Empty;
            }

            // The type and hex parts hold no comma, so the path ends at the second comma from the end.
            return p_String.Substring(0, p_String.LastIndexOf(",", p_String.LastIndexOf(",") - 1));
        }
    }
}
