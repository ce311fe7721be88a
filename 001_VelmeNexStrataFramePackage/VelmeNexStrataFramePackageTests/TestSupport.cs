using System;
using System.IO;
using System.Linq;
using System.Reflection;

namespace VelmeNex.StrataFrame.Package.Tests
{
    internal static class TestSupport
    {
        /// <summary>Makes "StrataFrame.db" in a new folder through the host's store step.</summary>
        public static string CreateStoreFolder()
        {
            string folder = Path.Combine(Path.GetTempPath(), "sfstore-" + Guid.NewGuid().ToString("N"));
            Host.IdeHost.DeployStore(folder);
            return folder;
        }
    }

    /// <summary>
    /// The package keeps the IDE it finds first in statics (one IDE a process): a session makes its
    /// own IDE the one the package finds, and gives the previous one back when it ends.
    /// </summary>
    internal sealed class PackageIdeScope : IDisposable
    {
        private readonly FieldInfo[] _statics = typeof(VelmeNex_StrataFrame_PackagePackage).Assembly.GetType("VelmeNex.StrataFrame.Package.VSIntegrationHelper")
            .GetFields(BindingFlags.NonPublic | BindingFlags.Static);
        private readonly object[] _previous;

        public PackageIdeScope()
        {
            _previous = _statics.Select(f => f.GetValue(null)).ToArray();
            foreach (FieldInfo f in _statics) f.SetValue(null, null);
        }

        public void Dispose()
        {
            for (int i = 0; i < _statics.Length; i++) _statics[i].SetValue(null, _previous[i]);
        }
    }
}
