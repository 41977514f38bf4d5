namespace AxDltIdAx4Lib
{
    /// <summary>
    /// Where there is no COM (Mono off Windows), AxHost cannot create an ActiveX control, so the
    /// wrappers take their control object from a managed class of the program that carries the
    /// control's CLSID as its Guid, the way CreateObject finds a class by its identity.
    /// </summary>
    internal static class ControlObject
    {
        public static readonly bool ComAvailable =
            System.Environment.OSVersion.Platform == System.PlatformID.Win32NT && System.Type.GetType("Mono.Runtime") == null;

        /// <summary>
        /// Looks in the loaded assemblies, then in the .dll files beside the program, for a
        /// creatable class whose Guid is clsid. Returns null when none is found.
        /// </summary>
        public static object Create(string clsid)
        {
            System.Guid guid = new System.Guid(clsid);
            System.Collections.Generic.List<System.Reflection.Assembly> assemblies =
                new System.Collections.Generic.List<System.Reflection.Assembly>(System.AppDomain.CurrentDomain.GetAssemblies());
            foreach (string file in System.IO.Directory.GetFiles(System.AppDomain.CurrentDomain.BaseDirectory, "*.dll"))
            {
                try { assemblies.Add(System.Reflection.Assembly.LoadFrom(file)); }
                catch (System.Exception) { }
            }
            foreach (System.Reflection.Assembly assembly in assemblies)
            {
                System.Type[] types;
                try { types = assembly.GetTypes(); }
                catch (System.Exception) { continue; }
                foreach (System.Type type in types)
                {
                    if (type.IsClass && !type.IsAbstract && !type.IsImport && type.IsDefined(typeof(System.Runtime.InteropServices.GuidAttribute), false) && type.GUID == guid)
                        return System.Activator.CreateInstance(type);
                }
            }
            return null;
        }
    }
}
