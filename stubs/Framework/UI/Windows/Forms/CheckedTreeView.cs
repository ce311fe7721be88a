// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.UI.Windows.Forms.CheckedTreeView, a tree view whose nodes
// have check boxes.
using SWF = System.Windows.Forms;

namespace VelmeNex.StrataFrame.UI.Windows.Forms
{
    public class CheckedTreeView : SWF.TreeView
    {
        public CheckedTreeView()
        {
            CheckBoxes = true;
        }
    }
}
