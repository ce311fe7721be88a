/*
 * Holds the integer command IDs that the menu item classes return from their CommandID property.
 * VSMenuItem.CreateCommand pairs each number with the item's MenuGroup GUID to build the CommandID
 * for its OleMenuCommand. A number therefore only identifies a command together with that GUID.
 */
namespace VelmeNex.StrataFrame.Package.Menus
{
    /// <summary>This class provides all of the solutions command IDs in one place providing a single access point.</summary>
    internal static class CommandIDs
    {
        #region "Package Menu Ids"
        /// <summary>
        /// The top-level tool entries run consecutively from 0x0100 to 0x0109, and each must stay
        /// distinct within the group it shares.
        /// </summary>
        public const int BusinessObjectMapperCmdId = 0x0100;
        public const int DatabaseDeploymentToolkitCmdId = 0x0101;
        public const int MessagingCmdId = 0x0102;
        public const int RoleBasedSecurityCmdId = 0x0103;
        public const int ApplicationThemeEditorCmdId = 0x0104;
        public const int DatabaseConnectionCmdId = 0x0105;
        public const int SolutionPreferencesCmdId = 0x0106;
        public const int CreateStrataFrameToolboxTabCmdId = 0x0107;
        public const int LicenseInformationCmdId = 0x0108;
        public const int VersionCmdId = 0x0109;
        /// <summary>
        /// Code-generation commands start a separate block at 0x0200.
        /// </summary>
        public const int CreateThreadSafeEventCmdId = 0x0200;
        public const int CreateDataRowWrapperCmdId = 0x0201;
        public const int CreatePropertiesCmdId = 0x0202;

        /// <summary>
        /// Serialization commands use the 0x300 block. The NoHelperUpdate IDs belong to menu items
        /// that pass false as the generator's second argument.
        /// </summary>
        public const int PSSerializeCmdId = 0x300;
        public const int PSSerializeOverridableCmdId = 0x301;
        public const int PSSerializeOverrideCmdId = 0x302;
        public const int PSSerializeNoHelperUpdateCmdId = 0x303;
        public const int PSSerializeOverridableNoHelperUpdateCmdId = 0x304;
        public const int PSSerializeOverrideNoHelperUpdateCmdId = 0x305;
        #endregion
    }
}
