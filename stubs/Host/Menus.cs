// Part of the stand-in for the Visual Studio IDE: the named add-in commands (Commands2, Command)
// and the menu bars (CommandBars, CommandBar, CommandBarControls, CommandBarPopup,
// CommandBarButton) the add-in puts its buttons on. Plain classes, handed out through Forward.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using EnvDTE;
using Microsoft.VisualStudio.CommandBars;

namespace VelmeNex.StrataFrame.Host
{
    [Face(typeof(EnvDTE80.Commands2))]
    public class Cmds : IEnumerable
    {
        private readonly List<Cmd> _items = new List<Cmd>();

        public int Count { get { return _items.Count; } }
        public IEnumerable<Cmd> All { get { return _items; } }

        /// <summary>By 1-based position or by full name; an unknown name throws, as in the IDE.</summary>
        public Cmd Item(object index, int id)
        {
            // The id argument is ignored here and a string matches only a full command name,
            // whereas the IDE also takes a command-set GUID string together with id.
            if (index is string)
            {
                Cmd found = _items.FirstOrDefault(c => c.Name == (string)index);
                if (found == null) throw new ArgumentException("The command \"" + index + "\" does not exist.");
                return found;
            }
            return _items[Convert.ToInt32(index) - 1];
        }

        public IEnumerator GetEnumerator() { return Forward.Each(_items); }

        /// <summary>Adds a command named "&lt;add-in ProgID&gt;.&lt;name&gt;".</summary>
        public Cmd AddNamedCommand2(object addIn, string name, string buttonText, string tooltip, bool msoButton,
            object bitmap, object[] contextUIGuids, int statusValue, int styleFlags, EnvDTE80.vsCommandControlType controlType)
        {
            // This stub ignores msoButton, bitmap, contextUIGuids, statusValue, styleFlags and
            // controlType, which the IDE uses for the button image, contexts and initial command
            // state.
            string fullName = ((AddInObject)Forward.Unwrap(addIn)).ProgID + "." + name;
            if (_items.Any(c => c.Name == fullName)) throw new ArgumentException("The command \"" + fullName + "\" already exists.");
            Cmd command = new Cmd(this, (AddInObject)Forward.Unwrap(addIn), fullName, buttonText, tooltip);
            _items.Add(command);
            return command;
        }

        internal void Remove(Cmd command) { _items.Remove(command); }
    }

    [Face(typeof(Command))]
    public class Cmd
    {
        private readonly Cmds _owner;

        public Cmd(Cmds owner, AddInObject addIn, string name, string buttonText, string tooltip)
        {
            _owner = owner;
            AddIn = addIn;
            Name = name;
            ButtonText = buttonText;
            Tooltip = tooltip;
        }

        public AddInObject AddIn { get; private set; }
        public string Name { get; private set; }
        public string ButtonText { get; private set; }
        public string Tooltip { get; private set; }

        public void Delete() { _owner.Remove(this); }

        /// <summary>Puts a button for this command on the command bar at the 1-based position.</summary>
        public Ctrl AddControl(object owner, int position)
        {
            Bar bar = (Bar)Forward.Unwrap(owner);
            return bar.Controls.Insert(new Button(bar, ButtonText, this), position);
        }
    }

    [Face(typeof(CommandBars))]
    public class Bars : IEnumerable
    {
        /// <summary>
        /// Only one bar, "MenuBar", exists here, while the IDE offers many named command bars.
        /// </summary>
        private readonly List<Bar> _items = new List<Bar> { new Bar("MenuBar") };

        public Bar get_Item(object index)
        {
            return index is string ? _items.First(b => b.Name == (string)index) : _items[Convert.ToInt32(index) - 1];
        }

        public IEnumerator GetEnumerator() { return Forward.Each(_items); }
    }

    [Face(typeof(CommandBar))]
    public class Bar
    {
        public Bar(string name)
        {
            Name = name;
            Controls = new Ctrls(this);
        }

        public string Name { get; private set; }
        public Ctrls Controls { get; private set; }
    }

    [Face(typeof(CommandBarControls))]
    public class Ctrls : IEnumerable
    {
        private readonly List<Ctrl> _items = new List<Ctrl>();
        public Ctrls(Bar parent) { Parent = parent; }

        public Bar Parent { get; private set; }
        public int Count { get { return _items.Count; } }
        public IEnumerable<Ctrl> All { get { return _items; } }

        public Ctrl get_Item(object index)
        {
            return index is string ? _items.First(c => c.Caption == (string)index) : _items[Convert.ToInt32(index) - 1];
        }

        public IEnumerator GetEnumerator() { return Forward.Each(_items); }

        /// <summary>Adds a popup (a submenu) or a plain button at the end, or before the 1-based position given.</summary>
        public Ctrl Add(object type, object id, object parameter, object before, object temporary)
        {
            // The id, parameter and temporary arguments are ignored, and every type but a popup
            // becomes an empty button, where the IDE also builds edit and combo controls.
            Ctrl control = Equals(type, MsoControlType.msoControlPopup) ? (Ctrl)new Popup(Parent) : new Button(Parent, "", null);
            return Insert(control, before is int ? (int)before : _items.Count + 1);
        }

        internal Ctrl Insert(Ctrl control, int position)
        {
            _items.Insert(Math.Max(0, Math.Min(position - 1, _items.Count)), control);
            return control;
        }
    }

    public abstract class Ctrl
    {
        protected Ctrl(Bar parent, string caption)
        {
            Parent = parent;
            Caption = caption;
            Visible = true;
            Enabled = true;
        }

        public Bar Parent { get; private set; }
        public string Caption { get; set; }
        public bool Visible { get; set; }
        public bool Enabled { get; set; }
        public bool BeginGroup { get; set; }
    }

    [Face(typeof(CommandBarPopup))]
    public class Popup : Ctrl
    {
        public Popup(Bar parent) : base(parent, "")
        {
            CommandBar = new Bar("");
        }

        public Bar CommandBar { get; private set; }
        public Ctrls Controls { get { return CommandBar.Controls; } }
    }

    [Face(typeof(CommandBarButton))]
    public class Button : Ctrl
    {
        public Button(Bar parent, string caption, Cmd command) : base(parent, caption)
        {
            Command = command;
            State = MsoButtonState.msoButtonUp;
        }

        public Cmd Command { get; private set; }
        public MsoButtonState State { get; set; }
    }
}
