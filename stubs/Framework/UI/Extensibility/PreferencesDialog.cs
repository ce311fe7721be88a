// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for the framework's solution preferences dialog (bound by the add-in as
// VelmeNex.StrataFrame.Extensibility.PreferencesDialog), which edits the open solution's row of
// DTEPreferences.
using EnvDTE80;
using SWF = System.Windows.Forms;

namespace VelmeNex.StrataFrame.Extensibility
{
    public class PreferencesDialog : SWF.Form
    {
        /// <summary>Creates the dialog for the solution open in the given IDE.</summary>
        public PreferencesDialog(DTE2 dte)
        {
            Dte = dte;
        }

        /// <summary>The IDE whose open solution is edited.</summary>
        internal DTE2 Dte { get; }
    }
}
