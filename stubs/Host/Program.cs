// Part of the stand-in for the Visual Studio IDE: the host's command line.
//   IdeHost.exe <solution folder> [--close-windows <seconds>] <step>...
// Steps, run in order: store <folder> (deploy the design-time store StrataFrame.db there, as the
// framework's setup deploys its database), tools <folder> (install the launched programs' stand-in
// there and set their InstallPath values), package (site the package), addin (connect the add-in),
// list (the package's commands with their query state, and the add-in's commands and menu buttons),
// invoke <id> (a package command, e.g. 0x109), query <name> and exec <name> (an add-in command,
// e.g. VersionForm), template <template folder> <project> <item name> (Add New Item with an item
// template, e.g. 002_VelmeNexStrataFrame/Templates/GenericBBS), open <file> [<from> <to>] (make a
// file of the solution the active document, selecting from one "line[,column]" to another).
// As in the IDE, a command that throws is reported ("command <id> failed: ...") and the steps go on.
using System;
using System.Globalization;
using System.Linq;

namespace VelmeNex.StrataFrame.Host
{
    public static class Program
    {
        [STAThread]
        public static int Main(string[] args)
        {
            if (args.Length < 2)
            {
                Console.Error.WriteLine("usage: IdeHost.exe <solution folder> [--close-windows <seconds>] (store <folder> | tools <folder> | package | addin | list | invoke <id> | query <name> | exec <name> | template <folder> <project> <item> | open <file> [<from> <to>])...");
                return 2;
            }
            IdeHost host = new IdeHost(args[0]);
            for (int i = 1; i < args.Length; i++)
            {
                switch (args[i])
                {
                    case "--close-windows": host.CloseWindowsAfter = (int)(double.Parse(args[++i], CultureInfo.InvariantCulture) * 1000); break;
                    case "package": host.StartPackage(); break;
                    case "store": IdeHost.DeployStore(args[++i]); break;
                    case "tools": IdeHost.InstallTools(args[++i]); break;
                    case "addin": host.ConnectAddIn(); break;
                    case "list":
                        host.StartPackage();
                        foreach (var command in host.PackageCommands.Commands.OfType<Microsoft.VisualStudio.Shell.OleMenuCommand>())
                            Console.WriteLine("package command " + host.Query(command));
                        if (host.AddIn != null)
                            foreach (string line in host.AddInMenus()) Console.WriteLine(line);
                        break;
                    case "invoke":
                        host.StartPackage();
                        string id = args[++i];
                        Run(id, () => host.Invoke(id.StartsWith("0x") ? int.Parse(id.Substring(2), NumberStyles.HexNumber) : int.Parse(id)));
                        break;
                    case "query": Console.WriteLine(args[i + 1] + ": " + host.QueryStatus(args[++i])); break;
                    case "template":
                        host.StartPackage();
                        foreach (string file in Templates.Run(host.Ide, args[++i], args[++i], args[++i])) Console.WriteLine("added " + file);
                        break;
                    case "exec":
                        string name = args[++i];
                        Run(name, () => Console.WriteLine(name + " handled: " + host.Exec(name)));
                        break;
                    case "open":
                        bool selects = i + 3 < args.Length && Ide.IsPosition(args[i + 2]) && Ide.IsPosition(args[i + 3]);
                        host.Ide.Open(args[++i], selects ? args[++i] : null, selects ? args[++i] : null);
                        break;
                    default: Console.Error.WriteLine("unknown step " + args[i]); return 2;
                }
            }
            host.Finish();
            return 0;
        }

        /// <summary>Runs a command; an exception from it is printed, as the IDE shows it, and the host goes on.</summary>
        private static void Run(string command, Action step)
        {
            try { step(); }
            catch (Exception ex) { Console.WriteLine("command " + command + " failed: " + ex.GetType().FullName + ": " + ex.Message); }
        }
    }
}
