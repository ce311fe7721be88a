// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.UI.Windows.Forms.ListViewColumnSorter (orders ListViewItems
// by the text of one column) and TreeNodeComparer (orders TreeNodes by their text).
using System;
using System.Collections;
using SWF = System.Windows.Forms;

namespace VelmeNex.StrataFrame.UI.Windows.Forms
{
    /// <summary>Compares ListViewItems by the text of one sub-item; set as ListView.ListViewItemSorter.</summary>
    public class ListViewColumnSorter : IComparer
    {
        private SWF.SortOrder _order;
        private int _column;

        public ListViewColumnSorter(SWF.SortOrder order, int column)
        {
            _order = order;
            _column = column;
        }

        /// <summary>
        /// When true, SetSort with the column already sorted on flips the order; a new column
        /// always starts with the order given.
        /// </summary>
        public bool ListAutoInvertSortOrder { get; set; }

        /// <summary>Sorts on the given column, in the given order (see ListAutoInvertSortOrder).</summary>
        public void SetSort(SWF.SortOrder order, int column)
        {
            if (ListAutoInvertSortOrder && column == _column && _order != SWF.SortOrder.None)
                _order = _order == SWF.SortOrder.Ascending ? SWF.SortOrder.Descending : SWF.SortOrder.Ascending;
            else
                _order = order;
            _column = column;
        }

        public int Compare(object x, object y)
        {
            if (_order == SWF.SortOrder.None) return 0;
            string a = ColumnText(x as SWF.ListViewItem);
            string b = ColumnText(y as SWF.ListViewItem);
            int result;
            if (long.TryParse(a, out long na) && long.TryParse(b, out long nb))
                result = na.CompareTo(nb);
            else
                result = string.Compare(a, b, StringComparison.CurrentCultureIgnoreCase);
            return _order == SWF.SortOrder.Descending ? -result : result;
        }

        private string ColumnText(SWF.ListViewItem item)
        {
            if (item == null || _column < 0 || _column >= item.SubItems.Count) return "";
            return item.SubItems[_column].Text ?? "";
        }
    }

    /// <summary>Compares TreeNodes by their text, ignoring case; set as TreeView.TreeViewNodeSorter.</summary>
    public class TreeNodeComparer : IComparer
    {
        private readonly bool _ascending;

        /// <param name="ascending">True sorts A to Z, false Z to A.</param>
        public TreeNodeComparer(bool ascending)
        {
            _ascending = ascending;
        }

        public int Compare(object x, object y)
        {
            string a = (x as SWF.TreeNode)?.Text ?? "";
            string b = (y as SWF.TreeNode)?.Text ?? "";
            int result = string.Compare(a, b, StringComparison.CurrentCultureIgnoreCase);
            return _ascending ? result : -result;
        }
    }
}
