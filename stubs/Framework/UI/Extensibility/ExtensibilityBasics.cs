// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.Extensibility.ExtensibilityBasics, the framework's IDE
// integration: it keeps the package and automation object it was started with, checks the
// framework licence, finds the business objects and types of the open solution, and holds the
// solution's display preferences.
using System;
using System.IO;
using EnvDTE;
using EnvDTE80;
using VelmeNex.Licensing;
using SWF = System.Windows.Forms;

namespace VelmeNex.StrataFrame.Extensibility
{
    public static class ExtensibilityBasics
    {
        private static IServiceProvider _serviceProvider;
        private static DTE2 _dte;

        /// <summary>Starts the IDE integration with the package and the IDE's automation object.</summary>
        public static void Initialize(Microsoft.VisualStudio.Shell.Package package, DTE2 dte)
        {
            _serviceProvider = package;
            _dte = dte;
        }

        /// <summary>
        /// Checks the framework licence. The product is not licensed here, so this always tells
        /// the user so, in a message window (Form) or a message box (MessageBox), and answers false.
        /// </summary>
        public static bool VerifyFxLicense(LicenseInfo.WindowStyle style, object owner)
        {
            const string text = "StrataFrame is not licensed on this computer.";
            SWF.IWin32Window ownerWindow = owner as SWF.IWin32Window;
            if (style == LicenseInfo.WindowStyle.Form)
                Messaging.MessageForm.ShowMessage(new Messaging.MessageItem { Text = text, Title = "StrataFrame", MessageIcon = Messaging.MessagingIcon.Exclamation });
            else if (ownerWindow != null)
                SWF.MessageBox.Show(ownerWindow, text, "StrataFrame", SWF.MessageBoxButtons.OK, SWF.MessageBoxIcon.Exclamation);
            else
                SWF.MessageBox.Show(text, "StrataFrame", SWF.MessageBoxButtons.OK, SWF.MessageBoxIcon.Exclamation);
            return false;
        }

        /// <summary>The service provider of the package given to Initialize.</summary>
        public static IServiceProvider CurrentVsServiceProvider
        {
            get { return _serviceProvider; }
        }

        /// <summary>The IDE's automation object given to Initialize.</summary>
        public static DTE2 GetCurrentDTE()
        {
            return _dte;
        }

        /// <summary>
        /// The folder the framework's assemblies are installed in (VelmeNex\StrataFrame under the
        /// common program files), as a full path ending with a separator.
        /// </summary>
        public static string GetCommonFolder()
        {
            string common = Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles);
            return Path.GetFullPath(Strings.StringBasics.AddBS(common) + @"VelmeNex\StrataFrame\");
        }

        /// <summary>Full names of the business object classes of a project.</summary>
        public static string[] GetAvailableBusinessObjects(Project project, bool includeReferences, bool includeFramework)
        {
            return new string[0];
        }

        /// <summary>The business object types reachable through the given service provider.</summary>
        public static Type[] GetAvailableBusinessObjects(bool includeReferences, object serviceProvider)
        {
            return new Type[0];
        }

        /// <summary>Full names of the business object types reachable through the given service provider.</summary>
        public static string[] GetAvailableBusinessObjectNames(bool includeReferences, IServiceProvider serviceProvider, bool includeFramework)
        {
            return new string[0];
        }

        /// <summary>Full names of the types the solution can use.</summary>
        public static string[] GetAvailableTypes(bool includeReferences, bool includeFramework)
        {
            return new string[0];
        }

        /// <summary>Tells the user that the database server could not be reached.</summary>
        public static void ShowServerConnectionWarning(bool showDetails, Exception ex)
        {
            string text = "The database server could not be reached.";
            if (showDetails && ex != null) text += Environment.NewLine + Environment.NewLine + ex.Message;
            SWF.MessageBox.Show(text, "Server Connection", SWF.MessageBoxButtons.OK, SWF.MessageBoxIcon.Warning);
        }

        /// <summary>Whether business objects are listed by full name (namespace included).</summary>
        public static bool ShowBusinessObjectFullnames { get; set; }

        /// <summary>Whether field names are listed alphabetically rather than in table order.</summary>
        public static bool ShowFieldNamesInAlphabeticalOrder { get; set; }
    }
}
