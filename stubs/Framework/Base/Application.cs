// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.Application: StrataFrameApplication's exception dialog and
// the ApplicationErrorWindow form it shows.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace VelmeNex.StrataFrame.Application
{
    public class StrataFrameApplication
    {
        public static void ShowRedExceptionDialog(Exception ex)
        {
            using (var window = new ApplicationErrorWindow(ex))
                window.ShowDialog();
        }
    }

    /// <summary>Modal window showing an exception chain with its stack traces.</summary>
    public class ApplicationErrorWindow : Form
    {
        public ApplicationErrorWindow(Exception ex)
        {
            Text = "Application Error";
            Size = new Size(640, 420);
            StartPosition = FormStartPosition.CenterScreen;
            var details = new TextBox
            {
                Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, WordWrap = false,
                Dock = DockStyle.Fill, ForeColor = Color.DarkRed,
                Text = Tools.Exceptions.CreateExceptionDetails(ex).Replace("\r\n", "\n").Replace("\n", "\r\n")
            };
            var close = new Button { Text = "Close", Dock = DockStyle.Bottom, DialogResult = DialogResult.OK };
            Controls.Add(details);
            Controls.Add(close);
            AcceptButton = close;
            CancelButton = close;
        }
    }
}
