/*
 * Menu command that generates custom serialization code in the active document. It derives from
 * VSMenuItem rather than InternalMenuItem, so it supplies its own menu group and query logic.
 * Subclasses such as the override-no-helper-update item reuse that query and replace only the
 * command ID and the invoke handler.
 */
using EnvDTE;
using EnvDTE80;

using Microsoft.VisualStudio.Shell;
using VelmeNex.StrataFrame.AddIns;

namespace VelmeNex.StrataFrame.Package.Menus.TopLevelMenu
{
    class PSSerializeMenuItem : VSMenuItem
    {
		public override int CommandID
		{
			get
			{
				return CommandIDs.PSSerializeCmdId;
			}
		}

		public override System.Guid MenuGroup
		{
			get 
			{
				return Guids.TopLevelMenuCommandSetGuid;
			}
		}

        // Event handlers
        #region Event Handlers

        /// <summary>
        /// Implements custom serialization in the active document.
        /// </summary>
        protected override void OnMenuInvoked(OleMenuCommand command)
        {
            EnvDTE.DTE dte;

            if (VSIntegrationHelper.TryGetDte(out dte))
            {
                // Passes true as the second argument; the no-helper-update subclass calls the
                // override form with false instead.
                CustomSerializationGenerator.Implement_ICustomSerializable(dte as DTE2, true);
            }
        }

        protected override void OnMenuChanged(OleMenuCommand command)
        {
        }

        protected override void OnMenuQuery(OleMenuCommand command)
        {   
            if (Extensibility.RegistryBasics.IsVelmeNexDeveloper())
            {
                command.Visible = true;

                EnvDTE.DTE dte;                
                // While visible, the command is enabled only when a DTE is found and it has an
                // active document. Without a DTE, the command stays visible but disabled.
                if (VSIntegrationHelper.TryGetDte(out dte))
                {
                    command.Enabled = (dte.ActiveDocument != null);
                }
                else
                {
                    command.Enabled = false;
                }
            }
            else
            {
                // Hidden commands skip the DTE lookup, and Enabled is left untouched.
                command.Visible = false;
            }
        }

        #endregion Event Handlers
    }
}
