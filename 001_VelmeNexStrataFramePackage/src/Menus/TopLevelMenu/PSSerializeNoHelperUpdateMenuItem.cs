/*
 * Menu command that runs the plain Implement_ICustomSerializable generator on the DTE, passing
 * false as its flag. It differs from the Overridable and Override items, which call their own
 * generator variants.
 */
using Microsoft.VisualStudio.Shell;
using VelmeNex.StrataFrame.AddIns;
using EnvDTE80;
using EnvDTE;

namespace VelmeNex.StrataFrame.Package.Menus.TopLevelMenu
{
    internal class PSSerializeNoHelperUpdateMenuItem : PSSerializeMenuItem
    {
        #region " Event Handlers "
        protected override void OnMenuChanged(OleMenuCommand command)
        {
        }

        protected override void OnMenuInvoked(OleMenuCommand command)
        {
            DTE dte;
            // When no DTE is available, the command does nothing.
            if (VSIntegrationHelper.TryGetDte(out dte) == true)
                CustomSerializationGenerator.Implement_ICustomSerializable(dte as DTE2, false);
        }
        #endregion
        #region " Properties "
        public override int CommandID
        {
            get { return CommandIDs.PSSerializeNoHelperUpdateCmdId; }
        }
        #endregion
    }
}
