/*
 * Registers the top-level menu commands with the Visual Studio command service. Each item object
 * is created and asked for its command through CreateCommand, and the result is added to the
 * service. The package calls this at the end of Initialize, and only when it gets a non-null
 * OleMenuCommandService.
 */
using Microsoft.VisualStudio.Shell;

namespace VelmeNex.StrataFrame.Package.Menus
{
	static class VSMenuHelper
	{
		/// <summary>
		/// Adds all commands of the top level menu to the command service.
		/// </summary>
		public static void RegisterTopLevelMenuItems(OleMenuCommandService commandService)
		{
			// All nineteen commands are added unconditionally and in this order. Items derived
			// from InternalMenuItem or PSSerializeMenuItem decide their visibility later, at query
			// time, so a hidden command is still registered here. Each item needs its own
			// CommandID within its menu group, because the command service does not accept two
			// commands with the same ID.
			commandService.AddCommand(new TopLevelMenu.BusinessObjectMapperMenuItem().CreateCommand());
			commandService.AddCommand(new TopLevelMenu.DatabaseDeploymentToolkitMenuItem().CreateCommand());
			commandService.AddCommand(new TopLevelMenu.MessagingMenuItem().CreateCommand());
			commandService.AddCommand(new TopLevelMenu.RoleBasedSecurityMenuItem().CreateCommand());
			commandService.AddCommand(new TopLevelMenu.ApplicationThemeEditorMenuItem().CreateCommand());
			commandService.AddCommand(new TopLevelMenu.DatabaseConnectionMenuItem().CreateCommand());
			commandService.AddCommand(new TopLevelMenu.SolutionPreferencesMenuItem().CreateCommand());
			commandService.AddCommand(new TopLevelMenu.CreateStrataFrameToolboxTabMenuItem().CreateCommand());
			commandService.AddCommand(new TopLevelMenu.LicenseInformationMenuItem().CreateCommand());
			commandService.AddCommand(new TopLevelMenu.VersionMenuItem().CreateCommand());
			commandService.AddCommand(new TopLevelMenu.CreateThreadSafeEventMenuItem().CreateCommand());
			commandService.AddCommand(new TopLevelMenu.CreateDataRowWrapperMenuItem().CreateCommand());
			commandService.AddCommand(new TopLevelMenu.CreatePropertiesMenuItem().CreateCommand());
			// The six serialization variants are registered from here on.
			commandService.AddCommand(new TopLevelMenu.PSSerializeMenuItem().CreateCommand());
			commandService.AddCommand(new TopLevelMenu.PSSerializeOverridableMenuItem().CreateCommand());
			commandService.AddCommand(new TopLevelMenu.PSSerializeOverrideMenuItem().CreateCommand());
			commandService.AddCommand(new TopLevelMenu.PSSerializeNoHelperUpdateMenuItem().CreateCommand());
			commandService.AddCommand(new TopLevelMenu.PSSerializeOverridableNoHelperUpdateMenuItem().CreateCommand());
			commandService.AddCommand(new TopLevelMenu.PSSerializeOverrideNoHelperUpdateMenuItem().CreateCommand());
		}
	}
}
