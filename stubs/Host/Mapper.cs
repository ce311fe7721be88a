// Part of the stand-in for the Visual Studio IDE: what the Business Object Mapper asks of a
// project and of the IDE's events. A project's code model (its language, from the project file's
// extension), its properties (DefaultNamespace: the RootNamespace of the project file, else the
// file's name), and the solution, solution-item and miscellaneous-file events it subscribes to.
using System;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using EnvDTE;

// The events are subscribed to by the mapper; nothing in this stand-in adds, removes or renames
// projects or items, so none is raised.
#pragma warning disable 67

namespace VelmeNex.StrataFrame.Host
{
    public partial class Proj
    {
        private Props _properties;

        public CodeMdl CodeModel { get { return new CodeMdl(this); } }

        public Props Properties
        {
            get
            {
                if (_properties != null) return _properties;
                XElement root = XDocument.Load(FullName).Descendants().FirstOrDefault(e => e.Name.LocalName == "RootNamespace");
                string ns = root == null ? System.IO.Path.GetFileNameWithoutExtension(FullName) : root.Value.Trim();
                return _properties = new Props(this, new Prop("DefaultNamespace", ns));
            }
        }
    }

    /// <summary>A project's code model; the mapper only asks that there is one, the framework its language.</summary>
    [Face(typeof(CodeModel))]
    public class CodeMdl
    {
        public CodeMdl(Proj project) { Parent = project; }
        public Proj Parent { get; private set; }

        public string Language
        {
            get
            {
                return Parent.FullName.EndsWith(".csproj", StringComparison.OrdinalIgnoreCase)
                    ? CodeModelLanguageConstants.vsCMLanguageCSharp : CodeModelLanguageConstants.vsCMLanguageVB;
            }
        }
    }

    [Face(typeof(Properties))]
    public class Props
    {
        private readonly Prop[] _items;
        public Props(object parent, params Prop[] items) { Parent = parent; _items = items; }
        public object Parent { get; private set; }
        public int Count { get { return _items.Length; } }

        /// <summary>By name or by 1-based position.</summary>
        public Prop Item(object index)
        {
            Prop found = index is string ? _items.FirstOrDefault(p => p.Name == (string)index) : _items[Convert.ToInt32(index) - 1];
            if (found == null) throw new ArgumentException("No property " + index);
            return found;
        }
    }

    [Face(typeof(Property))]
    public class Prop
    {
        public Prop(string name, object value) { Name = name; Value = value; }
        public string Name { get; private set; }
        public object Value { get; set; }
    }

    public partial class Evts
    {
        public ItemEvents SolutionItemsEvents { get; private set; }
        public ItemEvents MiscFilesEvents { get; private set; }
    }

    public partial class SolEvents
    {
        public event _dispSolutionEvents_AfterClosingEventHandler AfterClosing;
        public event _dispSolutionEvents_ProjectAddedEventHandler ProjectAdded;
        public event _dispSolutionEvents_ProjectRemovedEventHandler ProjectRemoved;
        public event _dispSolutionEvents_ProjectRenamedEventHandler ProjectRenamed;
    }

    /// <summary>Events of the solution's own items or of the miscellaneous files.</summary>
    [Face(typeof(ProjectItemsEvents))]
    public class ItemEvents
    {
        public event _dispProjectItemsEvents_ItemAddedEventHandler ItemAdded;
        public event _dispProjectItemsEvents_ItemRemovedEventHandler ItemRemoved;
        public event _dispProjectItemsEvents_ItemRenamedEventHandler ItemRenamed;
    }
}
