// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.UI.Localization, the global message store fed from XML
// message files embedded in assemblies, and the MessageKeyDataType enum. A message file is
// <Messages LocaleID="1033"><Message Key="..." Title="..." Function="YesNo" Icon="Question">text</Message></Messages>.
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Xml.Linq;

namespace VelmeNex.StrataFrame.UI
{
    public enum MessageKeyDataType
    {
        Auto
    }

    public static class Localization
    {
        private static readonly List<KeyValuePair<Assembly, string>> _xmlFiles = new List<KeyValuePair<Assembly, string>>();
        private static readonly Dictionary<string, XElement> _messages = new Dictionary<string, XElement>();

        static Localization()
        {
            MessageLocaleID = 1033;
        }

        /// <summary>LCID messages are looked up under (falls back to 1033).</summary>
        public static int MessageLocaleID { get; set; }

        /// <summary>Key of the data source messages may also be read from.</summary>
        public static string MessageDataSourceKey { get; set; }

        public static MessageKeyDataType MessageKeyType { get; set; }

        /// <summary>
        /// Registers the messages of an XML message table embedded in the assembly under the
        /// resource name; an assembly without that resource registers nothing.
        /// </summary>
        public static void RegisterEmbeddedXmlFile(Assembly assembly, string resourceName)
        {
            _xmlFiles.Add(new KeyValuePair<Assembly, string>(assembly, resourceName));
            using (Stream stream = assembly.GetManifestResourceStream(resourceName))
            {
                if (stream == null) return;
                XElement file = XDocument.Load(stream).Root;
                foreach (XElement message in file.Elements("Message"))
                    _messages[(string)file.Attribute("LocaleID") + "/" + (string)message.Attribute("Key")] = message;
            }
        }

        /// <summary>The registered message for the key in MessageLocaleID, else in English (1033), else null.</summary>
        internal static XElement FindMessage(string key)
        {
            XElement message;
            if (_messages.TryGetValue(MessageLocaleID + "/" + key, out message) || _messages.TryGetValue("1033/" + key, out message))
                return message;
            return null;
        }

        internal static IList<KeyValuePair<Assembly, string>> RegisteredXmlFiles { get { return _xmlFiles; } }
    }
}
