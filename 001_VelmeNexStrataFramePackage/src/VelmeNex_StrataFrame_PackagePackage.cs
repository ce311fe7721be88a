using System;
using System.ComponentModel.Design;
using System.Globalization;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Forms;

using Microsoft.VisualStudio.Shell;

using EnvDTE80;

using VelmeNex.StrataFrame.Win32;

namespace VelmeNex.StrataFrame.Package
{
    /// <summary>
    /// This is the class that implements the package exposed by this assembly.
    /// </summary>
    /// <remarks>
    /// <para>The minimum requirement for a class to be considered a valid package for Visual Studio is to implement the IVsPackage interface and register itself with the shell. This package uses the helper classes defined inside the Managed Package Framework (MPF) to do it: it derives from the Package class that provides the implementation of the IVsPackage interface and uses the registration attributes defined in the framework to register itself and its components with the shell. These attributes tell the pkgdef creation utility what data to put into .pkgdef file.</para>
    /// <para>To get loaded into VS, the package must be referred by &lt;Asset Type="Microsoft.VisualStudio.VsPackage" ...&gt; in .vsixmanifest file.</para>
    /// </remarks>
    [PackageRegistration(UseManagedResourcesOnly = true)]
    [InstalledProductRegistration("#110", "#112", "1.0", IconResourceID = 400)]
    [ProvideMenuResource("Menus.ctmenu", 1)]
    [Guid(Guids.PackageGuidString)]
    [ProvideAutoLoad("{ADFC4E64-0397-11D1-9F4E-00A0C911004F}")]
    [ProvideAutoLoad("{F1536EF8-92EC-443C-9ED7-FDADF150DA82}")]
    public sealed class VelmeNex_StrataFrame_PackagePackage : Microsoft.VisualStudio.Shell.Package
    {
        /// <summary>
        /// Default constructor of the package.
        /// Inside this method you can place any initialization code that does not require 
        /// any Visual Studio service because at this point the package object is created but 
        /// not sited yet inside Visual Studio environment. The place to do all the other 
        /// initialization is the Initialize method.
        /// </summary>
        public VelmeNex_StrataFrame_PackagePackage()
        {
        }

        /// <summary>
        /// Shows details of any unhandled exception in the AppDomain, not only those from this
        /// package.
        /// </summary>
        private void CurrentDomain_UnhandledException(object sender, System.UnhandledExceptionEventArgs e)
        {
            MessageBox.Show(Tools.Exceptions.CreateExceptionDetails(e.ExceptionObject as Exception));
        }

        private void SetDataSources()
        {
            try
            {
                // These values name the connection under which design-time settings are stored, so
                // changing them makes earlier saved connections unreachable.
                Data.ConnectionManager.ApplicationKey = "StrataFrameDataStore";
                Data.ConnectionManager.ApplicationDefaultTitle = "StrataFrame Data Store";
                Data.ConnectionManager.ApplicationDefaultDescription = "This application connection is used by all StrataFrame design-time components.";
                // The empty key makes this the default data source; SetDebugMode later looks it up
                // by string.Empty.
                Data.ConnectionManager.AddRequiredDataSourceItem("", "SQL Connection",
                    Data.DataSourceTypeOptions.SqlServer, "StrataFrame",
                    "This connection is used by all design-time components and houses the business object mappings, meta-data, messaging, and localization data.", false);

                // Connections must be set before SetDebugMode, because that looks up the default
                // data source that SetConnections fills in.
                Data.ConnectionManager.SetConnections();

                SetDebugMode();
            }
            catch (Exception err)
            {
                // Errors are shown to the user but not rethrown, so package loading carries on
                // without design-time data.
                Application.StrataFrameApplication.ShowRedExceptionDialog(
                    new Exception("An error occurred while configuring the StrataFrame design-time data sources.",
                    err));
            }
        }

        //registry switch that turns on the data layer debug log
        private void SetDebugMode()
        {
            RegistryRepository repository = new RegistryRepository();
            repository.RegistryKey = @"HKEY_LOCAL_MACHINE\Software\VelmeNex\VSAddIns";

            // A missing DebugMode value reads as 0, which leaves the log off; any nonzero value
            // turns it on.
            bool debugMode = repository.ReadInt32("DebugMode", 0) != 0;
            // Falls back to a fixed HTML file path when DebugFile is not set.
            string debugFile = repository.ReadString("DebugFile", @"C:\Debug.html");

            if (debugMode)
            {
                Data.DataLayer.DataSources[string.Empty].SetDebugOn(debugFile, true);
            }
        }   

        /////////////////////////////////////////////////////////////////////////////
        // Overridden Package Implementation

        #region Package Members

        /// <summary>
        /// Initialization of the package; this method is called right after the package is sited, so this is the place
        /// where you can put all the initialization code that rely on services provided by VisualStudio.
        /// </summary>
        protected override void Initialize()
        {
            // Hooked before anything else, so failures during the rest of initialization are
            // reported too.
            AppDomain.CurrentDomain.UnhandledException += new UnhandledExceptionEventHandler(CurrentDomain_UnhandledException);
            // The package must be sited by base.Initialize before GetService is called below.
            base.Initialize();

            // Localization comes before data sources, so their error dialogs can use the chosen
            // language.
            LoadLocalizationFiles();
            SetDataSources();

            // Must come before TryGetDte, which returns false while no service provider is stored.
            VSIntegrationHelper.Initialize(this);

#region VS Addin Objects

            EnvDTE.DTE dte;
                             
            // The framework's IDE integration starts only when the automation object is available
            // right now.
            if (VSIntegrationHelper.TryGetDte(out dte))
            {
                Extensibility.ExtensibilityBasics.Initialize(this, 
                    dte as DTE2);
            }

#endregion

            // When the command service is unavailable, no top-level menu items are registered.
            OleMenuCommandService mcs = GetService(typeof(IMenuCommandService)) as OleMenuCommandService;
            if (mcs != null)
            {
                Menus.VSMenuHelper.RegisterTopLevelMenuItems(mcs);
            }
        }

        /// <summary>
        /// Picks the message language from the culture and registers every translation from the
        /// shared framework assemblies.
        /// </summary>
        private void LoadLocalizationFiles()
        {           
            // The shared assemblies are expected in CommonProgramFiles under VelmeNex\StrataFrame;
            // a missing file makes Assembly.LoadFile throw, and nothing here catches it.
            string sharedPath = Path.GetFullPath(Path.Combine(
                Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles) + @"\", @"VelmeNex\StrataFrame"));

            //set what language to use based on the Visual Studio language
            switch (CultureInfo.CurrentCulture.LCID)
            {
                case (1031):
                case (3079):
                    UI.Localization.MessageLocaleID = 1031; //German
                    break;

                case (1036):
                case (3084):
                    UI.Localization.MessageLocaleID = 1036; //French
                    break;

                case (1040):
                    UI.Localization.MessageLocaleID = 1040; //Italian
                    break;

                case (1045):
                    UI.Localization.MessageLocaleID = 1045; //Polish
                    break;

                case (1046):
                case (2070):
                    UI.Localization.MessageLocaleID = 1046; //Portuguese
                    break;

                case (2058):
                case (11274):
                    UI.Localization.MessageLocaleID = 2058; //Spanish
                    break;

                case (1055):
                    UI.Localization.MessageLocaleID = 1055; //Turkish
                    break;

                // 3082 stays separate from 2058 because it has its own message file.
                case (3082):
                    UI.Localization.MessageLocaleID = 3082; //Spanish Spain
                    break;

                case (1049):
                    UI.Localization.MessageLocaleID = 1049; //Russian
                    break;

                case (1030):
                    UI.Localization.MessageLocaleID = 1030; //Danish
                    break;

                case (1032):
                    UI.Localization.MessageLocaleID = 1032; //Greek
                    break;

                case (1043):
                case (2067):
                    UI.Localization.MessageLocaleID = 1043; //Dutch
                    break;

                case (1029):
                    UI.Localization.MessageLocaleID = 1029; //Czech
                    break;

                case (2052):
                    UI.Localization.MessageLocaleID = 2052; //Chinese Simplified
                    break;

                case (3076):
                    UI.Localization.MessageLocaleID = 3076; //Chinese Traditional
                    break;

                default:
                    UI.Localization.MessageLocaleID = 1033; //English
                    break;
            }

            //add all embedded .XML files to the runtime

            //load from StrataFrame Addins assembly
            UI.Localization.RegisterEmbeddedXmlFile(typeof(AddIns.AddInBasics).Assembly, "VelmeNex.StrataFrame.Messages_1033.XML"); //English

            //load from the shared framework assemblies
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Base.dll")), "VelmeNex.StrataFrame.Messages_1031.XML"); //German
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Base.dll")), "VelmeNex.StrataFrame.Messages_1033.XML"); //English
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Base.dll")), "VelmeNex.StrataFrame.Messages_1036.XML"); //French
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Base.dll")), "VelmeNex.StrataFrame.Messages_1040.XML"); //Italian
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Base.dll")), "VelmeNex.StrataFrame.Messages_1046.XML"); //Portuguese
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Base.dll")), "VelmeNex.StrataFrame.Messages_1049.XML"); //Russian
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Base.dll")), "VelmeNex.StrataFrame.Messages_2058.XML"); //Spanish
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Base.dll")), "VelmeNex.StrataFrame.Messages_1030.XML"); //Danish
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Base.dll")), "VelmeNex.StrataFrame.Messages_1032.XML"); //Greek
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Base.dll")), "VelmeNex.StrataFrame.Messages_1043.XML"); //Dutch
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Base.dll")), "VelmeNex.StrataFrame.Messages_1029.XML"); //Czech
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Base.dll")), "VelmeNex.StrataFrame.Messages_2052.XML"); //Chinese Simplified
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Base.dll")), "VelmeNex.StrataFrame.Messages_3076.XML"); //Chinese Traditional
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Base.dll")), "VelmeNex.StrataFrame.Messages_3082.XML"); //Spanish Spain
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Base.dll")), "VelmeNex.StrataFrame.Messages_1055.XML"); //Turkish
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Base.dll")), "VelmeNex.StrataFrame.Messages_1045.XML"); //Polish

            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Business.dll")), "VelmeNex.StrataFrame.Messages_1031.XML"); //German
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Business.dll")), "VelmeNex.StrataFrame.Messages_1033.XML"); //English
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Business.dll")), "VelmeNex.StrataFrame.Messages_1036.XML"); //French
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Business.dll")), "VelmeNex.StrataFrame.Messages_1040.XML"); //Italian
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Business.dll")), "VelmeNex.StrataFrame.Messages_1046.XML"); //Portuguese
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Business.dll")), "VelmeNex.StrataFrame.Messages_1049.XML"); //Russian
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Business.dll")), "VelmeNex.StrataFrame.Messages_2058.XML"); //Spanish
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Business.dll")), "VelmeNex.StrataFrame.Messages_1030.XML"); //Danish
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Business.dll")), "VelmeNex.StrataFrame.Messages_1032.XML"); //Greek
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Business.dll")), "VelmeNex.StrataFrame.Messages_1043.XML"); //Dutch
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Business.dll")), "VelmeNex.StrataFrame.Messages_1029.XML"); //Czech
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Business.dll")), "VelmeNex.StrataFrame.Messages_2052.XML"); //Chinese Simplified
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Business.dll")), "VelmeNex.StrataFrame.Messages_3076.XML"); //Chinese Traditional
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Business.dll")), "VelmeNex.StrataFrame.Messages_3082.XML"); //Spanish Spain
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Business.dll")), "VelmeNex.StrataFrame.Messages_1055.XML"); //Turkish
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame Business.dll")), "VelmeNex.StrataFrame.Messages_1045.XML"); //Polish

            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame UI.dll")), "VelmeNex.StrataFrame.Messages_1031.XML"); //German
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame UI.dll")), "VelmeNex.StrataFrame.Messages_1033.XML"); //English
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame UI.dll")), "VelmeNex.StrataFrame.Messages_1036.XML"); //French
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame UI.dll")), "VelmeNex.StrataFrame.Messages_1040.XML"); //Italian
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame UI.dll")), "VelmeNex.StrataFrame.Messages_1046.XML"); //Portuguese
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame UI.dll")), "VelmeNex.StrataFrame.Messages_1049.XML"); //Russian
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame UI.dll")), "VelmeNex.StrataFrame.Messages_2058.XML"); //Spanish
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame UI.dll")), "VelmeNex.StrataFrame.Messages_1030.XML"); //Danish
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame UI.dll")), "VelmeNex.StrataFrame.Messages_1032.XML"); //Greek
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame UI.dll")), "VelmeNex.StrataFrame.Messages_1043.XML"); //Dutch
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame UI.dll")), "VelmeNex.StrataFrame.Messages_1029.XML"); //Czech
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame UI.dll")), "VelmeNex.StrataFrame.Messages_2052.XML"); //Chinese Simplified
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame UI.dll")), "VelmeNex.StrataFrame.Messages_3076.XML"); //Chinese Traditional
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame UI.dll")), "VelmeNex.StrataFrame.Messages_3082.XML"); //Spanish Spain
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame UI.dll")), "VelmeNex.StrataFrame.Messages_1055.XML"); //Turkish
            UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(Path.Combine(sharedPath, "VelmeNex StrataFrame UI.dll")), "VelmeNex.StrataFrame.Messages_1045.XML"); //Polish
        }
        #endregion
    }
}
