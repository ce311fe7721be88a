/*
 * Opens the preferences dialog for the current solution as a modal window from the top-level menu.
 * Invoking requires a passing license check, a DTE and at least one project. OnMenuQuery applies
 * the same project test to enable or disable the command. No dialog instance is kept between
 * invocations.
 */
using System;
using System.Windows.Forms;
using Microsoft.VisualStudio.Shell;
using EnvDTE;
using EnvDTE80;
using VelmeNex.StrataFrame.Extensibility;

namespace VelmeNex.StrataFrame.Package.Menus.TopLevelMenu
{
    internal class SolutionPreferencesMenuItem : VSMenuItem
    {
        #region " Event handlers "
        protected override void OnMenuChanged(OleMenuCommand command)
        {
        }

        protected override void OnMenuInvoked(OleMenuCommand command)
        {
            if (VSIntegrationHelper.CheckLicense() == false)
                return;

            DTE dte;
            if (VSIntegrationHelper.TryGetDte(out dte) == true)
            {
                // With no projects, nothing happens and no message is shown.
                if (dte.Solution.Projects.Count > 0)
                {
                    // A form shown with ShowDialog is not disposed when it closes, so the using
                    // block releases it once ShowDialog returns.
                    using (PreferencesDialog prefs = new PreferencesDialog(dte as DTE2))
                        prefs.ShowDialog();
                }
            }
        }

        protected override void OnMenuQuery(OleMenuCommand command)
        {
            // A missing DTE disables the command; otherwise it is enabled only while at least one
            // project is loaded.
            DTE dte;
            if (VSIntegrationHelper.TryGetDte(out dte) == true)
                command.Enabled = (dte.Solution.Projects.Count > 0);
            else
                command.Enabled = false;
        }
        #endregion
        #region " Properties "
        public override int CommandID
        {
            get { return CommandIDs.SolutionPreferencesCmdId; }
        }

        public override Guid MenuGroup
        {
            get { return Guids.TopLevelMenuCommandSetGuid; }
        }
        #endregion
    }
}
