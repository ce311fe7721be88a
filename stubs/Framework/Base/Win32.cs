// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.Win32.RegistryRepository (over Microsoft.Win32.Registry)
// and VelmeNex.Licensing.LicenseInfo (whose answers are always the caller's default: no licence).
using System;
using System.ComponentModel;

namespace VelmeNex.StrataFrame.Win32
{
    public class RegistryRepository : Component
    {
        public RegistryRepository()
        {
        }

        public RegistryRepository(IContainer container) : this()
        {
            container.Add(this);
        }

        /// <summary>Full key path including the hive, e.g. "HKEY_LOCAL_MACHINE\Software\VelmeNex\VSAddIns".</summary>
        public string RegistryKey { get; set; }

        public string ReadString(string name, string defaultValue)
        {
            object v = Microsoft.Win32.Registry.GetValue(RegistryKey, name, null);
            return v == null ? defaultValue : v.ToString();
        }

        public int ReadInt32(string name, int defaultValue)
        {
            object v = Microsoft.Win32.Registry.GetValue(RegistryKey, name, null);
            int result;
            if (v is int) return (int)v;
            return v != null && int.TryParse(v.ToString(), out result) ? result : defaultValue;
        }

        public void WriteValue(string name, string value)
        {
            Microsoft.Win32.Registry.SetValue(RegistryKey, name, value ?? "");
        }
    }
}

namespace VelmeNex.Licensing
{
    public class LicenseInfo
    {
        public enum WindowStyle
        {
            Form,
            MessageBox
        }

        /// <summary>No licence can be had here, so every answer is the caller's default.</summary>
        public static bool GetBoolean(string key, bool defaultValue)
        {
            return defaultValue;
        }
    }
}
