using System;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Resources;

namespace calravia.common.ResManager
{
    /// <summary>
    /// Creates the resource managers: an assembly's string table "AssemblyName.Strings" (or the
    /// base name given), in the language given.
    /// </summary>
    public static class LanguageManager
    {
        public static BTResourceManager InitLanguage(string lang, Assembly assembly, string baseName)
        {
            if (baseName == null)
                baseName = assembly.GetName().Name + ".Strings";
            return new BTResourceManager(new ResourceManager(baseName, assembly), CultureInfo.GetCultureInfo(lang));
        }

        /// <summary>
        /// The program's table: the assembly langDllPrefix.dll beside the program when there is one,
        /// else the program itself, the assembly that asks (under a host the entry assembly is the host's);
        /// its base name is langDllPrefix.
        /// </summary>
        public static BTResourceManager InitLanguage(string lang, string langDllPrefix)
        {
            string dll = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, langDllPrefix + ".dll");
            Assembly assembly = File.Exists(dll) ? Assembly.LoadFrom(dll) : Assembly.GetCallingAssembly();
            return InitLanguage(lang, assembly, langDllPrefix);
        }
    }
}
