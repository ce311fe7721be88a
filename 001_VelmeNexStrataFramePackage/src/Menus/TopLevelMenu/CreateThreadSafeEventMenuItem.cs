/*
 * Menu command that generates a thread-safe event through ThreadSafeEvent.CreateThreadSafeEvent.
 * It derives from InternalMenuItem and supplies only the command ID and the invoke handler.
 */
using Microsoft.VisualStudio.Shell;
using VelmeNex.StrataFrame.AddIns;
using EnvDTE80;
using EnvDTE;
using System.Windows.Forms;

namespace VelmeNex.StrataFrame.Package.Menus.TopLevelMenu
{
    internal class CreateThreadSafeEventMenuItem : InternalMenuItem
    {
        #region " Event Handlers "
        protected override void OnMenuChanged(OleMenuCommand command)
        {
        }

        protected override void OnMenuInvoked(OleMenuCommand command)
        {
            DTE dte;
            // No license check runs first, and when the DTE can't be obtained nothing happens.
            if (VSIntegrationHelper.TryGetDte(out dte) == true)
                ThreadSafeEvent.CreateThreadSafeEvent(dte as DTE2);
        }

        #endregion
        #region " Properties "
        public override int CommandID
        {
            get { return CommandIDs.CreateThreadSafeEventCmdId; }
        }
        #endregion
    }
}
