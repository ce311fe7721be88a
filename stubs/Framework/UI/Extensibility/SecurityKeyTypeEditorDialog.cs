// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.Extensibility.SecurityKeyTypeEditorDialog, the dialog that
// lets the user pick a security permission key. The Role Based Security store it lists keys from
// can't be had here, so the key is entered; OK answers it as SelectedKey.
using System.Drawing;
using SWF = System.Windows.Forms;

namespace VelmeNex.StrataFrame.Extensibility
{
    public class SecurityKeyTypeEditorDialog : SWF.Form
    {
        private readonly SWF.TextBox _key;

        /// <summary>Creates the dialog with the key currently chosen filled in.</summary>
        public SecurityKeyTypeEditorDialog(object editorService, string currentKey)
        {
            Text = "Security Key";
            FormBorderStyle = SWF.FormBorderStyle.FixedDialog;
            StartPosition = SWF.FormStartPosition.CenterParent;
            MinimizeBox = MaximizeBox = ShowInTaskbar = false;
            ClientSize = new Size(360, 96);
            Controls.Add(new SWF.Label { Text = "Permission key:", Location = new Point(12, 16), AutoSize = true });
            Controls.Add(_key = new SWF.TextBox { Name = "txtKey", Text = currentKey ?? "", Location = new Point(110, 12), Width = 238 });
            SWF.Button ok = new SWF.Button { Name = "cmdOK", Text = "OK", DialogResult = SWF.DialogResult.OK, Location = new Point(192, 58) };
            SWF.Button cancel = new SWF.Button { Name = "cmdCancel", Text = "Cancel", DialogResult = SWF.DialogResult.Cancel, Location = new Point(273, 58) };
            Controls.Add(ok);
            Controls.Add(cancel);
            AcceptButton = ok;
            CancelButton = cancel;
        }

        /// <summary>The key chosen.</summary>
        public string SelectedKey
        {
            get { return _key.Text.Trim(); }
        }
    }
}
