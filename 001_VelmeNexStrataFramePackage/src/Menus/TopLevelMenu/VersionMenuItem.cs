/*
 * Top-level menu command that shows a StrataFrameVersion form modally and disposes it afterwards.
 * It needs no license or solution, and the empty OnMenuQuery leaves the command enabled.
 */
using System;
using System.Windows.Forms;
using Microsoft.VisualStudio.Shell;
using System.ComponentModel.Design;

namespace VelmeNex.StrataFrame.Package.Menus.TopLevelMenu
{
    internal class VersionMenuItem : VSMenuItem
    {
        #region " Event handlers "
        protected override void OnMenuChanged(OleMenuCommand command)
        {
        }

        protected override void OnMenuInvoked(OleMenuCommand command)
        {
            // A modal form is not disposed on close, so the using block releases it after
            // ShowDialog returns.
            using (StrataFrameVersion version = new StrataFrameVersion())
                version.ShowDialog();
        }

        protected override void OnMenuQuery(OleMenuCommand command)
        {
        }
        #endregion
        #region " Properties "
        public override int CommandID
        {
            get { return CommandIDs.VersionCmdId; }
        }

        public override Guid MenuGroup
        {
            get { return Guids.TopLevelMenuCommandSetGuid; }
        }
        #endregion
    }
}
