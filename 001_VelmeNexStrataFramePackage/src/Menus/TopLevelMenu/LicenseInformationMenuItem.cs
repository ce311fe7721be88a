/*
 * Top-level menu command that starts the activation client through
 * RegistryBasics.StartActivationClient.
 */
using System;
using Microsoft.VisualStudio.Shell;
using System.ComponentModel.Design;
using VelmeNex.StrataFrame.Extensibility;

namespace VelmeNex.StrataFrame.Package.Menus.TopLevelMenu
{
    internal class LicenseInformationMenuItem : VSMenuItem
    {
        #region " Event Handlers "
        protected override void OnMenuChanged(OleMenuCommand command)
        {
        }

        protected override void OnMenuInvoked(OleMenuCommand command)
        {
            // Don't check license here...this is what we apply the license with.
            RegistryBasics.StartActivationClient();
        }

        /// <summary>
        /// Left empty, so the command is never disabled here. The activation client stays reachable
        /// even while the CheckLicense guard makes other items return early.
        /// </summary>
        protected override void OnMenuQuery(OleMenuCommand command)
        {
        }
        #endregion
        #region " Properties "
        public override int CommandID
        {
            get { return CommandIDs.LicenseInformationCmdId; }
        }

        public override Guid MenuGroup
        {
            get { return Guids.TopLevelMenuCommandSetGuid; }
        }
        #endregion
    }
}
