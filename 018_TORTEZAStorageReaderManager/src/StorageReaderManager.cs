using System;
using log4net;
using log4net.Config;
using TORTEZA.FileSystemItems;
using TORTEZA.Storage;

namespace TORTEZA.StorageReaderManager
{
    /*********************************************************
    --Steps 
    1) Reflect on a storage dll and retrieve classes in the
    dll that are dervied from IStorageFactory (found in 
    TORTEZA.Storage.dll)    
    2) Pick the class whose name matches the factory class
    name passed in the storage reader parameters
    3) Call its CreateInstance method with the parameters 
    passed in the storage reader parameters
     
    *********************************************************/

    public class StorageReaderManager    
    {

        internal static ILog LogFile;

        static StorageReaderManager()
        {
            LogFile = LogManager.GetLogger("StorageManager");
        }
 
        /// <summary>
        /// Each new manager reads the log4net settings again from the application configuration
        /// file.
        /// </summary>
        public StorageReaderManager()
        {
            XmlConfigurator.Configure();
        }
 
        public IStorageReader GetStorageReader(StorageReaderParams p_objStorageParams)
        {
            IStorageReader objStorageReader = null;
            System.Reflection.Assembly assembly = null;
    
            // Load in assembly
            try
            {
                // LoadFile needs an absolute path. When loading fails, the error is logged and
                // null is returned instead of an exception being thrown.
                assembly = System.Reflection.Assembly.LoadFile(p_objStorageParams.DllPath);
            }
            catch(Exception ex)
            {
                LogFile.Error(ex.Message);
                return objStorageReader;
            }

            //Get all Types from assembly
            System.Type[] types = assembly.GetTypes();

            foreach(System.Type t in types)
            {

                //Filter classes
                try
                {

                    // The name comparison is ordinal and case-sensitive against the short type
                    // name, so types with the same name in different namespaces all match.
                    if( (t.Name.Equals(p_objStorageParams.FactoryClassName)) &&  
                        (t.IsInterface == false) && 
                        (t.IsClass) && 
                        (CheckBaseType(t)) &&
                        t.BaseType != null &&
                        t.BaseType.IsAbstract)
                    {                    
                        //Create the reader through the factory's CreateInstance method
                        // Every type that passes the filter overwrites the result, so if several
                        // match, the last one in GetTypes order is returned. A failed Process call
                        // also returns null here, which wipes out any earlier match.
                        objStorageReader = (IStorageReader)Process(t, t.Name,"CreateInstance", p_objStorageParams.Parameters);
                    }

                }
                catch(Exception ex)
                {
                    LogFile.Error(ex.Message);
                    LogFile.Error(ex.StackTrace);
                }
            }
      
            // Null means no matching factory was found or creation failed; the cause is only in
            // the log.
            return objStorageReader;
        }

        /// <summary>
        /// Walks up the base-type chain by simple type name, so a class qualifies if any ancestor
        /// is named IStorageFactory, whatever its namespace. The walk stops with false on a null
        /// type, a missing base, or on reaching a base named "object" in any letter case.
        /// </summary>
        private bool CheckBaseType(Type p_type)
        {
            if(p_type != null)
            {
                if(p_type.BaseType != null)
                {
                    if(p_type.BaseType.Name.ToLower().CompareTo("object") != 0)
                    {
                        if(p_type.BaseType.Name.CompareTo("IStorageFactory") == 0)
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
                else
                {
                    return false; 
                }
           }
           else
           {
                return false; 
           }
        }

        private object Process(System.Type p_type, string className,string methodName, object[] parameterForTheMethod)
        {
            object objReturn = null;
            System.Reflection.MethodInfo miMethodCall = null;
            System.Reflection.ConstructorInfo ciClassConstructor = null;
            object objFactoryInstance = null;
            Type t = p_type;
            Type[] types;
            int counter = 0;

            try
            {                
                //Create a type for each 
                //parameter that we are passing through
                types = new Type[parameterForTheMethod.GetUpperBound(0)+1];

                foreach(object obj in parameterForTheMethod)
                {
                    // A null argument leaves its slot in the types array null, which GetMethod
                    // does not accept, so the lookup fails and is logged instead of matching by
                    // position.
                    if (obj != null)
                    {
                        types[counter] = obj.GetType();
                    }
                    counter = counter + 1;
                }

                //Get Information about the method we are 
                //executing for the class we want to send in
                miMethodCall = t.GetMethod(methodName, types);

                //Get the default constructor for the class
                ciClassConstructor = t.GetConstructor(Type.EmptyTypes);

                //Execute the contructor of the class
                objFactoryInstance = ciClassConstructor.Invoke(null);

                //Execute method from class we want to 
                //execute but pass objFactoryInstance as 
                //instance parameter
                objReturn = miMethodCall.Invoke(objFactoryInstance, parameterForTheMethod);
                
            }
            catch(Exception e)
            {
                LogFile.Error(e.Message);
                LogFile.Error(e.StackTrace);
                if(  e.InnerException !=null )
                {
                    LogFile.Error("Inner Ex : " + e.InnerException);
                }

            }
            finally
            {
                miMethodCall = null;
                ciClassConstructor = null;
                objFactoryInstance = null;
                t = null;
                types = null;
            }

            return objReturn;
        }
        
    } //End Class StorageReaderManager   
}
