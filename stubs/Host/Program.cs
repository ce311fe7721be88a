// Part of the stand-in for the Visual Studio IDE: the host's command line.
//   IdeHost.exe <solution folder> [--close-windows <seconds>] <step>...
// Steps, run in order: package (site the package), addin (connect the add-in), list (the
// package's commands with their query state, and the add-in's commands and menu buttons),
// invoke <id> (a package command, e.g. 0x109), query <name> and exec <name> (an add-in command,
// e.g. VersionForm).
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
                Console.Error.WriteLine("usage: IdeHost.exe <solution folder> [--close-windows <seconds>] (package | addin | list | invoke <id> | query <name> | exec <name>)...");
                return 2;
            }
            IdeHost host = new IdeHost(args[0]);
            for (int i = 1; i < args.Length; i++)
            {
                switch (args[i])
                {
                    case "--close-windows": host.CloseWindowsAfter = (int)(double.Parse(args[++i], CultureInfo.InvariantCulture) * 1000); break;
                    case "package": host.StartPackage(); break;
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
                        host.Invoke(id.StartsWith("0x") ? int.Parse(id.Substring(2), NumberStyles.HexNumber) : int.Parse(id));
                        break;
                    case "query": Console.WriteLine(args[i + 1] + ": " + host.QueryStatus(args[++i])); break;
                    case "exec": Console.WriteLine(args[i + 1] + " handled: " + host.Exec(args[++i])); break;
                    default: Console.Error.WriteLine("unknown step " + args[i]); return 2;
                }
            }
            host.Finish();
            return 0;
        }
    }
}
