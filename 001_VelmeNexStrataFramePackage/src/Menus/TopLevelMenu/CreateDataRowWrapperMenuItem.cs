/*
 * Top-level menu command that fetches the DTE object and passes it to the DataRowWrapper generator
 * as a DTE2. It is shown only when InternalMenuItem's registry check for the add-in passes.
 */
using EnvDTE80;

using Microsoft.VisualStudio.Shell;

namespace VelmeNex.StrataFrame.Package.Menus.TopLevelMenu
{
	class CreateDataRowWrapperMenuItem : InternalMenuItem
	{
		public override int CommandID
		{
			get
			{
				return CommandIDs.CreateDataRowWrapperCmdId;
			}
		}

		// Event handlers
		#region Event Handlers

		/// <summary>
		/// Create a DataRowWrapper for the selected project.
		/// </summary>
		protected override void OnMenuInvoked(OleMenuCommand command)
		{
			EnvDTE.DTE dte;

			// If no DTE can be obtained, the click does nothing; the as cast yields null when the
			// object isn't a DTE2.
			if (VSIntegrationHelper.TryGetDte(out dte))
				AddIns.DataRowWrapper.CreateDataRowWrapper(dte as DTE2);
		}

		protected override void OnMenuChanged(OleMenuCommand command)
		{
		}

		#endregion Event Handlers
	}
}
