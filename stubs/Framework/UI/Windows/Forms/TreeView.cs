// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.UI.Windows.Forms.TreeView, the framework's tree view. The
// add-in only imports it as a type, so it adds nothing to the WinForms tree view.
using SWF = System.Windows.Forms;

namespace VelmeNex.StrataFrame.UI.Windows.Forms
{
    public class TreeView : SWF.TreeView
    {
    }
}
