// Stand-in for the ArcObjects component category registrars (ESRI.ArcGIS.Utility.CATIDs):
// instead of writing the category keys of the Windows registry, Register/Unregister record the
// class in the plain registry file the ArcMap stand-in reads (one line
// "CATEGORY<TAB>category<TAB>{CLSID}" a class and category).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace ESRI.ArcGIS.Utility.CATIDs
{
    /// <summary>The registry file shared by the category registrars, the registration stand-in
    /// and the ArcMap stand-in.</summary>
    public static partial class CategoryRegistry
    {
        public static string FilePath
        {
            get
            {
                string path = Environment.GetEnvironmentVariable("ARCMAP_STANDIN_REGISTRY");
                if (string.IsNullOrEmpty(path))
                    path = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "ArcMapStandIn", "registry.txt");
                return path;
            }
        }

        public static List<string[]> ReadEntries()
        {
            string path = FilePath;
            if (!File.Exists(path)) return new List<string[]>();
            return File.ReadAllLines(path).Where(l => l.Length > 0).Select(l => l.Split('\t')).ToList();
        }

        /// <summary>"HKEY_CLASSES_ROOT\CLSID\{guid}" (or a bare guid) as "{GUID}" in upper case.</summary>
        public static string ClsidOf(string regKey)
        {
            string guid = regKey.Substring(regKey.LastIndexOf('\\') + 1);
            return Guid.Parse(guid).ToString("B").ToUpperInvariant();
        }

        public static void AddLine(string line)
        {
            string path = FilePath;
            Directory.CreateDirectory(Path.GetDirectoryName(path));
            List<string> lines = File.Exists(path) ? File.ReadAllLines(path).ToList() : new List<string>();
            if (lines.Contains(line)) return;
            lines.Add(line);
            File.WriteAllLines(path, lines);
        }

        public static void RemoveLine(string line)
        {
            string path = FilePath;
            if (!File.Exists(path)) return;
            List<string> lines = File.ReadAllLines(path).ToList();
            if (lines.RemoveAll(l => l == line) > 0) File.WriteAllLines(path, lines);
        }

        internal static void Register(string category, string regKey)
        {
            AddLine("CATEGORY\t" + category + "\t" + ClsidOf(regKey));
        }

        internal static void Unregister(string category, string regKey)
        {
            RemoveLine("CATEGORY\t" + category + "\t" + ClsidOf(regKey));
        }

        /// <summary>The CLSIDs recorded under a category.</summary>
        public static List<string> ClassesOf(string category)
        {
            return ReadEntries().Where(e => e.Length >= 3 && e[0] == "CATEGORY" && e[1] == category).Select(e => e[2]).ToList();
        }

        /// <summary>Creates the class recorded for a CLSID by its CODEBASE line (type and assembly
        /// path); null when the CLSID has none.</summary>
        public static object CreateByClsid(string clsid)
        {
            string key = ClsidOf(clsid);
            foreach (string[] e in ReadEntries())
            {
                if (e.Length >= 4 && e[0] == "CODEBASE" && string.Equals(e[1], key, StringComparison.OrdinalIgnoreCase))
                {
                    Type t = System.Reflection.Assembly.LoadFrom(e[3]).GetType(e[2], true);
                    return Activator.CreateInstance(t);
                }
            }
            return null;
        }
    }

    public static partial class MxCommands
    {
        public static void Register(string regKey) { CategoryRegistry.Register("MxCommands", regKey); }
        public static void Unregister(string regKey) { CategoryRegistry.Unregister("MxCommands", regKey); }
    }

    public static partial class MxCommandBars
    {
        public static void Register(string regKey) { CategoryRegistry.Register("MxCommandBars", regKey); }
        public static void Unregister(string regKey) { CategoryRegistry.Unregister("MxCommandBars", regKey); }
    }

    public static partial class MxDockableWindows
    {
        public static void Register(string regKey) { CategoryRegistry.Register("MxDockableWindows", regKey); }
        public static void Unregister(string regKey) { CategoryRegistry.Unregister("MxDockableWindows", regKey); }
    }
}
