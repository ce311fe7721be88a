/*
 * Top-level menu command that starts the application theme editor as a separate executable. The
 * path comes from RegistryBasics and the launch goes through VSIntegrationHelper.LaunchExe.
 */
using System;
using System.Windows.Forms;
using Microsoft.VisualStudio.Shell;
using System.ComponentModel.Design;
using VelmeNex.StrataFrame.Extensibility;

namespace VelmeNex.StrataFrame.Package.Menus.TopLevelMenu
{
    internal class ApplicationThemeEditorMenuItem : VSMenuItem
    {
        #region " Event handlers "
        protected override void OnMenuChanged(OleMenuCommand command)
        {
        }

        protected override void OnMenuInvoked(OleMenuCommand command)
        {
            // No license check or open-solution test comes before the launch, and the empty
            // OnMenuQuery never disables the command.
            VSIntegrationHelper.LaunchExe(RegistryBasics.GetApplicationThemeFullExePath());
        }

        protected override void OnMenuQuery(OleMenuCommand command)
        {
        }
        #endregion
        #region " Properties "
        public override int CommandID
        {
            get { return CommandIDs.ApplicationThemeEditorCmdId; }
        }

        public override Guid MenuGroup
        {
            get { return Guids.TopLevelMenuCommandSetGuid; }
        }
        #endregion
    }
}
