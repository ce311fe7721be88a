/*
 * Runs the editor commands against a temporary two-project VB solution that every test shares
 * through one EditorSession. The session writes the solution, sets the registry gate values, swaps
 * the package's static IDE fields and starts the host, all before the first test. Each test calls
 * Edit, which writes and opens a file with a selection and runs one command. The command is
 * reached by package id, add-in Exec or its static entry, while a timer records and answers each
 * window that opens. Edit then saves the documents, and the test reads the file back. Dispose
 * restores the statics, deletes the gate values and removes the folder.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using EnvDTE80;
using Microsoft.Win32;
using VelmeNex.StrataFrame.AddIns;
using VelmeNex.StrataFrame.Host;
using Xunit;
using WinForms = System.Windows.Forms;

namespace VelmeNex.StrataFrame.Package.Tests
{
    /// <summary>
    /// The IDE session of the editor commands: the host over a sample VB solution, the
    /// package sited once, every call on one UI thread, and the registry gates of the commands set
    /// while it runs. The package keeps the IDE it finds first in statics (one IDE a process), so
    /// the session points them at its own IDE and gives the previous ones back at the end.
    /// </summary>
    public sealed class EditorSession : IDisposable
    {
        /// <summary>
        /// The value names written as 1 under the machine-wide key for the session's lifetime.
        /// Writing under LocalMachine needs write access to that hive.
        /// </summary>
        private static readonly string[] Gates = { "CustomAddInInstalled", "ThreadSafeEventInstalled", "VelmeNexDeveloper" };
        /// <summary>
        /// Created before the host, so the cleared statics are filled by this session's IDE rather
        /// than one left by an earlier session in the process.
        /// </summary>
        private readonly PackageIdeScope _packageIde;

        public EditorSession()
        {
            // A new Guid-named folder per session keeps runs from sharing files. Dispose deletes
            // it recursively.
            Folder = Path.Combine(Path.GetTempPath(), "EditorSession" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(Path.Combine(Folder, "Sample"));
            File.WriteAllText(Path.Combine(Folder, "Sample.sln"),
                "Project(\"{F184B08F-C81C-45F6-A57F-5ABD9991F28F}\") = \"Sample\", \"Sample\\Sample.vbproj\", \"{11111111-2222-3333-4444-555555555555}\"\nEndProject\n");
            File.WriteAllText(ProjectFile, "<Project xmlns=\"http://schemas.microsoft.com/developer/msbuild/2003\"><ItemGroup><Compile Include=\"Start.vb\" /></ItemGroup></Project>");
            File.WriteAllText(Path.Combine(Folder, "Sample", "Start.vb"), "Module Start\nEnd Module\n");
            // Billing keeps its helper in a subfolder, and that helper already registers one type.
            // The Billing test expects the command to append to this file rather than create a new
            // one at the project root.
            Directory.CreateDirectory(Path.Combine(Folder, "Billing", "Helpers"));
            // Appended as a second project entry, so Projects.Item can find either project by the
            // first segment of a file path.
            File.AppendAllText(Path.Combine(Folder, "Sample.sln"),
                "Project(\"{F184B08F-C81C-45F6-A57F-5ABD9991F28F}\") = \"Billing\", \"Billing\\Billing.vbproj\", \"{22222222-2222-3333-4444-555555555555}\"\nEndProject\n");
            File.WriteAllText(Path.Combine(Folder, "Billing", "Billing.vbproj"), "<Project xmlns=\"http://schemas.microsoft.com/developer/msbuild/2003\"><ItemGroup><Compile Include=\"Helpers\\SerializationHelper.vb\" /></ItemGroup></Project>");
            File.WriteAllText(Path.Combine(Folder, "Billing", "Helpers", "SerializationHelper.vb"),
                "Public Class SerializationHelper\n    Private Shared Sub RegisterTypes()\n        Register(New System.Guid(\"00000000-0000-0000-0000-000000000001\"), GetType(Shop.Order))\n    End Sub\nEnd Class\n");
            using (RegistryKey key = Registry.LocalMachine.CreateSubKey(@"SOFTWARE\VelmeNex"))
                foreach (string gate in Gates) key.SetValue(gate, 1);
            // Must come before the host starts. The scope clears the statics so that StartPackage
            // fills them from this session's IDE.
            _packageIde = new PackageIdeScope();
            // The host is built on the UI thread because every later call to it, from Edit and the
            // tests, runs there too.
            Run(() =>
            {
                Host = new IdeHost(Folder) { Log = TextWriter.Null };
                Host.StartPackage();
            });
        }

        public string Folder { get; private set; }
        public IdeHost Host { get; private set; }
        public string ProjectFile { get { return Path.Combine(Folder, "Sample", "Sample.vbproj"); } }
        /// <summary>
        /// Gives the commands' static entry points, which take the automation object, a DTE2 view
        /// of the host's IDE.
        /// </summary>
        public DTE2 Dte { get { return Forward.As<DTE2>(Host.Ide); } }

        /// <summary>Runs the action on the IDE's UI thread and waits for it.</summary>
        public void Run(Action action)
        {
            UiThread.Run(action);
        }

        /// <summary>
        /// Writes the file (unless text is null) into the project its folder names, opens it with the selection ("line[,column]"),
        /// then runs the command as the user does: each window that opens is given to answer (which
        /// fills and clicks it, or returns false to have it closed) and saves the
        /// changed documents, as the host does when a command ends. Returns what the windows showed.
        /// </summary>
        public List<string> Edit(string file, string text, string from, string to, Action command, Func<WinForms.Form, bool> answer)
        {
            // Filled by the timer on the UI thread and returned only after Run has waited for the
            // action, so no locking is needed.
            var windows = new List<string>();
            Run(() =>
            {
                // Null text leaves the file as an earlier Edit wrote it, so a second command can
                // run on the output of the first.
                if (text != null) File.WriteAllText(Path.Combine(Folder, file), text);
                // A file the project does not list opens with no ProjectItem. It is then added to
                // the project named by the path's first segment: "Sample/Events.vb" goes into
                // Sample.
                if (Host.Ide.Open(file, from, to).ProjectItem == null)
                    Host.Ide.Solution.Projects.Item(file.Split('/')[0]).ProjectItems.AddFromFile(Path.Combine(Folder, file));
                // HashSet.Add returns false for a form already handled. Each window is therefore
                // described and answered once, even though the timer ticks every 100 ms while it
                // stays open.
                var seen = new HashSet<WinForms.Form>();
                // A WinForms timer ticks on this thread even while a modal dialog opened by the
                // command pumps messages. That is how windows get answered before command()
                // returns.
                using (var timer = new WinForms.Timer { Interval = 100 })
                {
                    timer.Tick += delegate
                    {
                        // ToList takes a snapshot first, because closing a form inside the loop
                        // would change OpenForms during enumeration.
                        foreach (WinForms.Form form in WinForms.Application.OpenForms.Cast<WinForms.Form>().Where(f => f.Visible && seen.Add(f)).ToList())
                        {
                            windows.Add(IdeHost.Describe(form));
                            // An answer that returns false closes the window, for example a
                            // message box the test only wants recorded.
                            if (!answer(form)) form.Close();
                        }
                    };
                    timer.Start();
                    command();
                    // Saves while still inside the action, so Read sees the edited buffers on
                    // disk. The timer is disposed only after the save.
                    Host.Ide.SaveDocuments();
                }
            });
            return windows;
        }

        public string Read(string file)
        {
            return File.ReadAllText(Path.Combine(Folder, file));
        }

        public static void Click(WinForms.Form form, string text)
        {
            // Single throws unless exactly one button anywhere under the form carries that text.
            All(form).OfType<WinForms.Button>().Single(b => b.Text == text).PerformClick();
        }

        public static IEnumerable<WinForms.Control> All(WinForms.Control parent)
        {
            // Recursive: each control comes before its own descendants, so buttons inside panels
            // and group boxes are found as well.
            return parent.Controls.Cast<WinForms.Control>().SelectMany(c => new[] { c }.Concat(All(c)));
        }

        public void Dispose()
        {
            // Puts back the package statics that the scope saved at construction.
            _packageIde.Dispose();
            using (RegistryKey key = Registry.LocalMachine.CreateSubKey(@"SOFTWARE\VelmeNex"))
                foreach (string gate in Gates) key.DeleteValue(gate, false);
            Directory.Delete(Folder, true);
        }
    }

    /// <summary>
    /// Tests in this collection share one EditorSession, built before the first test and disposed
    /// after the last. Parallel runs are turned off because the tests share the UI thread, the
    /// registry and the package statics.
    /// </summary>
    [CollectionDefinition("Editor commands", DisableParallelization = true)]
    public class EditorCollection : ICollectionFixture<EditorSession>
    {
    }

    /// <summary>The editor commands on files of the sample solution, through the package, the add-in, and the commands' own entries.</summary>
    [Collection("Editor commands")]
    public class EditorCommandTests
    {
        /// <summary>
        /// Uses CRLF line ends so the expected text, which is also joined with CRLF, compares
        /// exactly.
        /// </summary>
        private const string Event = "Public Class Downloader\r\n    Public Event Progress(ByVal file As String, ByVal percent As Integer)\r\nEnd Class\r\n";
        /// <summary>
        /// One value-type field and one reference-type field. _Id gets a plain write, and _Note
        /// gets a null flag followed by its value.
        /// </summary>
        private const string Order = "Namespace Shop\n    Public Class Order\n        Private _Id As Integer\n        Private _Note As String\n    End Class\nEnd Namespace\n";
        private readonly EditorSession _session;

        public EditorCommandTests(EditorSession session)
        {
            _session = session;
        }

        private void Invoke(int id)
        {
            // Single fails if the package registered no command, or more than one, with this id.
            var command = _session.Host.PackageCommands.Commands.OfType<Microsoft.VisualStudio.Shell.OleMenuCommand>().Single(c => c.CommandID.ID == id);
            // Requires visible and enabled before invoking. {0:X3} formats 0x200 as "200", so the
            // expected text is "0x200 visible=True enabled=True".
            Assert.Equal(string.Format("0x{0:X3} visible=True enabled=True", id), _session.Host.Query(command));
            _session.Host.Invoke(id);
        }

        [Fact]
        public void ThreadSafeEventReplacesTheDeclarationWithItsMembers()
        {
            // The selection runs from column 5 to column 200 of the second line, covering the
            // whole Event declaration. The answer presses "Me" to choose the object used for the
            // invoke check.
            _session.Edit("Sample/Events.vb", Event, "2,5", "2,200", () => Invoke(0x200), form =>
            {
                EditorSession.Click(form, "Me");
                return true;
            });
            // The original declaration stays, followed by a delegate, an Invoke_ sub that raises
            // the event, and a Raise_ sub that marshals through Me when needed.
            Assert.Equal(string.Join("\r\n", "Public Class Downloader",
                "    Public Event Progress(ByVal file As String, ByVal percent As Integer)",
                "",
                "    Private Delegate Sub Deleg_Progress(ByVal file As String, ByVal percent As Integer)",
                "",
                "    Private Sub Invoke_Progress(ByVal file As String, ByVal percent As Integer)",
                "        RaiseEvent Progress(file, percent)",
                "    End Sub",
                "",
                "    Private Sub Raise_Progress(ByVal file As String, ByVal percent As Integer)",
                "        If Me.InvokeRequired Then",
                "            Me.Invoke(New Deleg_Progress(AddressOf Invoke_Progress), New Object () {file, percent})",
                "        Else",
                "            Invoke_Progress(file, percent)",
                "        End If",
                "    End Sub",
                "End Class", ""), _session.Read("Sample/Events.vb"));
        }

        [Fact]
        public void AddInExecRunsTheCommandOnTheActiveDocument()
        {
            List<string> windows = _session.Edit("Sample/SyncEvents.vb", Event, "2,5", "2,200", () =>
            {
                // Connects only once per session, so a later test in the collection reuses the
                // same add-in.
                if (_session.Host.AddIn == null) _session.Host.ConnectAddIn();
                Assert.True(_session.Host.Exec("CreateThreadSafeEvent"));
            }, form =>
            {
                // Only the sync-object dialog is answered. Every other window is recorded and then
                // closed by Edit, including the question the assertion below looks for.
                if (form.Text != "\"Me\" or \"_SyncObject\"?") return false;
                EditorSession.Click(form, "_SyncOjbect");
                return true;
            });
            Assert.Contains(windows, w => w.Contains("Would you like to synchronize"));
            // Choosing the sync object produces a null-guarded _SyncObject check where the first
            // test had Me.
            Assert.Contains("        If _SyncObject IsNot Nothing AndAlso _SyncObject.InvokeRequired Then\r\n"
                + "            _SyncObject.Invoke(New Deleg_Progress(AddressOf Invoke_Progress), New Object () {file, percent})", _session.Read("Sample/SyncEvents.vb"));
        }

        [Fact]
        public void ThreadSafeEventRejectsADeclarationWithTwoModifiers()
        {
            const string text = "Public Class Downloader\n    Public Shared Event Done(ByVal ok As Boolean)\nEnd Class\n";
            // Answering false closes the error message. The file must come back exactly as
            // written.
            List<string> windows = _session.Edit("Sample/Shared.vb", text, "2,5", "2,200", () => ThreadSafeEvent.CreateThreadSafeEvent(_session.Dte), form => false);
            Assert.Contains(windows, w => w.Contains("The selected code does not appear to be a valid event"));
            Assert.Equal(text, _session.Read("Sample/Shared.vb"));
        }

        [Fact]
        public void PropertiesSortTheFieldsAndGoToTheClipboard()
        {
            string clipboard = null;
            // The selection runs from the start of the second line to the start of the fourth,
            // covering both fields and the blank line.
            List<string> windows = _session.Edit("Sample/Person.vb", "Public Class Person\n    Private _Name As String\n    Private _Count As Integer\n\nEnd Class\n", "2,1", "4,1", () =>
            {
                Invoke(0x202);
                // Read straight after the command, inside the same action on the UI thread, before
                // any later test can replace the clipboard.
                clipboard = WinForms.Clipboard.GetText();
            }, form => false);
            Assert.Contains(windows, w => w.Contains("Properties have been copied to the clipboard."));
            // The selected lines come back sorted by name with their indentation gone, so _Count
            // now comes before _Name.
            Assert.Equal("Public Class Person\nPrivate _Count As Integer\nPrivate _Name As String\n\nEnd Class\n", _session.Read("Sample/Person.vb").Replace("\r\n", "\n"));
            Assert.StartsWith("''' <summary>\n''' Gets or sets\n''' </summary>\nPublic Property Count() As Integer\nGet\nReturn Me._Count\nEnd Get\n"
                + "Set(ByVal value As Integer)\nMe._Count = value\nEnd Set\nEnd Property\n\n''' <summary>", clipboard.Replace("\r\n", "\n"));
        }

        [Fact]
        public void PropertiesTakeOnlyPrivateUnderscoreFields()
        {
            string clipboard = null;
            // Four fields that differ: a Shared one, one with New, one declared with Dim and one
            // with an initializer.
            const string text = "Public Class Basket\n    Private Shared _Count As Integer\n    Private _Items As New List(Of String)\n    Dim _Total As Decimal\n    Private _Note As String = \"\"\n\nEnd Class\n";
            _session.Edit("Sample/Basket.vb", text, "2,1", "6,1", () =>
            {
                PropertyGenerator.CreateProperties(_session.Dte);
                clipboard = WinForms.Clipboard.GetText().Replace("\r\n", "\n");
            }, form => false);
            // Only the two Private instance lines remain in the rewritten selection; the Shared
            // and Dim lines are no longer in the file.
            Assert.Equal("Public Class Basket\nPrivate _Items As New List(Of String)\nPrivate _Note As String = \"\"\n\nEnd Class\n", _session.Read("Sample/Basket.vb").Replace("\r\n", "\n"));
            Assert.Contains("Public Property Items() As List(Of String)\n", clipboard);
            // The initializer is dropped from the property type, which leaves a space before the
            // line end.
            Assert.Contains("Public Property Note() As String \n", clipboard);
            Assert.DoesNotContain("Count", clipboard);
            Assert.DoesNotContain("Total", clipboard);
        }

        [Fact]
        public void PropertiesLeaveTheLineBelowAWholeLineSelection()
        {
            // Shift+Down from the start of line 2 ends the selection at the start of line 3.
            _session.Edit("Sample/Pair.vb", "Public Class Pair\n    Private _Name As String\n    Private _Count As Integer\nEnd Class\n", "2,1", "3,1", () =>
                PropertyGenerator.CreateProperties(_session.Dte), form => false);
            // Only the second line is rewritten. The third keeps its indentation because the
            // selection ends at its first column.
            Assert.Equal("Public Class Pair\nPrivate _Name As String\n    Private _Count As Integer\nEnd Class\n", _session.Read("Sample/Pair.vb").Replace("\r\n", "\n"));
        }

        /// <summary>A SQLite store (through the data layer) holding Customers; returns its connection string.</summary>
        private string CustomerStore()
        {
            string folder = Path.Combine(_session.Folder, "store");
            Directory.CreateDirectory(folder);
            // Writing Shop.db as zero bytes on each call lets the second wrapper test create the
            // table again in the same folder.
            File.WriteAllBytes(Path.Combine(folder, "Shop.db"), new byte[0]);
            string connection = "Data Source=" + folder + ";Initial Catalog=Shop";
            // GetDataTable is used only to run the CREATE TABLE; its result is discarded.
            new Data.SqlDataSourceItem("store", connection).GetDataTable(new SqlCommand("CREATE TABLE Customers (cust_id INTEGER PRIMARY KEY, cust_name TEXT)"));
            return connection;
        }

        private Func<WinForms.Form, bool> WrapperDialog(string connection, bool readOnly)
        {
            return form =>
            {
                // Every other window is closed. The insert test also asserts that the dialog was
                // the only window shown.
                if (form.GetType() != typeof(DataRowWrapperDialog)) return false;
                form.Controls.Find("txtConnectionString", true)[0].Text = connection;
                form.Controls.Find("txtSqlTable", true)[0].Text = "Customers";
                // Names the DataRow field declared in the test classes, which the generated
                // getters and setters read and write.
                form.Controls.Find("txtDrObjectName", true)[0].Text = "Me._Row";
                ((WinForms.CheckBox)form.Controls.Find("chkReadOnly", true)[0]).Checked = readOnly;
                EditorSession.Click(form, "Create");
                return true;
            };
        }

        [Fact]
        public void DataRowWrapperInsertsAPropertyPerColumnAtTheCaret()
        {
            string connection = CustomerStore();
            // The caret sits on the empty third line, where the properties are inserted.
            List<string> windows = _session.Edit("Sample/CustomerRow.vb", "Public Class CustomerRow\n    Private _Row As System.Data.DataRow\n\nEnd Class\n", "3,1", "3,1",
                () => Invoke(0x201), WrapperDialog(connection, false));
            Assert.Equal(string.Join("\n", "Public Class CustomerRow",
                "    Private _Row As System.Data.DataRow",
                "    ''' <summary>",
                "    ''' Gets or sets the cust_id field of the wrapped DataRow.",
                "    ''' </summary>",
                "    Public Property cust_id() As Long",
                "        Get",
                "            Return CType(Me._Row.Item(\"cust_id\"), Long)",
                "        End Get",
                "        Set(ByVal value As Long)",
                "            Me._Row.Item(\"cust_id\") = value",
                "        End Set",
                "    End Property",
                "",
                "    ''' <summary>",
                "    ''' Gets or sets the cust_name field of the wrapped DataRow.",
                "    ''' </summary>",
                "    Public Property cust_name() As String",
                "        Get",
                "            Return CType(Me._Row.Item(\"cust_name\"), String)",
                "        End Get",
                "        Set(ByVal value As String)",
                "            Me._Row.Item(\"cust_name\") = value",
                "        End Set",
                "    End Property",
                "",
                "",
                "End Class", ""), _session.Read("Sample/CustomerRow.vb").Replace("\r\n", "\n"));
            // The connection typed into the dialog is kept in the IDE globals under this name.
            Assert.Equal(connection, _session.Host.Ide.Globals.get_VariableValue("DataRowWrapper_ConnectionString"));
            Assert.Single(windows);
        }

        [Fact]
        public void DataRowWrapperReadOnlyPropertiesHaveNoSetter()
        {
            string connection = CustomerStore();
            _session.Edit("Sample/CustomerView.vb", "Public Class CustomerView\n    Private _Row As System.Data.DataRow\n\nEnd Class\n", "3,1", "3,1",
                () => DataRowWrapper.CreateDataRowWrapper(_session.Dte), WrapperDialog(connection, true));
            string text = _session.Read("Sample/CustomerView.vb");
            Assert.Contains("    ''' Gets the cust_name field of the wrapped DataRow.", text);
            Assert.Contains("    Public ReadOnly Property cust_name() As String", text);
            // Finding no "Set(" anywhere in the file shows that every column's property is
            // read-only, not only cust_name.
            Assert.DoesNotContain("Set(", text);
        }

        [Fact]
        public void CustomSerializableWritesTheMembersAndCreatesTheHelper()
        {
            // The caret is inside class Order, and no window may open.
            List<string> windows = _session.Edit("Sample/Order.vb", Order, "3,1", "3,1", () => Invoke(0x300), form => false);
            Assert.Empty(windows);
            string text = _session.Read("Sample/Order.vb");
            // The Implements line goes straight after the class line, ahead of the fields.
            Assert.StartsWith("Namespace Shop\n    Public Class Order\n        Implements ICustomSerializable\n        Private _Id As Integer\n", text);
            Assert.Contains("        Public Sub Serialize(ByVal writer As System.IO.BinaryWriter) Implements ICustomSerializable.Serialize\n"
                + "            writer.Write(Me._Id)\n            writer.Write(Me._Note IsNot Nothing)\n            If Me._Note IsNot Nothing Then writer.Write(Me._Note)\n        End Sub\n", text);
            Assert.Contains("            Me._Id = reader.ReadInt32()\n            If reader.ReadBoolean() Then Me._Note = reader.ReadString() Else Me._Note = Nothing\n        End Sub\n", text);
            // Sample had no helper, so one is created next to the project file with CRLF line
            // ends. The regex accepts any 36-character lowercase Guid for the new registration.
            Assert.Matches("    Private Shared Sub RegisterTypes\\(\\)\r\n        Register\\(New System.Guid\\(\"[0-9a-f-]{36}\"\\), GetType\\(Shop.Order\\)\\)\r\n    End Sub",
                File.ReadAllText(Path.Combine(_session.Folder, "Sample", "SerializationHelper.vb")));
            // The new helper is also added to the project file as a Compile item.
            Assert.Contains("<Compile Include=\"SerializationHelper.vb\" />", File.ReadAllText(_session.ProjectFile));
        }

        [Fact]
        public void CustomSerializableOverridableAndOverrideForms()
        {
            const string classes = "Public Class Shape\n    Private _Name As String\nEnd Class\n\nPublic Class Circle\n    Inherits Shape\n    Private _Radius As Double\nEnd Class\n";
            // The caret on the second line places it inside Shape, which gets the Overridable
            // form.
            _session.Edit("Sample/Shapes.vb", classes, "2,1", "2,1", () => CustomSerializationGenerator.Implement_ICustomSerializable_Overridable(_session.Dte, false), form => false);
            // Recomputes where Circle is after the first edit has added members. FindIndex gives a
            // zero-based index, so adding 2 puts the caret on the Inherits line below the class
            // line: index 20 gives "22,1".
            string circle = (_session.Read("Sample/Shapes.vb").Split('\n').ToList().FindIndex(l => l == "Public Class Circle") + 2) + ",1";
            // Null text reuses the file as the first command left it.
            _session.Edit("Sample/Shapes.vb", null, circle, circle, () => CustomSerializationGenerator.Implement_ICustomSerializable_Override(_session.Dte, false), form => false);
            string text = _session.Read("Sample/Shapes.vb");
            Assert.StartsWith("Public Class Shape\n    Implements ICustomSerializable\n", text);
            Assert.Contains("    Public Overridable Sub Serialize(ByVal writer As System.IO.BinaryWriter) Implements ICustomSerializable.Serialize\n", text);
            Assert.Contains("    Public Overridable Sub Deserialize(ByVal reader As System.IO.BinaryReader) Implements ICustomSerializable.Deserialize\n", text);
            Assert.Contains("Public Class Circle\n    Inherits Shape\n    Private _Radius As Double\n", text);
            Assert.Contains("    Public Overrides Sub Serialize(ByVal writer As System.IO.BinaryWriter)\n        MyBase.Serialize(writer)\n        writer.Write(Me._Radius)\n", text);
            Assert.Contains("    Public Overrides Sub Deserialize(ByVal reader As System.IO.BinaryReader)\n        MyBase.Deserialize(reader)\n        Me._Radius = reader.ReadDouble()\n", text);
            string helper = Path.Combine(_session.Folder, "Sample", "SerializationHelper.vb");
            // An earlier test in the shared session may already have created the Sample helper.
            // Either way, Shape must not be registered in it.
            Assert.True(!File.Exists(helper) || !File.ReadAllText(helper).Contains("Shape"));
        }

        [Fact]
        public void CustomSerializableRegistersTheClassInTheProjectsHelper()
        {
            string helper = Path.Combine(_session.Folder, "Billing", "Helpers", "SerializationHelper.vb");
            _session.Edit("Billing/Invoice.vb", "Public Class Invoice\n    Private _Total As Decimal\nEnd Class\n", "2,1", "2,1",
                () => CustomSerializationGenerator.Implement_ICustomSerializable(_session.Dte, true), form => false);
            // The anchored regex requires the existing registration to stay first, the Invoice
            // line to be appended after it, and nothing else to change in this file.
            Assert.Matches("^Public Class SerializationHelper\n    Private Shared Sub RegisterTypes\\(\\)\n        Register\\(New System.Guid\\(\"0+-0+-0+-0+-0+1\"\\), GetType\\(Shop.Order\\)\\)\n"
                + "        Register\\(New System.Guid\\(\"[0-9a-f-]{36}\"\\), GetType\\(Invoice\\)\\)\n    End Sub\nEnd Class\n$", File.ReadAllText(helper));
            Assert.Contains("Public Sub Serialize(ByVal writer As System.IO.BinaryWriter) Implements ICustomSerializable.Serialize", _session.Read("Billing/Invoice.vb"));
        }
    }
}
