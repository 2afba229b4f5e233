/*
 * Resolves a type from an assembly simple name and a type name, returning null when either cannot
 * be found.
 */
using System;
using System.Reflection;

namespace DevExpress.Xpo.Metadata.Helpers {
    public abstract class XPTypeActivator {
        public static Type GetType(string assemblyName, string typeName) {
            Assembly assembly = null;
            foreach(Assembly asm in AppDomain.CurrentDomain.GetAssemblies()) {
                if(asm.GetName().Name == assemblyName) {
                    assembly = asm;
                    break;
                }
            }
            // Assemblies that are already loaded are preferred, and a load by partial name is
            // attempted only when none matches.
            if(assembly == null)
                assembly = Assembly.LoadWithPartialName(assemblyName);
            if(assembly != null)
                return assembly.GetType(typeName);
            return null;
        }
    }
}
