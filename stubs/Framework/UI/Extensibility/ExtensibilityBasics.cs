// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.Extensibility.ExtensibilityBasics, the framework's IDE
// integration: it keeps the package and automation object it was started with, checks the
// framework licence, finds the business objects and types of the open solution (in its projects'
// source files, read through the IDE, and in their built and referenced assemblies), and holds the
// solution's display preferences.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Xml.Linq;
using EnvDTE;
using EnvDTE80;
using VelmeNex.Licensing;
using SWF = System.Windows.Forms;

namespace VelmeNex.StrataFrame.Extensibility
{
    public static class ExtensibilityBasics
    {
        private static IServiceProvider _serviceProvider;
        private static DTE2 _dte;

        /// <summary>Starts the IDE integration with the package and the IDE's automation object.</summary>
        public static void Initialize(Microsoft.VisualStudio.Shell.Package package, DTE2 dte)
        {
            _serviceProvider = package;
            _dte = dte;
        }

        /// <summary>
        /// Checks the framework licence. The product is not licensed here, so this always tells
        /// the user so, in a message window (Form) or a message box (MessageBox), and answers false.
        /// </summary>
        public static bool VerifyFxLicense(LicenseInfo.WindowStyle style, object owner)
        {
            const string text = "StrataFrame is not licensed on this computer.";
            SWF.IWin32Window ownerWindow = owner as SWF.IWin32Window;
            if (style == LicenseInfo.WindowStyle.Form)
                Messaging.MessageForm.ShowMessage(new Messaging.MessageItem { Text = text, Title = "StrataFrame", MessageIcon = Messaging.MessagingIcon.Exclamation });
            else if (ownerWindow != null)
                SWF.MessageBox.Show(ownerWindow, text, "StrataFrame", SWF.MessageBoxButtons.OK, SWF.MessageBoxIcon.Exclamation);
            else
                SWF.MessageBox.Show(text, "StrataFrame", SWF.MessageBoxButtons.OK, SWF.MessageBoxIcon.Exclamation);
            return false;
        }

        /// <summary>The service provider of the package given to Initialize.</summary>
        public static IServiceProvider CurrentVsServiceProvider
        {
            get { return _serviceProvider; }
        }

        /// <summary>The IDE's automation object given to Initialize.</summary>
        public static DTE2 GetCurrentDTE()
        {
            return _dte;
        }

        /// <summary>
        /// The folder the framework's assemblies are installed in (VelmeNex\StrataFrame under the
        /// common program files), as a full path ending with a separator.
        /// </summary>
        public static string GetCommonFolder()
        {
            string common = Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles);
            return Path.GetFullPath(Strings.StringBasics.AddBS(common) + @"VelmeNex\StrataFrame\");
        }

        /// <summary>
        /// Full names of the business object classes of a project: the non-abstract classes its
        /// source files (read through the IDE, Visual Basic or C# by its code model) declare that
        /// inherit BusinessLayer, directly or through another class of the project; with
        /// includeReferences also those of the assemblies it references by HintPath (the
        /// framework's own only with includeFramework).
        /// </summary>
        public static string[] GetAvailableBusinessObjects(Project project, bool includeReferences, bool includeFramework)
        {
            bool vb = project.CodeModel == null || project.CodeModel.Language != CodeModelLanguageConstants.vsCMLanguageCSharp;
            string root = vb ? Convert.ToString(project.Properties.Item("DefaultNamespace").Value) : "";
            var classes = new Dictionary<string, SourceClass>();
            foreach (string file in SourceFiles(project.ProjectItems, vb ? ".vb" : ".cs"))
                foreach (SourceClass c in vb ? VbClasses(File.ReadAllText(file), root) : CsClasses(File.ReadAllText(file)))
                {
                    SourceClass known;
                    if (!classes.TryGetValue(c.FullName, out known)) classes.Add(c.FullName, known = c);
                    known.Abstract |= c.Abstract;
                    if (c.Base != null) known.Base = c.Base;
                }
            var found = classes.Values.Where(c => !c.Abstract && InheritsBusinessLayer(c, classes, 0)).Select(c => c.FullName).ToList();
            if (includeReferences)
                foreach (string file in AssemblyFiles(project.FullName, true).Where(f => f.IndexOf(Path.DirectorySeparatorChar + "bin" + Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase) < 0))
                {
                    if (!includeFramework && Path.GetFileName(file).StartsWith("VelmeNex StrataFrame", StringComparison.OrdinalIgnoreCase)) continue;
                    found.AddRange(LoadableTypes(file).Where(t => t.IsClass && !t.IsAbstract && typeof(Business.BusinessLayer).IsAssignableFrom(t)).Select(t => t.FullName));
                }
            return found.Distinct().OrderBy(n => n, StringComparer.Ordinal).ToArray();
        }

        /// <summary>A class declared in source: full name (nested with '+'), base as written, abstract.</summary>
        private class SourceClass
        {
            public string FullName, Base;
            public bool Abstract;
        }

        private static IEnumerable<string> SourceFiles(ProjectItems items, string extension)
        {
            if (items == null) yield break;
            foreach (ProjectItem item in items)
            {
                string file = item.FileCount > 0 ? item.get_FileNames(1) : null;
                if (file != null && file.EndsWith(extension, StringComparison.OrdinalIgnoreCase) && File.Exists(file)) yield return file;
                foreach (string inner in SourceFiles(item.ProjectItems, extension)) yield return inner;
            }
        }

        /// <summary>Whether the class's base, found among the project's classes by name, leads to BusinessLayer.</summary>
        private static bool InheritsBusinessLayer(SourceClass c, Dictionary<string, SourceClass> classes, int depth)
        {
            if (c.Base == null || depth > 20) return false;
            string name = c.Base.Replace("Global.", "").Replace("global::", "");
            if (name == "BusinessLayer" || name.EndsWith(".BusinessLayer")) return true;
            SourceClass parent = classes.Values.FirstOrDefault(p => p.FullName == name || p.FullName.EndsWith("." + name) || p.FullName.Replace('+', '.').EndsWith("." + name));
            return parent != null && InheritsBusinessLayer(parent, classes, depth + 1);
        }

        private static readonly Regex VbLine = new Regex(@"^\s*(?:(?<ns>Namespace)\s+(?<name>[\w.]+)|End\s+(?<end>Namespace|Class)\b|(?<mods>(?:(?:Public|Friend|Private|Protected|Partial|MustInherit|NotInheritable|Shadows)\s+)*)Class\s+(?<class>\w+)|Inherits\s+(?<base>[\w.]+))", RegexOptions.IgnoreCase);

        /// <summary>The classes of a Visual Basic file, in the project's root namespace.</summary>
        private static IEnumerable<SourceClass> VbClasses(string text, string root)
        {
            var scopes = new Stack<string[]>();
            var open = new Stack<SourceClass>();
            foreach (string line in text.Split('\n'))
            {
                Match m = VbLine.Match(line);
                if (!m.Success) continue;
                if (m.Groups["ns"].Success) scopes.Push(new[] { "ns", m.Groups["name"].Value });
                else if (m.Groups["end"].Success)
                {
                    if (scopes.Count > 0) scopes.Pop();
                    if (m.Groups["end"].Value.Equals("Class", StringComparison.OrdinalIgnoreCase) && open.Count > 0) yield return open.Pop();
                }
                else if (m.Groups["class"].Success)
                {
                    open.Push(new SourceClass { FullName = ScopeName(root, scopes, m.Groups["class"].Value), Abstract = m.Groups["mods"].Value.IndexOf("MustInherit", StringComparison.OrdinalIgnoreCase) >= 0 });
                    scopes.Push(new[] { "class", m.Groups["class"].Value });
                }
                else if (open.Count > 0 && open.Peek().Base == null) open.Peek().Base = m.Groups["base"].Value;
            }
        }

        private static readonly Regex CsToken = new Regex(@"//[^\n]*|/\*.*?\*/|@?""(?:[^""\\]|\\.)*""|\bnamespace\s+(?<ns>[\w.]+)\s*(?<semi>;)?|(?<mods>\b(?:(?:public|internal|private|protected|partial|abstract|sealed|static)\s+)*)\bclass\s+(?<class>\w+)(?:<[^>{]*>)?\s*(?::\s*(?<base>[\w.:]+))?|(?<open>\{)|(?<close>\})", RegexOptions.Singleline);

        /// <summary>The classes of a C# file.</summary>
        private static IEnumerable<SourceClass> CsClasses(string text)
        {
            var scopes = new Stack<string[]>();
            string[] pending = null;
            var found = new List<SourceClass>();
            foreach (Match m in CsToken.Matches(text))
            {
                if (m.Groups["ns"].Success)
                {
                    if (m.Groups["semi"].Success) scopes.Push(new[] { "ns", m.Groups["ns"].Value, "file" });
                    else pending = new[] { "ns", m.Groups["ns"].Value };
                }
                else if (m.Groups["class"].Success)
                {
                    string b = m.Groups["base"].Success ? m.Groups["base"].Value : null;
                    found.Add(new SourceClass { FullName = ScopeName("", scopes, m.Groups["class"].Value), Base = b, Abstract = m.Groups["mods"].Value.Contains("abstract") || m.Groups["mods"].Value.Contains("static") });
                    pending = new[] { "class", m.Groups["class"].Value };
                }
                else if (m.Groups["open"].Success) { scopes.Push(pending ?? new[] { "block", "" }); pending = null; }
                else if (m.Groups["close"].Success && scopes.Count > 0) { scopes.Pop(); }
            }
            return found;
        }

        /// <summary>The full name of a type declared inside the given namespaces and classes.</summary>
        private static string ScopeName(string root, Stack<string[]> scopes, string name)
        {
            string full = root;
            foreach (string[] s in scopes.Reverse())
            {
                if (s[0] == "ns") full = full.Length == 0 ? s[1] : full + "." + s[1];
                else if (s[0] == "class") full = (full.Length == 0 ? "" : full + ".") + s[1] + "\u0001";
            }
            full = (full.Length == 0 ? "" : full + ".") + name;
            return full.Replace("\u0001.", "+");
        }

        /// <summary>
        /// The business object types of the solution (through the given service provider's DTE,
        /// or the IDE given to Initialize): non-abstract BusinessLayer classes in the assemblies its
        /// projects build and, with includeReferences, in the assemblies they reference by HintPath.
        /// </summary>
        public static Type[] GetAvailableBusinessObjects(bool includeReferences, object serviceProvider)
        {
            return BusinessObjectTypes(includeReferences, serviceProvider as IServiceProvider, true).ToArray();
        }

        /// <summary>Full names of the solution's business object types; the framework's own only with includeFramework.</summary>
        public static string[] GetAvailableBusinessObjectNames(bool includeReferences, IServiceProvider serviceProvider, bool includeFramework)
        {
            return BusinessObjectTypes(includeReferences, serviceProvider, includeFramework).Select(t => t.FullName).ToArray();
        }

        private static IEnumerable<Type> BusinessObjectTypes(bool includeReferences, IServiceProvider serviceProvider, bool includeFramework)
        {
            IServiceProvider provider = serviceProvider ?? _serviceProvider;
            _DTE dte = (provider == null ? null : provider.GetService(typeof(DTE)) as _DTE) ?? _dte;
            if (dte == null) yield break;
            var files = new List<string>();
            foreach (Project project in dte.Solution.Projects)
                if (File.Exists(project.FullName)) files.AddRange(AssemblyFiles(project.FullName, includeReferences));
            foreach (string file in files.Distinct(StringComparer.OrdinalIgnoreCase))
            {
                if (!includeFramework && Path.GetFileName(file).StartsWith("VelmeNex StrataFrame", StringComparison.OrdinalIgnoreCase)) continue;
                Type[] types;
                try { types = Assembly.LoadFrom(file).GetTypes(); }
                catch (ReflectionTypeLoadException ex) { types = ex.Types.Where(t => t != null).ToArray(); }
                catch (BadImageFormatException) { continue; }
                foreach (Type type in types)
                    if (type.IsClass && !type.IsAbstract && typeof(Business.BusinessLayer).IsAssignableFrom(type)) yield return type;
            }
        }

        /// <summary>The project's built assembly (AssemblyName.dll/.exe under its bin folder) and, if asked, its HintPath references.</summary>
        private static IEnumerable<string> AssemblyFiles(string projectFile, bool includeReferences)
        {
            string dir = Path.GetDirectoryName(Path.GetFullPath(projectFile));
            XDocument doc = XDocument.Load(projectFile);
            XElement name = doc.Descendants().FirstOrDefault(e => e.Name.LocalName == "AssemblyName");
            string bin = Path.Combine(dir, "bin");
            if (Directory.Exists(bin))
                foreach (string file in Directory.GetFiles(bin, (name == null ? Path.GetFileNameWithoutExtension(projectFile) : name.Value.Trim()) + ".*", SearchOption.AllDirectories))
                    if (file.EndsWith(".dll", StringComparison.OrdinalIgnoreCase) || file.EndsWith(".exe", StringComparison.OrdinalIgnoreCase)) yield return file;
            if (!includeReferences) yield break;
            foreach (XElement hint in doc.Descendants().Where(e => e.Name.LocalName == "HintPath"))
            {
                string file = Path.GetFullPath(Path.Combine(dir, hint.Value.Trim().Replace('\\', Path.DirectorySeparatorChar)));
                if (File.Exists(file)) yield return file;
            }
        }

        /// <summary>
        /// Full names of the public types the solution can use: those of the assemblies its
        /// projects build and of mscorlib and, with includeReferences, of the assemblies the
        /// projects reference (by HintPath, or by name from the framework); the StrataFrame
        /// assemblies only with includeFramework.
        /// </summary>
        public static string[] GetAvailableTypes(bool includeReferences, bool includeFramework)
        {
            var files = new List<string> { typeof(object).Assembly.Location };
            if (_dte != null)
                foreach (Project project in _dte.Solution.Projects)
                {
                    if (!File.Exists(project.FullName)) continue;
                    files.AddRange(AssemblyFiles(project.FullName, includeReferences));
                    if (includeReferences)
                        foreach (XElement r in XDocument.Load(project.FullName).Descendants().Where(e => e.Name.LocalName == "Reference" && !e.Elements().Any(h => h.Name.LocalName == "HintPath")))
                            try { files.Add(Assembly.Load(((string)r.Attribute("Include")).Split(',')[0]).Location); }
                            catch (IOException) { }
                }
            var names = new SortedSet<string>(StringComparer.Ordinal);
            foreach (string file in files.Distinct(StringComparer.OrdinalIgnoreCase))
            {
                if (!includeFramework && Path.GetFileName(file).StartsWith("VelmeNex StrataFrame", StringComparison.OrdinalIgnoreCase)) continue;
                foreach (Type t in LoadableTypes(file)) if (t.IsPublic || t.IsNestedPublic) names.Add(t.FullName);
            }
            return names.ToArray();
        }

        /// <summary>The types of an assembly file that load; none for a file that is no assembly.</summary>
        private static IEnumerable<Type> LoadableTypes(string file)
        {
            try { return Assembly.LoadFrom(file).GetTypes(); }
            catch (ReflectionTypeLoadException ex) { return ex.Types.Where(t => t != null); }
            catch (BadImageFormatException) { return new Type[0]; }
        }

        /// <summary>Tells the user that the database server could not be reached.</summary>
        public static void ShowServerConnectionWarning(bool showDetails, Exception ex)
        {
            string text = "The database server could not be reached.";
            if (showDetails && ex != null) text += Environment.NewLine + Environment.NewLine + ex.Message;
            SWF.MessageBox.Show(text, "Server Connection", SWF.MessageBoxButtons.OK, SWF.MessageBoxIcon.Warning);
        }

        /// <summary>Whether business objects are listed by full name (namespace included).</summary>
        public static bool ShowBusinessObjectFullnames { get; set; }

        /// <summary>Whether field names are listed alphabetically rather than in table order.</summary>
        public static bool ShowFieldNamesInAlphabeticalOrder { get; set; }
    }
}
