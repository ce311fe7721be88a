/*
 * Top-level menu command that fetches the DTE object and passes it to the property generator as a
 * DTE2. Its visibility comes from InternalMenuItem's registry check for the add-in.
 */
using EnvDTE80;

using Microsoft.VisualStudio.Shell;

namespace VelmeNex.StrataFrame.Package.Menus.TopLevelMenu
{
	class CreatePropertiesMenuItem : InternalMenuItem
	{
		public override int CommandID
		{
			get
			{
				return CommandIDs.CreatePropertiesCmdId;
			}
		}

		// Event handlers
		#region Event Handlers

		/// <summary>
		/// Create properties in the active document.
		/// </summary>
		protected override void OnMenuInvoked(OleMenuCommand command)
		{
			EnvDTE.DTE dte;

			// Without a DTE the click is ignored; the as cast passes null when the object isn't a
			// DTE2.
			if (VSIntegrationHelper.TryGetDte(out dte))
				PropertyGenerator.CreateProperties(dte as DTE2);
		}

		protected override void OnMenuChanged(OleMenuCommand command)
		{
		}

		#endregion Event Handlers
	}
}
