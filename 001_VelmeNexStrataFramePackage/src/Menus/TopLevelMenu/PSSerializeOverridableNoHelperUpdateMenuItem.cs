/*
 * Menu command that runs the Overridable serialization generator on the DTE with the flag set to
 * false. That argument is the only difference from PSSerializeOverridableMenuItem.
 */
using Microsoft.VisualStudio.Shell;
using VelmeNex.StrataFrame.AddIns;
using EnvDTE80;
using EnvDTE;

namespace VelmeNex.StrataFrame.Package.Menus.TopLevelMenu
{
    internal class PSSerializeOverridableNoHelperUpdateMenuItem : PSSerializeMenuItem
    {
        #region " Event Handlers "
        protected override void OnMenuChanged(OleMenuCommand command)
        {
        }

        protected override void OnMenuInvoked(OleMenuCommand command)
        {
            DTE dte;
            // If the DTE can't be obtained, the handler returns without generating anything.
            if (VSIntegrationHelper.TryGetDte(out dte) == true)
                CustomSerializationGenerator.Implement_ICustomSerializable_Overridable(dte as DTE2, false);
        }
        #endregion
        #region " Properties "
        public override int CommandID
        {
	        get { return CommandIDs.PSSerializeOverridableNoHelperUpdateCmdId;}
        }
        #endregion
    }
}
