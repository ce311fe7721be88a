/*
 * Holds static Visual Studio state. The package registers its service provider through Initialize,
 * and TryGetDte then fetches the DTE through IVsExtensibility's globals object and caches it. Menu
 * items call TryGetDte on each query and invoke; before Initialize runs, it returns false.
 */
using System;
using System.ComponentModel.Design;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;

using EnvDTE80;

namespace VelmeNex.StrataFrame.Package
{
    static class VSIntegrationHelper
    {
        private static IServiceProvider _serviceProvider;

        private static EnvDTE.DTE _dte;

		public static bool CheckLicense()
		{
			return Extensibility.ExtensibilityBasics.VerifyFxLicense(VelmeNex.Licensing.LicenseInfo.WindowStyle.Form, null);
		}

        public static void Initialize(IServiceProvider serviceProvider)
        {
            _serviceProvider = serviceProvider;
        }

		/// <summary>
		/// Launches an exe
		/// </summary>
		/// <param name="exePath">Executable file path.</param>
		public static void LaunchExe(string exePath)
		{ 
			ProcessStartInfo startInfo = new ProcessStartInfo();
			startInfo.FileName = exePath;
			// The started process uses the executable's own folder as its working directory.
			startInfo.WorkingDirectory = Path.GetDirectoryName(exePath);

			Process.Start(startInfo);
		}

        public static void RequiresOpenProjectMessage()
        {
        }

        public static bool TryGetDte(out EnvDTE.DTE dte)
        {
            // The lookup runs only while nothing is cached. A null globals object leaves the cache
            // empty, so the next call tries again.
            if ((_dte == null) && (_serviceProvider != null))
            {
                EnvDTE.IVsExtensibility extensibility = _serviceProvider.GetService(typeof(EnvDTE.IVsExtensibility)) as EnvDTE.IVsExtensibility;
                EnvDTE.Globals globalsObject = extensibility.GetGlobalsObject(null);

                if (globalsObject != null)
                {
                    _dte = globalsObject.DTE;
                }
            }

            dte = _dte;
            return (dte != null);
        }
    }
}
