// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.UI.Windows.Forms.ThemedDetailWindow, a read-only
// two-column "Description: Value" panel, with its items (DetailWindowItem, addressed by Name or
// by position) and their collection.
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using SWF = System.Windows.Forms;

namespace VelmeNex.StrataFrame.UI.Windows.Forms
{
    public class ThemedDetailWindow : SWF.Control
    {
        private readonly DetailWindowItemCollection _items;

        public ThemedDetailWindow()
        {
            _items = new DetailWindowItemCollection(this);
        }

        /// <summary>The lines shown, in order.</summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public DetailWindowItemCollection Items
        {
            get { return _items; }
        }

        /// <summary>Width in pixels of the description column.</summary>
        [DefaultValue(100)]
        public int DescriptionColumnWidth { get; set; } = 100;

        /// <summary>The form the window sits on.</summary>
        [DefaultValue(null)]
        public SWF.ContainerControl ParentContainer { get; set; }

        /// <summary>Plainest form of the window: one "Description  Value" line per item.</summary>
        protected override void OnPaint(SWF.PaintEventArgs e)
        {
            base.OnPaint(e);
            int y = 2;
            foreach (var item in _items)
            {
                SWF.TextRenderer.DrawText(e.Graphics, item.Description, Font, new Point(2, y), ForeColor);
                SWF.TextRenderer.DrawText(e.Graphics, System.Convert.ToString(item.Value), Font, new Point(DescriptionColumnWidth, y), ForeColor);
                y += Font.Height + 2;
            }
        }
    }

    /// <summary>The items of a ThemedDetailWindow, addressed by position or by Name.</summary>
    public class DetailWindowItemCollection : IEnumerable<DetailWindowItem>
    {
        private readonly List<DetailWindowItem> _list = new List<DetailWindowItem>();
        private readonly ThemedDetailWindow _owner;

        internal DetailWindowItemCollection(ThemedDetailWindow owner)
        {
            _owner = owner;
        }

        /// <summary>The number of items.</summary>
        public int Count
        {
            get { return _list.Count; }
        }

        /// <summary>The item at the given position.</summary>
        public DetailWindowItem this[int index]
        {
            get { return _list[index]; }
        }

        /// <summary>The first item with the given Name (case-insensitive), or null.</summary>
        public DetailWindowItem this[string name]
        {
            get { return _list.Find(i => string.Equals(i.Name, name, System.StringComparison.OrdinalIgnoreCase)); }
        }

        /// <summary>Appends the given items.</summary>
        public void AddRange(DetailWindowItem[] items)
        {
            foreach (var item in items) item.Owner = _owner;
            _list.AddRange(items);
            _owner.Invalidate();
        }

        public IEnumerator<DetailWindowItem> GetEnumerator()
        {
            return _list.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return _list.GetEnumerator();
        }
    }

    /// <summary>One "Description: Value" line of a ThemedDetailWindow.</summary>
    public class DetailWindowItem
    {
        /// <summary>The key the item is found by.</summary>
        public string Name { get; set; } = "";

        private string _description = "";
        private object _value;

        /// <summary>The window the item is shown in, once added; repainted when the item changes.</summary>
        internal ThemedDetailWindow Owner { get; set; }

        /// <summary>The text in the description column.</summary>
        public string Description
        {
            get { return _description; }
            set { _description = value ?? ""; Owner?.Invalidate(); }
        }

        /// <summary>The value shown in the value column.</summary>
        public object Value
        {
            get { return _value; }
            set { _value = value; Owner?.Invalidate(); }
        }
    }
}
