namespace MelvaNo
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Reflection;

    /// <summary>
    /// Loads assemblies shipped as embedded resources of this library and hands them to the
    /// AssemblyResolve handler by full name, so the library works without the dll beside it.
    /// </summary>
    public static class EmbeddedAssembly
    {
        static readonly Dictionary<string, Assembly> loaded = new Dictionary<string, Assembly>();

        /// <summary>
        /// fileName is the name the assembly ships under; an assembly of that name already loaded
        /// is used as it is. A missing resource leaves nothing registered.
        /// </summary>
        public static void Load(string embeddedResource, string fileName)
        {
            lock (loaded)
            {
                string simpleName = Path.GetFileNameWithoutExtension(fileName);
                foreach (Assembly assembly in AppDomain.CurrentDomain.GetAssemblies())
                {
                    if (assembly.GetName().Name == simpleName)
                    {
                        loaded[assembly.FullName] = assembly;
                        return;
                    }
                }

                using (Stream stream = Assembly.GetExecutingAssembly().GetManifestResourceStream(embeddedResource))
                {
                    if (stream == null)
                        return;
                    byte[] bytes = new byte[stream.Length];
                    stream.Read(bytes, 0, bytes.Length);
                    Assembly assembly = Assembly.Load(bytes);
                    loaded[assembly.FullName] = assembly;
                }
            }
        }

        /// <summary>
        /// Null when no loaded assembly has that full name.
        /// </summary>
        public static Assembly Get(string assemblyFullName)
        {
            lock (loaded)
            {
                Assembly assembly;
                return loaded.TryGetValue(assemblyFullName, out assembly) ? assembly : null;
            }
        }
    }
}
