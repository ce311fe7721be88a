/*
 * Holds the package GUID and the top-level menu command set GUID, each both as a string constant
 * and as a Guid parsed from that string.
 */
using System;

namespace VelmeNex.StrataFrame.Package
{
    static class Guids
    {
        public const string PackageGuidString = "0d9a9c3f-5ef0-4d1f-b38e-7bc0918e291d";

        public static readonly Guid PackageGuid = new Guid(PackageGuidString);

		public const string TopLevelMenuCommandSetGuidString = "7bc97c5f-ca55-4259-adee-fcc7675ea9de";

		public static readonly Guid TopLevelMenuCommandSetGuid = new Guid(TopLevelMenuCommandSetGuidString);
    };
}
