// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for the framework's solution preferences dialog (bound by the add-in as
// VelmeNex.StrataFrame.Extensibility.PreferencesDialog), which edits the open solution's row of
// DTEPreferences: it loads the row (or adds one), shows its fields in bound controls, and on OK
// saves it and applies the two listing preferences to the running IDE integration.
using System;
using System.Linq;
using EnvDTE80;
using VelmeNex.StrataFrame.Extensibility.BusinessObjects;
using VelmeNex.StrataFrame.UI.Windows.Forms;
using SWF = System.Windows.Forms;

namespace VelmeNex.StrataFrame.Extensibility
{
    public class PreferencesDialog : StandardForm
    {
        private readonly DTEPreferencesBO _preferences = new DTEPreferencesBO();
        private int _top = 40;

        /// <summary>Creates the dialog for the solution open in the given IDE.</summary>
        public PreferencesDialog(DTE2 dte)
        {
            Dte = dte;
            _preferences.ParentContainer = this;
            PrimaryBusinessObject = _preferences;
            _preferences.FillBySolutionName();
            if (_preferences.Count == 0)
            {
                _preferences.Add();
                _preferences.pref_Db2ProviderName = "IBM.Data.DB2";
            }

            Text = "Solution Preferences";
            FormBorderStyle = SWF.FormBorderStyle.FixedDialog;
            MinimizeBox = MaximizeBox = false;
            ClientSize = new System.Drawing.Size(460, 250);
            Controls.Add(new SWF.Label { Text = "Preferences of the solution " + _preferences.pref_SolutionName, Left = 12, Top = 12, Width = 436 });

            var theme = new UI.Windows.Forms.ComboBox { Name = "cboTheme", DropDownStyle = SWF.ComboBoxStyle.DropDownList, DisplayMember = "Name", ValueMember = "Value" };
            theme.DataSource = Enum.GetValues(typeof(UI.ApplicationThemeName)).Cast<UI.ApplicationThemeName>()
                .Select(t => new { Name = t.ToString(), Value = (int)t }).ToList();
            AddField("Application theme:", theme, "pref_ApplicationTheme");
            AddField("Custom theme class:", new Textbox { Name = "txtCustomTheme" }, "pref_CustomThemeFullName");
            AddField("DB2 provider name:", new Textbox { Name = "txtDb2Provider" }, "pref_Db2ProviderName");
            AddField(null, new UI.Windows.Forms.CheckBox { Name = "chkFullNames", Text = "Show business objects by full name (with namespace)" }, "pref_ShowFullBOName");
            AddField(null, new UI.Windows.Forms.CheckBox { Name = "chkAlphaOrder", Text = "List fields in alphabetical order" }, "pref_ShowFieldsInAlphaOrder");

            var ok = new SWF.Button { Name = "cmdOK", Text = "OK", Left = 292, Top = 212, Width = 75 };
            var cancel = new SWF.Button { Name = "cmdCancel", Text = "Cancel", Left = 373, Top = 212, Width = 75, DialogResult = SWF.DialogResult.Cancel };
            ok.Click += (s, e) => SaveAndClose();
            cancel.Click += (s, e) => Undo();
            Controls.Add(ok);
            Controls.Add(cancel);
            AcceptButton = ok;
            CancelButton = cancel;
        }

        /// <summary>The IDE whose open solution is edited.</summary>
        internal DTE2 Dte { get; }

        /// <summary>Places a bound control (with its caption, if any) on the next row.</summary>
        private void AddField(string caption, SWF.Control control, string field)
        {
            if (caption != null) Controls.Add(new SWF.Label { Text = caption, Left = 12, Top = _top + 3, Width = 130 });
            control.SetBounds(caption == null ? 12 : 148, _top, caption == null ? 436 : 300, control.Height);
            Controls.Add(control);
            _top += 32;
            var bound = (IBusinessBound)control;
            bound.Binding.BusinessObject = _preferences;
            bound.Binding.Field = field;
        }

        /// <summary>Saves the row; on success applies the listing preferences and closes with OK.</summary>
        private void SaveAndClose()
        {
            if (Save() != Data.SaveUndoResult.Success) return;
            ExtensibilityBasics.ShowBusinessObjectFullnames = _preferences.pref_ShowFullBOName;
            ExtensibilityBasics.ShowFieldNamesInAlphabeticalOrder = _preferences.pref_ShowFieldsInAlphaOrder;
            DialogResult = SWF.DialogResult.OK;
        }
    }
}
