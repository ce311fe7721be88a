/*
 * Opens the business object mapper, a PartialClassBuilderDialog, as a modeless window from the
 * top-level menu, and keeps at most one instance per menu item object. Invoking checks the
 * license, gets the DTE and requires at least one project. It then creates and shows the window,
 * or activates the one already open. Closing the window disposes it and clears the field, so the
 * next invoke builds a fresh one.
 */
using System;
using System.ComponentModel.Design;
using System.Windows.Forms;
using Microsoft.VisualStudio.Shell;
using VelmeNex.StrataFrame.AddIns;
using EnvDTE;
using EnvDTE80;

namespace VelmeNex.StrataFrame.Package.Menus.TopLevelMenu
{
    internal class BusinessObjectMapperMenuItem : VSMenuItem
    {
        #region " Event handlers "
        /// <summary>
        /// The open window, or null when none is shown. It is set on invoke and cleared by
        /// BomWindow_FormClosed.
        /// </summary>
        private PartialClassBuilderDialog _BomWindow;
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
                // Repeats the project test OnMenuQuery uses for enabling, in case the command is
                // invoked while no project is loaded.
                if (dte.Solution.Projects.Count < 1)
                {
                    VSIntegrationHelper.RequiresOpenProjectMessage();
                    return;
                }

                if (_BomWindow == null)
                {
                    // Show rather than ShowDialog keeps the window modeless, which is why the
                    // field and the close handler track it.
                    _BomWindow = new PartialClassBuilderDialog(dte as DTE2, null);
                    _BomWindow.FormClosed += new FormClosedEventHandler(BomWindow_FormClosed);
                    _BomWindow.Show();
                }
                else
                    _BomWindow.Activate();
            }
        }

        void BomWindow_FormClosed(object sender, FormClosedEventArgs e)
        {
            // If the field were not cleared, the next invoke would call Activate on a disposed
            // form.
            _BomWindow.Dispose();
            _BomWindow = null;
        }

        protected override void OnMenuQuery(OleMenuCommand command)
        {
            // With no DTE the command is disabled outright; otherwise it is enabled only while the
            // solution has projects.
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
            get { return CommandIDs.BusinessObjectMapperCmdId; }
        }

        public override Guid MenuGroup
        {
            get { return Guids.TopLevelMenuCommandSetGuid; }
        }
        #endregion
    }
}
