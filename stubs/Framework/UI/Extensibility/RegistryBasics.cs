// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.Extensibility.RegistryBasics, which looks up in the
// registry where the framework's tools are installed and which optional parts are present.
using Microsoft.Win32;

namespace VelmeNex.StrataFrame.Extensibility
{
    public static class RegistryBasics
    {
        /// <summary>The tool's exe in the InstallPath of HKLM\SOFTWARE\VelmeNex\&lt;tool&gt;, or "" when the tool is not installed.</summary>
        private static string InstalledExe(string tool, string exe)
        {
            using (RegistryKey key = Registry.LocalMachine.OpenSubKey(@"SOFTWARE\VelmeNex\" + tool, false))
            {
                object path = key == null ? null : key.GetValue("InstallPath");
                return path == null ? "" : path + @"\" + exe;
            }
        }

        /// <summary>Whether the value of HKLM\SOFTWARE\VelmeNex is set: a DWORD other than 0, or "1" or "True".</summary>
        private static bool Flag(string name)
        {
            using (RegistryKey key = Registry.LocalMachine.OpenSubKey(@"SOFTWARE\VelmeNex", false))
            {
                object value = key == null ? null : key.GetValue(name);
                return value is int ? (int)value != 0 : value != null && (value.ToString() == "1" || value.ToString().Equals("True", System.StringComparison.OrdinalIgnoreCase));
            }
        }

        /// <summary>Full path of the application theme editor.</summary>
        public static string GetApplicationThemeFullExePath()
        {
            return InstalledExe("ApplicationTheme", "ApplicationThemeEditor.exe");
        }

        /// <summary>Full path of the messaging editor.</summary>
        public static string GetMessagingFullExePath()
        {
            return InstalledExe("Messaging", "SFMessaging.exe");
        }

        /// <summary>Full path of the Database Deployment Toolkit (meta-data editor).</summary>
        public static string GetMetaDataFullExePath()
        {
            return InstalledExe("MetaData", "DatabaseDTK.exe");
        }

        /// <summary>Full path of the role-based security editor.</summary>
        public static string GetSecurityEditorFullExePath()
        {
            return InstalledExe("Security", "SecurityMaintenance.exe");
        }

        /// <summary>Whether the custom add-in is installed.</summary>
        public static bool IsCustomAddInInstalled()
        {
            return Flag("CustomAddInInstalled");
        }

        /// <summary>Whether the thread-safe event add-in is installed.</summary>
        public static bool IsThreadSafeEventInstalled()
        {
            return Flag("ThreadSafeEventInstalled");
        }

        /// <summary>Whether this computer is set up for the framework's own developers.</summary>
        public static bool IsVelmeNexDeveloper()
        {
            return Flag("VelmeNexDeveloper");
        }

        /// <summary>Starts the licence activation client (Licensing's InstallPath), in its own folder.</summary>
        public static void StartActivationClient()
        {
            string exe = InstalledExe("Licensing", "ActivationClient.exe");
            System.Diagnostics.Process.Start(new System.Diagnostics.ProcessStartInfo { FileName = exe, WorkingDirectory = System.IO.Path.GetDirectoryName(exe) });
        }
    }
}
