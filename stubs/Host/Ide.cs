// Part of the stand-in for the Visual Studio IDE: the automation object (DTE/DTE2) over a solution
// folder on disk, with its solution, projects and project items read from the .sln and project
// files, its open documents, globals and events. Plain classes, handed out through Forward.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Xml.Linq;
using EnvDTE;

namespace VelmeNex.StrataFrame.Host
{
    [Face(typeof(IdeFace))]
    public partial class Ide
    {
        public Ide(string solutionFolder)
        {
            Solution = new Sln(this, solutionFolder);
            Commands = new Cmds();
            CommandBars = new Bars();
            Events = new Evts();
            Globals = new Glob(this);
            Documents = new List<Doc>();
        }

        public Sln Solution { get; private set; }
        public Cmds Commands { get; private set; }
        public Bars CommandBars { get; private set; }
        public Evts Events { get; private set; }
        public Glob Globals { get; private set; }
        public List<Doc> Documents { get; private set; }
        public Doc ActiveDocument { get; set; }
    }

    /// <summary>The solution: the first .sln file of the folder and the projects it lists.</summary>
    [Face(typeof(Solution))]
    public class Sln
    {
        private static readonly Regex ProjectLine = new Regex("^Project\\(\"\\{(?<type>[^}]+)\\}\"\\)\\s*=\\s*\"(?<name>[^\"]*)\",\\s*\"(?<path>[^\"]*)\"");
        private const string SolutionFolderType = "2150E333-8FDC-42A3-9474-1A3956D46DE8";

        public Sln(Ide ide, string folder)
        {
            DTE = ide;
            string file = Directory.GetFiles(folder, "*.sln").OrderBy(f => f).FirstOrDefault();
            FullName = file == null ? "" : Path.GetFullPath(file);
            var projects = new List<Proj>();
            if (file != null)
                foreach (string line in File.ReadAllLines(file))
                {
                    Match m = ProjectLine.Match(line);
                    string path = m.Success ? Path.Combine(folder, m.Groups["path"].Value.Replace('\\', Path.DirectorySeparatorChar)) : null;
                    // Solution folders are dropped, and every other project line with an existing
                    // file is listed at this one level, nested projects included. Visual Studio's
                    // Solution.Projects holds only the top-level entries, with solution folders
                    // among them, and it also lists projects that fail to load.
                    if (m.Success && !m.Groups["type"].Value.Equals(SolutionFolderType, StringComparison.OrdinalIgnoreCase) && File.Exists(path))
                        projects.Add(new Proj(this, m.Groups["name"].Value, Path.GetFullPath(path)));
                }
            Projects = new Projs(projects);
        }

        public Ide DTE { get; private set; }
        public string FullName { get; private set; }
        public string FileName { get { return FullName; } }
        public bool IsOpen { get { return FullName.Length > 0; } }
        public Projs Projects { get; private set; }
    }

    [Face(typeof(Projects))]
    public class Projs : IEnumerable
    {
        private readonly List<Proj> _items;
        public Projs(List<Proj> items) { _items = items; }
        public int Count { get { return _items.Count; } }

        /// <summary>By 1-based position or by name.</summary>
        public Proj Item(object index)
        {
            return index is string ? _items.First(p => p.Name == (string)index) : _items[Convert.ToInt32(index) - 1];
        }

        public IEnumerator GetEnumerator() { return Forward.Each(_items); }
    }

    /// <summary>A project: its file and the items its Compile, Content, None and EmbeddedResource entries list.</summary>
    [Face(typeof(Project))]
    public partial class Proj
    {
        public Proj(Sln solution, string name, string file)
        {
            DTE = solution.DTE;
            Name = name;
            FullName = file;
            ProjectItems = new Items(this);
            string dir = Path.GetDirectoryName(file);
            // Only these four item types become items. A folder exists here only as part of a
            // listed file's path, so an empty Folder entry never appears, unlike Visual Studio,
            // which shows such folders.
            foreach (XElement e in XDocument.Load(file).Descendants()
                .Where(e => new[] { "Compile", "Content", "None", "EmbeddedResource" }.Contains(e.Name.LocalName) && e.Attribute("Include") != null))
            {
                Items items = ProjectItems;
                string[] parts = e.Attribute("Include").Value.Split('\\', '/');
                for (int i = 0; i < parts.Length; i++)
                {
                    string path = Path.Combine(dir, string.Join(Path.DirectorySeparatorChar.ToString(), parts.Take(i + 1)));
                    items = items.Ensure(parts[i], path).ProjectItems;
                }
            }
        }

        public Ide DTE { get; private set; }
        public string Name { get; private set; }
        public string FullName { get; private set; }
        public string FileName { get { return FullName; } }
        public Items ProjectItems { get; private set; }
    }

    [Face(typeof(ProjectItems))]
    public partial class Items : IEnumerable
    {
        private readonly List<Item> _items = new List<Item>();
        public Items(object parent) { Parent = parent; }
        public object Parent { get; private set; }
        public int Count { get { return _items.Count; } }

        public Item Item(object index)
        {
            return index is string ? _items.First(i => i.Name == (string)index) : _items[Convert.ToInt32(index) - 1];
        }

        public IEnumerator GetEnumerator() { return Forward.Each(_items); }

        internal Item Ensure(string name, string path)
        {
            Item item = _items.FirstOrDefault(i => i.Name == name);
            if (item == null) _items.Add(item = new Item(this, name, path));
            return item;
        }
    }

    /// <summary>A file or folder of a project; a folder's files are its own ProjectItems.</summary>
    [Face(typeof(ProjectItem))]
    public partial class Item
    {
        public Item(Items collection, string name, string path)
        {
            Collection = collection;
            Name = name;
            Path = path;
            ProjectItems = new Items(this);
        }

        public Items Collection { get; private set; }
        public string Name { get; private set; }
        public string Path { get; private set; }
        public Items ProjectItems { get; private set; }
        public short FileCount { get { return 1; } }
        /// <summary>
        /// The index is ignored and the item's path comes back for any value; Visual Studio looks
        /// the index up among the item's files.
        /// </summary>
        public string get_FileNames(short index) { return Path; }

        /// <summary>The stand-in has no solution folders, so no item holds a project.</summary>
        public Proj SubProject { get { return null; } }
    }

    /// <summary>An open document: the file's text in a buffer, written back by Save.</summary>
    [Face(typeof(Document))]
    public partial class Doc
    {
        public Doc(string file)
        {
            FullName = System.IO.Path.GetFullPath(file);
            Text = File.ReadAllText(FullName);
            Saved = true;
        }

        public string FullName { get; private set; }
        public string Name { get { return System.IO.Path.GetFileName(FullName); } }
        public string Text { get; set; }
        public bool Saved { get; set; }

        public vsSaveStatus Save(string fileName)
        {
            File.WriteAllText(string.IsNullOrEmpty(fileName) ? FullName : fileName, Text);
            Saved = true;
            return vsSaveStatus.vsSaveSucceeded;
        }
    }

    /// <summary>The IDE's named global values; GetGlobalsObject(Nothing) answers these.</summary>
    [Face(typeof(Globals))]
    public class Glob
    {
        private readonly Dictionary<string, object> _values = new Dictionary<string, object>();
        private readonly HashSet<string> _persisted = new HashSet<string>();
        public Glob(Ide ide) { DTE = ide; }
        public Ide DTE { get; private set; }
        public object get_VariableValue(string name) { object v; return _values.TryGetValue(name, out v) ? v : null; }
        public void set_VariableValue(string name, object value) { _values[name] = value; }
        public bool get_VariableExists(string name) { return _values.ContainsKey(name); }
        public bool get_VariablePersists(string name) { return _persisted.Contains(name); }
        /// <summary>
        /// Names marked to persist are only remembered in memory and nothing is written out, unlike
        /// Visual Studio, which saves persisting globals so they outlive the session.
        /// </summary>
        public void set_VariablePersists(string name, bool value) { if (value) _persisted.Add(name); else _persisted.Remove(name); }
    }

    [Face(typeof(Events))]
    public partial class Evts
    {
        public Evts() { SolutionEvents = new SolEvents(); SolutionItemsEvents = new ItemEvents(); MiscFilesEvents = new ItemEvents(); }
        public SolEvents SolutionEvents { get; private set; }
    }

    /// <summary>Solution events; the host raises Opened once the solution is loaded.</summary>
    [Face(typeof(SolutionEvents))]
    public partial class SolEvents
    {
        public event _dispSolutionEvents_OpenedEventHandler Opened;

        public void RaiseOpened()
        {
            if (Opened != null) Opened();
        }
    }
}
