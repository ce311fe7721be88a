using Microsoft.VisualStudio.Shell;

namespace VelmeNex.StrataFrame.Package.Menus.TopLevelMenu
{
	/// <summary>
	/// Base class for menu items that are only shown when the custom add-in is installed.
	/// </summary>
	abstract class InternalMenuItem : VSMenuItem
	{
		/// <summary>
		/// Every internal item belongs to the top-level menu command set, so subclasses only supply
		/// a CommandID.
		/// </summary>
		public override System.Guid MenuGroup
		{
			get
			{
				return Guids.TopLevelMenuCommandSetGuid;
			}
		}

		protected override void OnMenuQuery(OleMenuCommand command)
		{
			// Visibility is checked on every query, so installing or removing the add-in takes
			// effect without reloading the package; Enabled is never changed here.
			if (Extensibility.RegistryBasics.IsCustomAddInInstalled())
			{
				command.Visible = true;
			}
			else
			{
				command.Visible = false;
			}
		}
	}
}
