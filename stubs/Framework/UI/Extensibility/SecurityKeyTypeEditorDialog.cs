// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.Extensibility.SecurityKeyTypeEditorDialog, the dialog that
// lets the user pick a security permission key.
using SWF = System.Windows.Forms;

namespace VelmeNex.StrataFrame.Extensibility
{
    public class SecurityKeyTypeEditorDialog : SWF.Form
    {
        /// <summary>Creates the dialog with the key currently chosen selected.</summary>
        public SecurityKeyTypeEditorDialog(object editorService, string currentKey)
        {
            SelectedKey = currentKey ?? "";
        }

        /// <summary>The key chosen.</summary>
        public string SelectedKey { get; private set; }
    }
}
