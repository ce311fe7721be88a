/*
 * Menu command that runs the Overridable serialization generator on the DTE with the flag set to
 * true. Its NoHelperUpdate sibling makes the same call with false.
 */
using Microsoft.VisualStudio.Shell;
using VelmeNex.StrataFrame.AddIns;
using EnvDTE80;
using EnvDTE;

namespace VelmeNex.StrataFrame.Package.Menus.TopLevelMenu
{
    internal class PSSerializeOverridableMenuItem : PSSerializeMenuItem
    {
        #region " Event Handlers "
        protected override void OnMenuChanged(OleMenuCommand command)
        {
        }

        protected override void OnMenuInvoked(OleMenuCommand command)
        {
            DTE dte;
            // No license check runs first, and a missing DTE makes the invoke a no-op.
            if (VSIntegrationHelper.TryGetDte(out dte) == true)
                CustomSerializationGenerator.Implement_ICustomSerializable_Overridable(dte as DTE2, true);
        }
        #endregion
        #region " Properties "
        public override int CommandID
        {
            get { return CommandIDs.PSSerializeOverridableCmdId; }
        }
        #endregion
    }
}
