// Stand-in for the maker's other programs that the commands launch, which can't be had here: the
// Database Deployment Toolkit (DatabaseDTK.exe), the Localization & Messaging editor
// (SFMessaging.exe), the Role Based Security editor (SecurityMaintenance.exe), the Application
// Theme editor (ApplicationThemeEditor.exe) and the licence activation client
// (ActivationClient.exe). It is one program installed under those names. It shows that it was
// started, with the name it was started as and its working directory, in its window and as a
// line added to started.log in that directory. It does nothing else: the activation client
// activates nothing.
using System;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;

namespace VelmeNex.StrataFrame.Tools
{
    public static class Program
    {
        [STAThread]
        public static void Main()
        {
            string name = Path.GetFileName(Environment.GetCommandLineArgs()[0]);
            string line = name + " was started in " + Environment.CurrentDirectory + " (process " + Process.GetCurrentProcess().Id + ")";
            File.AppendAllText("started.log", line + Environment.NewLine);
            Form window = new Form { Text = name, Width = 520, Height = 120 };
            window.Controls.Add(new Label { Text = line, Dock = DockStyle.Fill });
            Application.Run(window);
        }
    }
}
