/*
 * Menu command that runs the Override serialization generator on the DTE, passing true as the
 * second argument.
 */
using Microsoft.VisualStudio.Shell;
using VelmeNex.StrataFrame.AddIns;
using EnvDTE80;
using EnvDTE;

namespace VelmeNex.StrataFrame.Package.Menus.TopLevelMenu
{
    internal class PSSerializeOverrideMenuItem : PSSerializeMenuItem
    {
        #region " Event Handlers "
        protected override void OnMenuChanged(OleMenuCommand command)
        {
        }

        protected override void OnMenuInvoked(OleMenuCommand command)
        {
            DTE dte;
            // No license check comes first, and when the DTE can't be obtained nothing is
            // generated.
            if (VSIntegrationHelper.TryGetDte(out dte) == true)
                CustomSerializationGenerator.Implement_ICustomSerializable_Override(dte as DTE2, true);
        }
        #endregion
        #region " Properties "
        public override int CommandID
        {
	        get { return CommandIDs.PSSerializeOverrideCmdId;}
        }
        #endregion
    }
}
