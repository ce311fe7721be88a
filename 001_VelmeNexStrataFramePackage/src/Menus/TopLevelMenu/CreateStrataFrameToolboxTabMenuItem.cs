/*
 * Top-level menu command that asks MenuBasics.EnsureToolBoxItems to make sure the toolbox items
 * are present, passing the DTE as DTE2. If the license check fails or no DTE can be obtained, the
 * handler returns without doing anything else.
 */
using System;
using System.Windows.Forms;
using Microsoft.VisualStudio.Shell;
using System.ComponentModel.Design;
using VelmeNex.StrataFrame.AddIns;
using EnvDTE;
using EnvDTE80;

namespace VelmeNex.StrataFrame.Package.Menus.TopLevelMenu
{
    internal class CreateStrataFrameToolboxTabMenuItem : VSMenuItem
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
                MenuBasics.EnsureToolBoxItems(dte as DTE2);
        }

        /// <summary>
        /// Left empty, so this command stays enabled even with no solution open, unlike the
        /// business object mapper item.
        /// </summary>
        protected override void OnMenuQuery(OleMenuCommand command)
        {
        }
        #endregion
        #region " Properties "
        public override int CommandID
        {
            get { return CommandIDs.CreateStrataFrameToolboxTabCmdId; }
        }

        public override Guid MenuGroup
        {
            get { return Guids.TopLevelMenuCommandSetGuid; }
        }
        #endregion
    }
}
