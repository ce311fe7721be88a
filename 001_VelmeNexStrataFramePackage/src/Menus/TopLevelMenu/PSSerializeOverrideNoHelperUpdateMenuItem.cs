/*
 * Variant of the serialization command that calls the generator's override form with false as its
 * second argument. It inherits the menu group and the developer-only visibility and enabling logic
 * from PSSerializeMenuItem.
 */
using EnvDTE80;

using Microsoft.VisualStudio.Shell;
using VelmeNex.StrataFrame.AddIns;

namespace VelmeNex.StrataFrame.Package.Menus.TopLevelMenu
{
    class PSSerializeOverrideNoHelperUpdateMenuItem : PSSerializeMenuItem
    {
		public override int CommandID
		{
			get
			{
				return CommandIDs.PSSerializeOverrideNoHelperUpdateCmdId;
			}
		}

        // Event handlers
        #region Event Handlers

        /// <summary>
        /// Implements overriding custom serialization in the active document without updating the helper.
        /// </summary>
        protected override void OnMenuInvoked(OleMenuCommand command)
        {
            EnvDTE.DTE dte;

            // When no DTE is available, the click has no effect.
            if (VSIntegrationHelper.TryGetDte(out dte))
            {
                CustomSerializationGenerator.Implement_ICustomSerializable_Override(dte as DTE2, false);
            }
        }

        protected override void OnMenuChanged(OleMenuCommand command)
        {
        }

        #endregion Event Handlers
    }
}
