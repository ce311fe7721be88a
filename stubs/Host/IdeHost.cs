// Part of the stand-in for the Visual Studio IDE: the host, which does the IDE's part and no more.
// It builds the stand-in DTE over a solution folder, puts the framework assemblies in the common
// folder, deploys the design-time store, sites the package, connects the add-in, queries and runs
// their commands, logs (and, if asked, closes) each window that opens, and saves changed documents
// at the end.
using System;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using EnvDTE;
using Extensibility;
using Microsoft.VisualStudio.Shell;
using VelmeNex.StrataFrame.AddIns;
using VelmeNex.StrataFrame.Data;
using VelmeNex.StrataFrame.Package;

namespace VelmeNex.StrataFrame.Host
{
    public class IdeHost
    {
        public const string AddInProgId = "VelmeNex.StrataFrame.AddIns.AddInManager";

        private readonly Dictionary<Form, DateTime> _seen = new Dictionary<Form, DateTime>();
        private Timer _watch;

        /// <summary>The IDE's .NET Framework has System.Design's AutoSizeToolboxItem; Mono's lacks it.</summary>
        static IdeHost()
        {
            System.Windows.Forms.Design.AutoSizeToolboxItem.Serve();
        }

        public IdeHost(string solutionFolder)
        {
            Ide = new Ide(solutionFolder);
            Site = new Site(Ide);
            Log = Console.Out;
            CloseWindowsAfter = -1;
            Windows = new List<string>();
        }

        public Ide Ide { get; private set; }
        public Site Site { get; private set; }
        public TextWriter Log { get; set; }
        /// <summary>Milliseconds after which each window that opens is closed; -1 leaves them to the user.</summary>
        public int CloseWindowsAfter { get; set; }
        /// <summary>What each window showed when it opened.</summary>
        public List<string> Windows { get; private set; }
        public VelmeNex_StrataFrame_PackagePackage Package { get; private set; }
        public AddInManager AddIn { get; private set; }
        public AddInObject AddInObject { get; private set; }

        /// <summary>Copies the framework assemblies next to the host into the folder the package and add-in load them from.</summary>
        public void InstallFramework()
        {
            string common = Path.GetFullPath(StrataFrame.Extensibility.ExtensibilityBasics.GetCommonFolder());
            Directory.CreateDirectory(common);
            foreach (string dll in Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "VelmeNex StrataFrame*.dll"))
                File.Copy(dll, Path.Combine(common, Path.GetFileName(dll)), true);
        }

        /// <summary>The programs the commands launch: their HKLM\SOFTWARE\VelmeNex key and exe name.</summary>
        public static readonly string[,] Tools =
        {
            { "MetaData", "DatabaseDTK.exe" }, { "Messaging", "SFMessaging.exe" }, { "Security", "SecurityMaintenance.exe" },
            { "ApplicationTheme", "ApplicationThemeEditor.exe" }, { "Licensing", "ActivationClient.exe" }
        };

        /// <summary>Installs the tools' stand-in (ToolStandIn.exe, next to the host) in a folder under each tool's name, and sets each tool's InstallPath to it.</summary>
        public static void InstallTools(string folder)
        {
            folder = Path.GetFullPath(folder);
            Directory.CreateDirectory(folder);
            for (int i = 0; i < Tools.GetLength(0); i++)
            {
                File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ToolStandIn.exe"), Path.Combine(folder, Tools[i, 1]), true);
                using (Microsoft.Win32.RegistryKey key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(@"SOFTWARE\VelmeNex\" + Tools[i, 0]))
                    key.SetValue("InstallPath", folder);
            }
        }

        /// <summary>
        /// Deploys the design-time store, "StrataFrame.db", into a folder from the schema file beside
        /// the host, as the framework's setup deploys its database before a connection is chosen. An
        /// existing store is left alone.
        /// </summary>
        public static void DeployStore(string folder)
        {
            folder = Path.GetFullPath(folder);
            string file = Path.Combine(folder, "StrataFrame.db");
            if (File.Exists(file)) return;
            Directory.CreateDirectory(folder);
            File.WriteAllBytes(file, new byte[0]);
            var store = new SqlDataSourceItem("store", "Data Source=" + folder + ";Initial Catalog=StrataFrame");
            foreach (string statement in File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "StrataFrameStore.sql")).Split(';'))
                if (statement.Contains("CREATE")) store.GetDataTable(new System.Data.SqlClient.SqlCommand(statement));
        }

        /// <summary>Creates and sites the package (it autoloads with the IDE), which runs its Initialize.</summary>
        public void StartPackage()
        {
            if (Package != null) return;
            InstallFramework();
            Watch();
            Package = new VelmeNex_StrataFrame_PackagePackage();
            Package.SetSite(Site);
        }

        public OleMenuCommandService PackageCommands
        {
            get { return (OleMenuCommandService)((IServiceProvider)Package).GetService(typeof(IMenuCommandService)); }
        }

        /// <summary>Asks the command for its state, as the IDE does before it shows the menu.</summary>
        public string Query(OleMenuCommand command)
        {
            command.QueryStatus();
            return string.Format("0x{0:X3} visible={1} enabled={2}", command.CommandID.ID, command.Visible, command.Enabled);
        }

        public void Invoke(int commandId)
        {
            OleMenuCommand command = PackageCommands.Commands.OfType<OleMenuCommand>().First(c => c.CommandID.ID == commandId);
            Query(command);
            command.Invoke();
            Ide.SaveDocuments();
        }

        /// <summary>Connects the add-in as the IDE does: UI setup, then startup, then startup complete, then the solution opens.</summary>
        public void ConnectAddIn()
        {
            StartPackage();
            AddIn = new AddInManager();
            AddInObject = new AddInObject(AddInProgId, AddIn);
            Array custom = new object[0];
            object dte = Forward.Wrap(Ide, typeof(object));
            AddIn.OnConnection(dte, ext_ConnectMode.ext_cm_UISetup, Forward.Wrap(AddInObject, typeof(object)), ref custom);
            AddIn.OnConnection(dte, ext_ConnectMode.ext_cm_Startup, Forward.Wrap(AddInObject, typeof(object)), ref custom);
            AddIn.OnStartupComplete(ref custom);
            if (Ide.Solution.IsOpen)
            {
                try
                {
                    Ide.Events.SolutionEvents.RaiseOpened();
                    Log.WriteLine("solution opened: theme " + StrataFrame.UI.ApplicationTheme.Theme + ", full business object names "
                        + StrataFrame.Extensibility.ExtensibilityBasics.ShowBusinessObjectFullnames + ", fields alphabetical " + StrataFrame.Extensibility.ExtensibilityBasics.ShowFieldNamesInAlphabeticalOrder);
                }
                catch (Exception ex) { Log.WriteLine("Solution opened handler failed: " + ex); }
            }
        }

        public string FullCommandName(string name)
        {
            return name.Contains(".") ? name : AddInProgId + "." + name;
        }

        public vsCommandStatus QueryStatus(string name)
        {
            vsCommandStatus status = 0;
            object text = null;
            AddIn.QueryStatus(FullCommandName(name), vsCommandStatusTextWanted.vsCommandStatusTextWantedNone, ref status, ref text);
            return status;
        }

        public bool Exec(string name)
        {
            object varIn = null, varOut = null;
            bool handled = false;
            QueryStatus(name);
            AddIn.Exec(FullCommandName(name), vsCommandExecOption.vsCommandExecOptionDoDefault, ref varIn, ref varOut, ref handled);
            Ide.SaveDocuments();
            return handled;
        }

        /// <summary>The add-in's commands and the buttons on the menus, one line each.</summary>
        public IEnumerable<string> AddInMenus()
        {
            foreach (Cmd command in Ide.Commands.All)
                yield return "command " + command.Name + " (" + QueryStatus(command.Name) + ")";
            foreach (Popup popup in Ide.CommandBars.get_Item("MenuBar").Controls.All.OfType<Popup>())
                foreach (Ctrl control in popup.Controls.All)
                    yield return "menu " + popup.Caption + " > " + (control.BeginGroup ? "---- " : "") + control.Caption
                        + (control.Enabled ? "" : " (disabled)");
        }

        /// <summary>Keeps the message loop while a window is open, then saves the changed documents.</summary>
        public void Finish()
        {
            while (System.Windows.Forms.Application.OpenForms.Count > 0)
            {
                System.Windows.Forms.Application.DoEvents();
                System.Threading.Thread.Sleep(20);
            }
            foreach (Doc doc in Ide.Documents.Where(d => !d.Saved))
                doc.Save(null);
        }

        /// <summary>Looks at the open windows while the message loop runs: logs new ones, closes them when asked.</summary>
        private void Watch()
        {
            if (_watch != null) return;
            _watch = new Timer { Interval = 100 };
            _watch.Tick += delegate
            {
                foreach (Form form in System.Windows.Forms.Application.OpenForms.Cast<Form>().ToList())
                {
                    if (!_seen.ContainsKey(form) && form.Visible)
                    {
                        _seen[form] = DateTime.Now;
                        string text = Describe(form);
                        Windows.Add(text);
                        Log.WriteLine(text);
                    }
                    else if (_seen.ContainsKey(form) && CloseWindowsAfter >= 0 && (DateTime.Now - _seen[form]).TotalMilliseconds >= CloseWindowsAfter)
                        form.Close();
                }
            };
            _watch.Start();
        }

        /// <summary>The window's title and the texts, list rows and entries it shows.</summary>
        public static string Describe(Form form)
        {
            StringBuilder text = new StringBuilder("[window] " + form.Text);
            System.Reflection.FieldInfo boxText = form.GetType().GetField("msgbox_text", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
            if (boxText != null) text.Append("\n  " + boxText.GetValue(form));
            Describe(form.Controls, text, "  ");
            return text.ToString();
        }

        private static void Describe(Control.ControlCollection controls, StringBuilder text, string indent)
        {
            foreach (Control control in controls.Cast<Control>().OrderBy(c => c.TabIndex))
            {
                ListView list = control as ListView;
                if (list != null)
                    foreach (ListViewItem row in list.Items)
                        text.Append("\n" + indent + string.Join(" | ", row.SubItems.Cast<ListViewItem.ListViewSubItem>().Select(s => s.Text)));
                else if (control is Label || control is TextBoxBase || control is ButtonBase)
                    text.Append("\n" + indent + control.Text);
                Describe(control.Controls, text, indent);
            }
        }
    }
}
