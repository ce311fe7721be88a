using System;
using System.Data;
using System.Data.SqlClient;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using Microsoft.Win32;
using VelmeNex.StrataFrame.Data;
using VelmeNex.StrataFrame.Extensibility;
using VelmeNex.StrataFrame.Host;
using VelmeNex.StrataFrame.UI;
using Xunit;
using SWF = System.Windows.Forms;

namespace VelmeNex.StrataFrame.Package.Tests
{
    /// <summary>A user theme class, as a solution's custom theme preference names it.</summary>
    public class SampleTheme
    {
    }

    /// <summary>These tests change the registry, the default data source and the IDE integration's statics, so they run alone.</summary>
    [CollectionDefinition("Tools and solution", DisableParallelization = true)]
    public class ToolsAndSolutionCollection
    {
    }

    /// <summary>
    /// The host over a sample VB solution ("Sample": Start.vb, Models/Order.vb, Notes.txt) with the
    /// launched programs' stand-in installed in its tools folder, a store made from the schema file
    /// saved as the add-in's connection, and the package sited; all on the UI thread. The registry
    /// values it changes are given back at the end.
    /// </summary>
    public sealed class ToolsSession : IDisposable
    {
        /// <summary>
        /// The per-user key the add-in's connection is read from. Its DataSource_ value is replaced
        /// for the session and restored or deleted in Dispose.
        /// </summary>
        private const string SavedConnectionKey = @"Software\VelmeNex\StrataFrame\Connections\StrataFrameDataStore";
        /// <summary>
        /// One slot per row of IdeHost.Tools. Column 0 of each row is the subkey name under the
        /// product's machine key.
        /// </summary>
        private readonly object[] _installPaths = new object[IdeHost.Tools.GetLength(0)];
        private readonly object _savedConnection;
        private readonly PackageIdeScope _packageIde;

        public ToolsSession()
        {
            Folder = Path.Combine(Path.GetTempPath(), "ToolsSession" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(Path.Combine(Folder, "Sample", "Models"));
            File.WriteAllText(Path.Combine(Folder, "Sample.sln"),
                "Project(\"{F184B08F-C81C-45F6-A57F-5ABD9991F28F}\") = \"Sample\", \"Sample\\Sample.vbproj\", \"{11111111-2222-3333-4444-555555555555}\"\nEndProject\n");
            File.WriteAllText(Path.Combine(Folder, "Sample", "Sample.vbproj"), "<Project xmlns=\"http://schemas.microsoft.com/developer/msbuild/2003\"><ItemGroup>"
                + "<Compile Include=\"Start.vb\" /><Compile Include=\"Models\\Order.vb\" /><None Include=\"Notes.txt\" /></ItemGroup></Project>");
            // A missing key records null, which Dispose turns into deleting the value rather than
            // writing one back.
            for (int i = 0; i < _installPaths.Length; i++)
                using (RegistryKey key = Registry.LocalMachine.OpenSubKey(@"SOFTWARE\VelmeNex\" + IdeHost.Tools[i, 0]))
                    _installPaths[i] = key == null ? null : key.GetValue("InstallPath");
            // Runs only after the old install paths are saved, so Dispose can restore them.
            IdeHost.InstallTools(ToolsFolder);
            using (RegistryKey key = Registry.CurrentUser.CreateSubKey(SavedConnectionKey))
            {
                _savedConnection = key.GetValue("DataSource_");
                // The saved connection names the folder of a newly made store as its data source
                // and "StrataFrame" as its catalog.
                key.SetValue("DataSource_", "Data Source=" + TestSupport.CreateStoreFolder() + ";Initial Catalog=StrataFrame");
            }
            // The package keeps the first IDE of the process (one IDE a process); this session's is made the one.
            _packageIde = new PackageIdeScope();
            UiThread.Run(() =>
            {
                // CloseWindowsAfter 300 has the host close each window it sees. Tests read
                // Host.Windows to learn what was shown.
                Host = new IdeHost(Folder) { CloseWindowsAfter = 300, Log = TextWriter.Null };
                Host.StartPackage();
            });
        }

        public string Folder { get; private set; }
        public string ToolsFolder { get { return Path.Combine(Folder, "tools"); } }
        public IdeHost Host { get; private set; }

        /// <summary>Connects the add-in once, as the host does; the tests that are about the connection itself connect it again.</summary>
        public void EnsureAddIn()
        {
            // Connects only if no earlier test in the class has already done so.
            if (Host.AddIn == null) Host.ConnectAddIn();
        }

        public void Dispose()
        {
            _packageIde.Dispose();
            for (int i = 0; i < _installPaths.Length; i++)
                using (RegistryKey key = Registry.LocalMachine.CreateSubKey(@"SOFTWARE\VelmeNex\" + IdeHost.Tools[i, 0]))
                    if (_installPaths[i] == null) key.DeleteValue("InstallPath", false); else key.SetValue("InstallPath", _installPaths[i]);
            using (RegistryKey key = Registry.CurrentUser.CreateSubKey(SavedConnectionKey))
                if (_savedConnection == null) key.DeleteValue("DataSource_", false); else key.SetValue("DataSource_", _savedConnection);
            Directory.Delete(Folder, true);
        }
    }

    /// <summary>The launched programs, preferences, the toolbox, the copyright header and the opened solution.</summary>
    [Collection("Tools and solution")]
    public class ToolAndSolutionCommandTests : IClassFixture<ToolsSession>
    {
        /// <summary>
        /// Lines of "=" frame the header, and an old notice between two of them is replaced rather
        /// than stacked.
        /// </summary>
        private const string Delimiter = "'============================================================================================";
        private readonly ToolsSession _session;

        public ToolAndSolutionCommandTests(ToolsSession session)
        {
            _session = session;
        }

        private IdeHost Host { get { return _session.Host; } }

        /// <summary>Runs the entry, then waits (30 s at most) for the started program's line in the tools folder's started.log and ends that program.</summary>
        private string Launch(Action entry, string exe)
        {
            string log = Path.Combine(_session.ToolsFolder, "started.log");
            // Deleted first so a line left by an earlier launch is not taken for this one.
            // File.Delete does nothing for a missing file.
            File.Delete(log);
            UiThread.Run(entry);
            string line = null;
            // Polls every 100 ms for up to 30 s. The first line that starts with the exe name and
            // a space ends the wait; a null result fails the caller's assertion.
            for (Stopwatch wait = Stopwatch.StartNew(); line == null && wait.Elapsed.TotalSeconds < 30; Thread.Sleep(100))
                line = File.Exists(log) ? File.ReadAllLines(log).FirstOrDefault(l => l.StartsWith(exe + " ")) : null;
            // The process id is the last space-separated token with its ")" trimmed: "X.exe was
            // started in C:\t (process 4321)" gives 4321. Killing it keeps launched programs from
            // outliving the test.
            if (line != null) Process.GetProcessById(int.Parse(line.Substring(line.LastIndexOf(' ') + 1).TrimEnd(')'))).Kill();
            return line;
        }

        [Theory]
        [InlineData("0x101", "DatabaseDTK.exe")]
        [InlineData("0x102", "SFMessaging.exe")]
        [InlineData("0x103", "SecurityMaintenance.exe")]
        [InlineData("0x104", "ApplicationThemeEditor.exe")]
        [InlineData("0x108", "ActivationClient.exe")]
        [InlineData("LaunchThemeEditor", "ApplicationThemeEditor.exe")]
        public void TheCommandStartsItsProgramInTheProgramsFolder(string entry, string exe)
        {
            string line = Launch(() =>
            {
                // Hex entries go to the package command with that id, so "0x104" gives 260. Any
                // other entry is an add-in command name run through Exec.
                if (entry.StartsWith("0x")) Host.Invoke(Convert.ToInt32(entry, 16));
                else { _session.EnsureAddIn(); Assert.True(Host.Exec(entry)); }
            }, exe);
            Assert.StartsWith(exe + " was started in " + _session.ToolsFolder + " (process ", line);
        }

        [Fact]
        public void WithoutItsInstallPathTheProgramIsNotFoundAndTheCommandFails()
        {
            // Without false, DeleteValue throws if the value is already absent, so this also
            // checks that the session installed it.
            using (RegistryKey key = Registry.LocalMachine.CreateSubKey(@"SOFTWARE\VelmeNex\Messaging"))
                key.DeleteValue("InstallPath");
            try
            {
                // With no install path, the lookup gives an empty string rather than a path.
                Assert.Equal("", RegistryBasics.GetMessagingFullExePath());
                UiThread.Run(() =>
                {
                    _session.EnsureAddIn();
                    Assert.False(Host.Exec("LauchMessaging"));
                });
                // Passes when there is no log at all, or when the log has no line for the
                // messaging program.
                Assert.False(File.Exists(Path.Combine(_session.ToolsFolder, "started.log")) && File.ReadAllText(Path.Combine(_session.ToolsFolder, "started.log")).Contains("SFMessaging.exe"));
            }
            finally
            {
                // Reinstalls the tools so later tests find the install path again.
                IdeHost.InstallTools(_session.ToolsFolder);
            }
        }

        [Fact]
        public void PreferencesAreRefusedByTheLicenceAndBehindItTheDialogStoresThemBySolution()
        {
            UiThread.Run(() =>
            {
                _session.EnsureAddIn();
                // The count is taken first so that Skip looks only at windows this Exec opened.
                int shown = Host.Windows.Count;
                Assert.False(Host.Exec("Preferences"));
                Assert.Contains(Host.Windows.Skip(shown), w => w.Contains("StrataFrame is not licensed on this computer."));

                // The dialog is then driven directly, since the licence check stops the command
                // before it opens.
                using (var dialog = new PreferencesDialog(ExtensibilityBasics.GetCurrentDTE()))
                {
                    dialog.Shown += delegate
                    {
                        ((SWF.ComboBox)dialog.Controls["cboTheme"]).SelectedValue = (int)ApplicationThemeName.Custom;
                        dialog.Controls["txtCustomTheme"].Text = "Shop.Themes.Blue, Shop";
                        ((SWF.CheckBox)dialog.Controls["chkAlphaOrder"]).Checked = true;
                        ((SWF.Button)dialog.Controls["cmdOK"]).PerformClick();
                    };
                    Assert.Equal(SWF.DialogResult.OK, dialog.ShowDialog());
                }
                // Re-opened and OK'd without a change, the dialog shows and keeps the stored row.
                using (var dialog = new PreferencesDialog(ExtensibilityBasics.GetCurrentDTE()))
                {
                    dialog.Shown += delegate { ((SWF.Button)dialog.Controls["cmdOK"]).PerformClick(); };
                    Assert.Equal(SWF.DialogResult.OK, dialog.ShowDialog());
                    Assert.Equal((int)ApplicationThemeName.Custom, ((SWF.ComboBox)dialog.Controls["cboTheme"]).SelectedValue);
                    Assert.Equal("Shop.Themes.Blue, Shop", dialog.Controls["txtCustomTheme"].Text);
                }
            });
            // Exactly one row must exist: saving twice for the same solution keeps a single row.
            DataTable rows = DataLayer.DataSources[""].GetDataTable(new SqlCommand("SELECT * FROM DTEPreferences"));
            Assert.Equal(1, rows.Rows.Count);
            Assert.Equal("Sample", rows.Rows[0]["pref_SolutionName"]);
            Assert.Equal((long)ApplicationThemeName.Custom, Convert.ToInt64(rows.Rows[0]["pref_ApplicationTheme"]));
            Assert.Equal("Shop.Themes.Blue, Shop", rows.Rows[0]["pref_CustomThemeFullName"]);
            // Columns the dialog was not given come back with these values; ShowFullBOName stays
            // false.
            Assert.Equal("IBM.Data.DB2", rows.Rows[0]["pref_Db2ProviderName"]);
            Assert.True(Convert.ToBoolean(rows.Rows[0]["pref_ShowFieldsInAlphaOrder"]));
            Assert.False(Convert.ToBoolean(rows.Rows[0]["pref_ShowFullBOName"]));
            // Clears the table and the static, because a later test inserts its own row and reads
            // the same static.
            DataLayer.DataSources[""].GetDataTable(new SqlCommand("DELETE FROM DTEPreferences"));
            ExtensibilityBasics.ShowFieldNamesInAlphabeticalOrder = false;
        }

        [Fact]
        public void TheToolboxCommandIsRefusedAndTheAddInsSetupRebuildsTheTabsFromTheFrameworkLessTheIgnoredTypes()
        {
            UiThread.Run(() =>
            {
                // Forward.Unwrap gives back the host's Toolbox object behind the IVsToolbox
                // service, so its tabs can be inspected.
                var toolbox = (Toolbox)Forward.Unwrap(((IServiceProvider)Host.Site).GetService(typeof(Microsoft.VisualStudio.Shell.Interop.IVsToolbox)));
                // A plain Button placed in the tab first shows what the later rebuild removes.
                toolbox.AddToolboxItem(new System.Drawing.Design.ToolboxItem(typeof(SWF.Button)), "StrataFrame Controls & Components");
                int shown = Host.Windows.Count;
                Host.Invoke(0x107);
                Assert.Contains(Host.Windows.Skip(shown), w => w.Contains("StrataFrame is not licensed on this computer."));
                // The refused command must leave the tab untouched, Button included.
                Assert.Contains(toolbox.Tabs["StrataFrame Controls & Components"], i => i.TypeName == "System.Windows.Forms.Button");

                // Connecting the add-in again runs its setup, which rebuilds the tabs.
                Host.ConnectAddIn();
                string[] names = toolbox.Tabs["StrataFrame Controls & Components"].Select(i => i.TypeName).ToArray();
                Assert.Contains("VelmeNex.StrataFrame.UI.Windows.Forms.Textbox", names);
                Assert.Contains("VelmeNex.StrataFrame.UI.Windows.Forms.CheckBox", names);
                Assert.DoesNotContain("System.Windows.Forms.Button", names);
                Assert.DoesNotContain("VelmeNex.StrataFrame.UI.Windows.Forms.StandardForm", names);
                Assert.DoesNotContain("VelmeNex.StrataFrame.Messaging.MessageForm", names);
                // The rebuild completes: the expanded tab always stands (its library holds no controls), the wrapper tabs only with their libraries.
                Assert.Equal(new[] { "StrataFrame Controls & Components", "StrataFrame Expanded" }, toolbox.Tabs.Keys.OrderBy(k => k));
                // The expanded tab exists but holds no items.
                Assert.Empty(toolbox.Tabs["StrataFrame Expanded"]);
                // The rebuild must finish without an error window.
                Assert.DoesNotContain(Host.Windows.Skip(shown), w => w.StartsWith("[window] Application Error"));
            });
        }

        [Fact]
        public void TheCopyrightCommandWritesTheHeaderIntoEveryVbFileAndReplacesAnOldOne()
        {
            string sample = Path.Combine(_session.Folder, "Sample");
            File.WriteAllText(Path.Combine(sample, "Start.vb"), "Module Start\nEnd Module\n");
            // An old notice framed by two delimiter lines, which must be replaced rather than kept
            // under the new header.
            File.WriteAllText(Path.Combine(sample, "Models", "Order.vb"), Delimiter + "\n' Old notice\n" + Delimiter + "\n\nPublic Class Order\nEnd Class\n");
            // Not a VB file, so its text must stay unchanged.
            File.WriteAllText(Path.Combine(sample, "Notes.txt"), "notes\n");
            UiThread.Run(() =>
            {
                _session.EnsureAddIn();
                // -1 stops the host from auto-closing the dialog, which WriteCopyright must drive
                // itself. The finally block puts 300 back.
                Host.CloseWindowsAfter = -1;
                SWF.Application.Idle += WriteCopyright;
                try { Assert.True(Host.Exec("CopyrightAddIn")); }
                finally { Host.CloseWindowsAfter = 300; }
            });
            // The header is written with CRLF, followed by a blank line, while each file's own LF
            // text after it is kept.
            string header = Delimiter + "\r\n' Copyright Sample Ltd.\r\n" + Delimiter + "\r\n\r\n";
            Assert.Equal(header + "Module Start\nEnd Module\n", File.ReadAllText(Path.Combine(sample, "Start.vb")));
            Assert.Equal(header + "Public Class Order\nEnd Class\n", File.ReadAllText(Path.Combine(sample, "Models", "Order.vb")));
            Assert.Equal("notes\n", File.ReadAllText(Path.Combine(sample, "Notes.txt")));
        }

        /// <summary>Once the copyright dialog is open: types the text, presses Write, and closes the dialog when the writing is done (20 s at most).</summary>
        private static void WriteCopyright(object sender, EventArgs e)
        {
            // Idle fires many times, and until the dialog exists each call returns without doing
            // anything.
            SWF.Form dialog = SWF.Application.OpenForms.OfType<CopyrightAddInDialog>().FirstOrDefault();
            if (dialog == null) return;
            // Unhooked at once so that later Idle passes do not type into and click the same
            // dialog again.
            SWF.Application.Idle -= WriteCopyright;
            dialog.Controls.Find("txtCopyright", true)[0].Text = "' Copyright Sample Ltd.";
            ((SWF.Button)dialog.Controls.Find("cmbWriteProgress", true)[0]).PerformClick();
            Stopwatch wait = Stopwatch.StartNew();
            var timer = new SWF.Timer { Interval = 100 };
            timer.Tick += delegate
            {
                // Keeps waiting while ControlBox is hidden, taken as the writing still running.
                // The timer closes the dialog once ControlBox returns, or after 20 s at the
                // latest.
                if (!dialog.ControlBox && wait.Elapsed.TotalSeconds < 20) return;
                timer.Dispose();
                dialog.Close();
            };
            timer.Start();
        }

        [Fact]
        public void WhenTheSolutionOpensItsStoredPreferencesAreApplied()
        {
            UiThread.Run(() =>
            {
                _session.EnsureAddIn();
                // The row names this solution, SampleTheme's assembly-qualified name as the custom
                // theme, full business-object names on and alphabetical field order off.
                DataLayer.DataSources[""].GetDataTable(new SqlCommand(
                    "INSERT INTO DTEPreferences (pref_SolutionName, pref_ApplicationTheme, pref_CustomThemeFullName, pref_ShowFullBOName, pref_ShowFieldsInAlphaOrder) VALUES ('Sample', 1, '"
                    + typeof(SampleTheme).AssemblyQualifiedName + "', 1, 0)"));
                try
                {
                    // Connecting again makes the add-in read the stored row for the open solution
                    // and set the theme and display statics from it.
                    Host.ConnectAddIn();
                    Assert.Equal(ApplicationThemeName.Custom, ApplicationTheme.Theme);
                    Assert.True(ExtensibilityBasics.ShowBusinessObjectFullnames);
                    Assert.False(ExtensibilityBasics.ShowFieldNamesInAlphabeticalOrder);
                }
                finally
                {
                    // Restores the table, the theme and the full-name flag even when an assertion
                    // fails, because later tests share them.
                    DataLayer.DataSources[""].GetDataTable(new SqlCommand("DELETE FROM DTEPreferences"));
                    ApplicationTheme.Theme = ApplicationThemeName.Standard;
                    ExtensibilityBasics.ShowBusinessObjectFullnames = false;
                }
            });
        }
    }
}
