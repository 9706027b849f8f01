using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using RuntimeSupport;

namespace DelegateProxies
{
    internal class DelegateResolver
    {
        internal delegate void ObjectHandler(object o);
        
        static DelegateResolver()
        {
            ModuleInitializer.Initialize();
            manifestModule = typeof(DelegateResolver).Assembly.ManifestModule;
        }

        public DelegateResolver()
        {
            ModuleInitializer.Initialize();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ResolveDelegates(int typemdt)
        {
            // 33554432 is 0x02000000, the TypeDef table token prefix, so typemdt is a row number.
            Type type = manifestModule.ResolveType(33554432 + typemdt);
            foreach (FieldInfo fieldInfo in type.GetFields())
            {
                // Adding 100663296 (0x06000000) turns each field token into a MethodDef token.
                // Field row n maps to method row n.
                MethodInfo method = (MethodInfo) manifestModule.ResolveMethod(fieldInfo.MetadataToken + 100663296);
                // Each static field of the type gets a delegate of that same type bound to the
                // matched method. The type must therefore be a delegate type whose fields are all
                // static.
                fieldInfo.SetValue(null, (MulticastDelegate)Delegate.CreateDelegate(type, method));
            }
        }
        

        internal static Module manifestModule;
    }
}
