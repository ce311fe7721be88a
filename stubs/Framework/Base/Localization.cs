// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.UI.Localization, the global message store fed from XML
// message files embedded in assemblies, and the MessageKeyDataType enum.
using System.Collections.Generic;
using System.Reflection;

namespace VelmeNex.StrataFrame.UI
{
    public enum MessageKeyDataType
    {
        Auto
    }

    public static class Localization
    {
        private static readonly List<KeyValuePair<Assembly, string>> _xmlFiles = new List<KeyValuePair<Assembly, string>>();

        static Localization()
        {
            MessageLocaleID = 1033;
        }

        /// <summary>LCID messages are looked up under (falls back to 1033).</summary>
        public static int MessageLocaleID { get; set; }

        /// <summary>Key of the data source messages may also be read from.</summary>
        public static string MessageDataSourceKey { get; set; }

        public static MessageKeyDataType MessageKeyType { get; set; }

        /// <summary>Registers an XML message table embedded in the assembly under the resource name.</summary>
        public static void RegisterEmbeddedXmlFile(Assembly assembly, string resourceName)
        {
            _xmlFiles.Add(new KeyValuePair<Assembly, string>(assembly, resourceName));
        }

        internal static IList<KeyValuePair<Assembly, string>> RegisteredXmlFiles { get { return _xmlFiles; } }
    }
}
