// Part of the stand-in for the Visual Studio IDE: the services the IDE hands a package through
// its site (IVsExtensibility, the toolbox as IVsToolbox and IToolboxService, DTE) and the add-in
// object an add-in is connected with. Plain classes, handed out through Forward.
using System;
using System.Collections.Generic;
using System.Drawing.Design;
using System.Linq;
using Microsoft.VisualStudio.Shell.Interop;

namespace VelmeNex.StrataFrame.Host
{
    /// <summary>The site given to the package: answers the IDE's services by type.</summary>
    public class Site : IServiceProvider
    {
        private readonly Dictionary<Type, object> _services = new Dictionary<Type, object>();

        public Site(Ide ide)
        {
            Toolbox tools = new Toolbox();
            _services[typeof(EnvDTE.IVsExtensibility)] = new Extensibility(ide);
            _services[typeof(EnvDTE.DTE)] = ide;
            _services[typeof(IVsToolbox)] = tools;
            _services[typeof(IToolboxService)] = tools;
        }

        public object GetService(Type serviceType)
        {
            object service;
            return _services.TryGetValue(serviceType, out service) ? Forward.Wrap(service, serviceType) : null;
        }
    }

    [Face(typeof(EnvDTE.IVsExtensibility))]
    public class Extensibility
    {
        private readonly Ide _ide;
        public Extensibility(Ide ide) { _ide = ide; }

        /// <summary>Given Nothing, the IDE's own globals, whose DTE is the automation object.</summary>
        public Glob GetGlobalsObject(object extractFrom) { return _ide.Globals; }
    }

    /// <summary>The toolbox: named tabs holding toolbox items.</summary>
    [Face(typeof(ToolboxFace))]
    public class Toolbox
    {
        public Toolbox() { Tabs = new Dictionary<string, List<ToolboxItem>>(); }

        public Dictionary<string, List<ToolboxItem>> Tabs { get; private set; }

        public int AddTab(string tab)
        {
            if (!Tabs.ContainsKey(tab)) Tabs[tab] = new List<ToolboxItem>();
            return 0;
        }

        public int RemoveTab(string tab)
        {
            Tabs.Remove(tab);
            return 0;
        }

        public ToolboxItemCollection GetToolboxItems(string category)
        {
            List<ToolboxItem> items;
            return new ToolboxItemCollection(Tabs.TryGetValue(category, out items) ? items.ToArray() : new ToolboxItem[0]);
        }

        public void AddToolboxItem(ToolboxItem item, string category)
        {
            AddTab(category);
            Tabs[category].Add(item);
        }

        public void RemoveToolboxItem(ToolboxItem item)
        {
            foreach (List<ToolboxItem> items in Tabs.Values) items.Remove(item);
        }
    }

    /// <summary>The toolbox answers both as the shell's IVsToolbox and the designer's IToolboxService.</summary>
    public interface ToolboxFace : IVsToolbox, IToolboxService
    {
    }

    /// <summary>The add-in object an add-in is connected with; commands it adds are named after its ProgID.</summary>
    [Face(typeof(EnvDTE.AddIn))]
    public class AddInObject
    {
        public AddInObject(string progId, object instance)
        {
            ProgID = progId;
            Name = progId;
            Object = instance;
            Connected = true;
        }

        public string ProgID { get; private set; }
        public string Name { get; private set; }
        public object Object { get; set; }
        public bool Connected { get; set; }
    }
}
