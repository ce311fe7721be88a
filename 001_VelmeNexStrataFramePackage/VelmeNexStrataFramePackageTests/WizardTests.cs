/*
 * Runs the item-template wizards end to end inside a hosted IDE and checks the files they produce.
 * One WizardSession builds a sample solution folder, then starts the host and package on the UI
 * thread, and is shared by every test in the collection. AddItem starts a WinForms timer that
 * finds the open wizard dialog and hands it to a driver lambda, while the template runs; the files
 * it returns are read back as name/text pairs. Other tests set wizard internals by reflection to
 * check which template items are kept and which BBS classes a search finds. Disposing the session
 * deletes the folder.
 */
using System;
using System.Collections;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Button = System.Windows.Forms.Button;
using VelmeNex.StrataFrame.AddIns.Wizards;
using VelmeNex.StrataFrame.Host;
using Xunit;

namespace VelmeNex.StrataFrame.Package.Tests
{
    /// <summary>
    /// The IDE session of the wizard tests: the host over a sample VB solution whose project
    /// references the add-in's assembly (its business objects DTEprojectsBO, ...) and holds three
    /// business binding sources, the package sited once, and every host call on the IDE's UI thread.
    /// </summary>
    public sealed class WizardSession : IDisposable
    {
        /// <summary>
        /// Prefix joined to a business object type name gives the full name that drivers set as a
        /// combo's SelectedValue and that the generated code must contain, e.g. BO +
        /// "DTEprojectsBO".
        /// </summary>
        public const string BO = "VelmeNex.StrataFrame.AddIns.";

        public WizardSession()
        {
            // CustomerBBS and OrderBBS sit in namespace Reports.Sales and UserBBS in none, with
            // mixed CRLF and LF endings; the criteria test enters Reports.Sales and expects only
            // the first two listed.
            Folder = Sample(
                "Reports/CustomerBBS.vb", "Namespace Reports.Sales\r\n    Public Class CustomerBBS\r\n    End Class\r\nEnd Namespace\r\n",
                "Reports/CustomerBBS.Designer.vb", "Namespace Reports.Sales\n    Partial Class CustomerBBS\n    End Class\nEnd Namespace\n",
                "Reports/OrderBBS.vb", "Namespace Reports.Sales\n    Public Class OrderBBS\n    End Class\nEnd Namespace\n",
                "UserBBS.vb", "Public Class UserBBS\nEnd Class\n");
            // The host and package are created inside Run so they belong to the UI thread that
            // later host calls use; the null log silences host output.
            Run(() =>
            {
                Host = new IdeHost(Folder) { Log = TextWriter.Null };
                Host.StartPackage();
            });
        }

        public string Folder { get; private set; }
        public IdeHost Host { get; private set; }
        /// <summary>
        /// Tests read this file before and after a wizard run to tell whether the project was
        /// changed.
        /// </summary>
        public string ProjectFile { get { return Path.Combine(Folder, "Sample", "Sample.vbproj"); } }

        /// <summary>A solution folder: Sample.sln with one VB project, Sample, holding the given (path, text) files.</summary>
        public static string Sample(params string[] files)
        {
            // The "N" format gives 32 hex digits without hyphens, so each call gets a fresh
            // folder; the criteria test builds a second one beside the session's.
            string folder = Path.Combine(Path.GetTempPath(), "WizardSession" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(Path.Combine(folder, "Sample"));
            File.WriteAllText(Path.Combine(folder, "Sample.sln"),
                "Project(\"{F184B08F-C81C-45F6-A57F-5ABD9991F28F}\") = \"Sample\", \"Sample\\Sample.vbproj\", \"{11111111-2222-3333-4444-555555555555}\"\nEndProject\n");
            string compile = "";
            // The arguments alternate path and text, so the loop steps by two; an odd count makes
            // files[i + 1] throw IndexOutOfRangeException.
            for (int i = 0; i < files.Length; i += 2)
            {
                string path = Path.Combine(folder, "Sample", files[i]);
                // Creates subfolders such as Reports before the file is written.
                Directory.CreateDirectory(Path.GetDirectoryName(path));
                File.WriteAllText(path, files[i + 1]);
                // Slashes become backslashes in the item, e.g. "Reports/OrderBBS.vb" gives
                // <Compile Include="Reports\OrderBBS.vb" />.
                compile += "<Compile Include=\"" + files[i].Replace('/', '\\') + "\" />";
            }
            // The reference's HintPath points at VelmeNexStrataFrame.dll in the test output
            // folder, so the wizards can list its business object types.
            File.WriteAllText(Path.Combine(folder, "Sample", "Sample.vbproj"),
                "<Project xmlns=\"http://schemas.microsoft.com/developer/msbuild/2003\"><PropertyGroup><RootNamespace>Sample</RootNamespace></PropertyGroup>"
                + "<ItemGroup><Reference Include=\"VelmeNexStrataFrame\"><HintPath>" + Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VelmeNexStrataFrame.dll")
                + "</HintPath></Reference></ItemGroup><ItemGroup>" + compile + "</ItemGroup></Project>");
            return folder;
        }

        /// <summary>Runs the action on the IDE's UI thread and waits for it.</summary>
        public void Run(Action action)
        {
            UiThread.Run(action);
        }

        /// <summary>
        /// Adds the repository's template to the sample project as the user does: drive is called
        /// with the wizard's dialog on every tick while it is open, until it answers true (it clicked).
        /// Returns the added files' names and texts.
        /// </summary>
        public string[][] AddItem(string template, string itemName, Func<Form, bool> drive)
        {
            string[][] added = null;
            // The timer is created on the UI thread, so its ticks run while Templates.Run waits in
            // the wizard's modal dialog, whose message loop keeps pumping.
            Run(() =>
            {
                // done stops driving once the driver has answered true; driving marks the only
                // span, besides after done, in which the dialog may close.
                bool done = false, driving = false;
                Form hooked = null;
                using (var timer = new System.Windows.Forms.Timer { Interval = 100 })
                {
                    timer.Tick += delegate
                    {
                        // The wizard dialog is the visible open form whose type shares
                        // GenericBBSWizard's namespace; ticks before it appears return early.
                        Form dialog = System.Windows.Forms.Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Visible && f.GetType().Namespace == typeof(GenericBBSWizard).Namespace);
                        if (dialog == null || done) return;
                        // Other sessions' hosts close each window 300 ms after it opens; the dialog closes only when driven.
                        if (dialog != hooked) dialog.FormClosing += (s, e) => e.Cancel = !(driving || done);
                        hooked = dialog;
                        driving = true;
                        // A driver answers false to wait for the next tick, e.g. until a combo is
                        // filled or the wizard has moved to another page.
                        done = drive(dialog);
                        driving = false;
                    };
                    timer.Start();
                    // Each returned path becomes { file name, file text }, in the order the run
                    // returned them; a cancelled run is expected to return none.
                    added = Templates.Run(Host.Ide, Path.Combine(TemplatesFolder, template), "Sample", itemName)
                        .Select(f => new[] { Path.GetFileName(f), File.ReadAllText(f) }).ToArray();
                }
            });
            return added;
        }

        private static string TemplatesFolder
        {
            get
            {
                DirectoryInfo dir = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
                while (!Directory.Exists(Path.Combine(dir.FullName, "002_VelmeNexStrataFrame"))) dir = dir.Parent;
                return Path.Combine(dir.FullName, "002_VelmeNexStrataFrame", "Templates");
            }
        }

        public static T Find<T>(Form form, string name) where T : Control
        {
            // Searches nested controls too; Single throws unless exactly one control has the name,
            // and the cast throws on the wrong type.
            return (T)form.Controls.Find(name, true).Single();
        }

        public void Dispose()
        {
            // Deletes the whole solution folder.
            Directory.Delete(Folder, true);
        }
    }

    /// <summary>
    /// With parallelization off and one collection fixture, all WizardTests share one WizardSession
    /// and run one at a time over the same host and project.
    /// </summary>
    [CollectionDefinition("Template wizards", DisableParallelization = true)]
    public class WizardCollection : ICollectionFixture<WizardSession>
    {
    }

    [Collection("Template wizards")]
    public class WizardTests
    {
        private readonly WizardSession _session;

        public WizardTests(WizardSession session)
        {
            _session = session;
        }

        /// <summary>
        /// The wizards fill their combos after opening, so drivers wait until the named combo has
        /// items.
        /// </summary>
        private static bool Loaded(Form form, string combo)
        {
            return WizardSession.Find<ComboBox>(form, combo).Items.Count > 0;
        }

        [Fact]
        public void GenericBBSAddsTheReportingBOAndItsBBSInTheNamespace()
        {
            // Both start opposite to what is asserted, so the test fails if the driver never
            // reaches these checks.
            bool okForNoNamespace = true, okForNamespace = false;
            var added = _session.AddItem("GenericBBS", "Projects", form =>
            {
                if (!Loaded(form, "cboBusiness")) return false;
                Button ok = WizardSession.Find<Button>(form, "cmdOK");
                WizardSession.Find<ComboBox>(form, "cboBusiness").SelectedValue = WizardSession.BO + "DTEprojectsBO";
                WizardSession.Find<CheckBox>(form, "chkBBS").Checked = true;
                WizardSession.Find<CheckBox>(form, "chkReportBO").Checked = true;
                WizardSession.Find<CheckBox>(form, "chkNamespace").Checked = true;
                // With the namespace box checked, a blank name must leave OK disabled and a name
                // must enable it.
                WizardSession.Find<TextBox>(form, "txtNamespace").Text = "";
                okForNoNamespace = ok.Enabled;
                WizardSession.Find<TextBox>(form, "txtNamespace").Text = "Reports.Billing";
                okForNamespace = ok.Enabled;
                // Closing when OK stays disabled ends the run so the assertions fail instead of
                // the dialog waiting.
                if (ok.Enabled) ok.PerformClick(); else form.Close();
                return true;
            });

            Assert.False(okForNoNamespace);
            Assert.True(okForNamespace);

            // The BBS file comes first here, before the business object file.
            Assert.Equal(new[] { "DTEprojectsBOBBS.vb", "DTEprojectsBO.vb" }, added.Select(a => a[0]));
            Assert.Contains("Namespace Reports.Billing", added[0][1]);
            Assert.Contains("MyBase.New(New DTEprojectsBO(), String.Empty)", added[0][1]);
            Assert.Contains("Inherits " + WizardSession.BO + "DTEprojectsBO", added[1][1]);
            // The business object file must also have been added to the project's items.
            Assert.Contains("<Compile Include=\"DTEprojectsBO.vb\"", File.ReadAllText(_session.ProjectFile));
        }

        [Fact]
        public void LinkBusinessLayerUsesTheThreePickedTypes()
        {
            var added = _session.AddItem("LinkBusinessLayer", "ProjectItemsLink.vb", form =>
            {
                // Waits until the link combo is filled before picking all three types.
                if (!Loaded(form, "cboTableLink")) return false;
                WizardSession.Find<ComboBox>(form, "cboTable1").SelectedValue = WizardSession.BO + "DTEprojectsBO";
                WizardSession.Find<ComboBox>(form, "cboTable2").SelectedValue = WizardSession.BO + "DTEproject_itemsBO";
                WizardSession.Find<ComboBox>(form, "cboTableLink").SelectedValue = WizardSession.BO + "DTEproject_computer_tieBO";
                WizardSession.Find<Button>(form, "cmdOK").PerformClick();
                return true;
            });

            Assert.Equal("ProjectItemsLink.vb", added.Single()[0]);
            Assert.Contains("Public Class ProjectItemsLink", added[0][1]);
            Assert.Contains("Private ReadOnly _Table2 As New " + WizardSession.BO + "DTEproject_itemsBO()", added[0][1]);
            Assert.Contains("Public ReadOnly Property TableLink() As " + WizardSession.BO + "DTEproject_computer_tieBO", added[0][1]);
        }

        [Fact]
        public void ReportingBusinessObjectAddsTheBOAndItsBBS()
        {
            var added = _session.AddItem("ReportingBusinessObject", "ItemsReport", form =>
            {
                if (!Loaded(form, "cboBusiness")) return false;
                WizardSession.Find<ComboBox>(form, "cboBusiness").SelectedValue = WizardSession.BO + "DTEproject_itemsBO";
                WizardSession.Find<CheckBox>(form, "chkBBS").Checked = true;
                WizardSession.Find<CheckBox>(form, "chkReportBO").Checked = true;
                WizardSession.Find<TextBox>(form, "txtNamespace").Text = "Reports.Items";
                WizardSession.Find<Button>(form, "cmdOK").PerformClick();
                return true;
            });

            // Here the business object file comes first and its BBS second.
            Assert.Equal(new[] { "DTEproject_itemsBO.vb", "DTEproject_itemsBOBBS.vb" }, added.Select(a => a[0]));
            Assert.Contains("Namespace Reports.Items", added[0][1]);
            Assert.Contains("Inherits " + WizardSession.BO + "DTEproject_itemsBO", added[0][1]);
            Assert.Contains("Public Class DTEproject_itemsBOBBS", added[1][1]);
        }

        [Fact]
        public void ReportingCriteriaAndDataSourceEmitsTheCheckedBBSMembers()
        {
            string[] listed = null;
            var added = _session.AddItem("ReportingCriteriaAndDataSource", "SalesListing", form =>
            {
                ListView found = WizardSession.Find<ListView>(form, "lstBBS");
                // On the details page the driver fills name and namespace, clicks Next and answers
                // false, so a later tick handles the BBS page.
                if (WizardSession.Find<Control>(form, "PageDetails").Visible)
                {
                    WizardSession.Find<TextBox>(form, "txtReportName").Text = "Sales Listing";
                    WizardSession.Find<TextBox>(form, "txtNamespace").Text = "Reports.Sales";
                    WizardSession.Find<Button>(form, "cmdNext").PerformClick();
                    return false;
                }
                // Waits until the BBS page shows and the search has listed at least one class.
                if (!WizardSession.Find<Control>(form, "PageBBS").Visible || found.Items.Count == 0) return false;
                // The second column holds the class name.
                listed = found.Items.Cast<ListViewItem>().Select(i => i.SubItems[1].Text).ToArray();
                // Unchecks the second entry, OrderBBS, so only Customer members are emitted; the
                // DoesNotContain check below relies on it.
                found.Items[1].Checked = false;
                WizardSession.Find<Button>(form, "cmdFinish").PerformClick();
                return true;
            });

            string code = added.Single()[1];
            Assert.Equal(new[] { "CustomerBBS", "OrderBBS" }, listed);
            Assert.Equal("SalesListing.vb", added[0][0]);
            Assert.Contains("Namespace Reports.Sales", code);
            Assert.Contains("Public Class SalesListing", code);
            // The leading newline and eight spaces check that members are indented inside both
            // class and namespace.
            Assert.Contains("\n        Private _Customer As New CustomerBBS()", code);
            Assert.Contains("\n        ''' <summary>", code);
            Assert.Contains("Public Property Customer() As CustomerBBS", code);
            Assert.DoesNotContain("Order", code);
        }

        /// <summary>GenericBBS, ReportingBusinessObject and ReportingCriteria throw WizardCancelledException; LinkBusinessLayer keeps no item. Either way nothing is added.</summary>
        [Theory]
        [InlineData("GenericBBS", "cboBusiness", "Button1")]
        [InlineData("LinkBusinessLayer", "cboTable1", "cmdCancel")]
        [InlineData("ReportingBusinessObject", "cboBusiness", "Button1")]
        [InlineData("ReportingCriteriaAndDataSource", null, "cmdCancel")]
        public void CancelAddsNothing(string template, string loadedCombo, string cancel)
        {
            // Snapshot compared after the cancel to show the project is unchanged.
            string project = File.ReadAllText(_session.ProjectFile);
            var added = _session.AddItem(template, "Cancelled", form =>
            {
                // A null combo name means the driver clicks at once without waiting for items.
                if (loadedCombo != null && !Loaded(form, loadedCombo)) return false;
                WizardSession.Find<Button>(form, cancel).PerformClick();
                return true;
            });

            Assert.Empty(added);
            Assert.Equal(project, File.ReadAllText(_session.ProjectFile));
            Assert.False(File.Exists(Path.Combine(_session.Folder, "Sample", "Cancelled.vb")));
        }

        /// <summary>
        /// Sets only as many private flags as are given, in the order _AllowBBS, _AllowBO,
        /// _AllowNamespace, so two flags leave _AllowNamespace unset; then filters the files
        /// through the wizard's ShouldAddProjectItem.
        /// </summary>
        private static string[] Kept(object wizard, string[] files, params object[] flags)
        {
            string[] names = { "_AllowBBS", "_AllowBO", "_AllowNamespace" };
            for (int i = 0; i < flags.Length; i++)
                wizard.GetType().GetField(names[i], BindingFlags.NonPublic | BindingFlags.Instance).SetValue(wizard, flags[i]);
            return files.Where(f => ((Microsoft.VisualStudio.TemplateWizard.IWizard)wizard).ShouldAddProjectItem(f)).ToArray();
        }

        /// <summary>GenericBBS keeps one of each pair, plain or "_Namespace", for each output chosen; nothing else.</summary>
        [Theory]
        [InlineData(true, false, false, "GenericBBS.vb")]
        [InlineData(true, true, false, "GenericBBS.vb|ReportBO.vb")]
        [InlineData(true, true, true, "GenericBBS_Namespace.vb|ReportBO_Namespace.vb")]
        [InlineData(false, true, true, "ReportBO_Namespace.vb")]
        public void GenericBBSKeepsTheChosenItems(bool bbs, bool bo, bool inNamespace, string kept)
        {
            // The designer file is dropped in every listed case.
            string[] files = { "GenericBBS.vb", "ReportBO.vb", "GenericBBS_Namespace.vb", "ReportBO_Namespace.vb", "GenericBBS.Designer.vb" };
            Assert.Equal(kept.Split('|'), Kept(new GenericBBSWizard(), files, bbs, bo, inNamespace));
        }

        /// <summary>ReportingBusinessObject drops only the output turned off; any other file is kept.</summary>
        [Theory]
        [InlineData(true, true, "ReportBO.vb|reportbbs.vb|ReportBBS.Designer.vb")]
        [InlineData(false, true, "ReportBO.vb|ReportBBS.Designer.vb")]
        [InlineData(true, false, "reportbbs.vb|ReportBBS.Designer.vb")]
        public void ReportingBusinessObjectKeepsTheChosenItems(bool bbs, bool bo, string kept)
        {
            // The lowercase reportbbs.vb counts as the BBS output; the designer file is kept in
            // every case.
            string[] files = { "ReportBO.vb", "reportbbs.vb", "ReportBBS.Designer.vb" };
            Assert.Equal(kept.Split('|'), Kept(new ReportingBusinessObjectWizard(), files, bbs, bo));
        }

        /// <summary>
        /// The *BBS search reads each project's files, folders included, whose name less its last
        /// extension ends in BBS, and takes the first Namespace and Class lines (CR dropped).
        /// </summary>
        [Fact]
        public void CriteriaWizardFindsTheBBSClassesOfTheSolution()
        {
            // Customer.vb is excluded since its name does not end in BBS, and
            // CustomerBBS.Designer.vb, whose name less ".vb" ends in Designer, is skipped too;
            // lowercase Loosebbs.vb is still found.
            string folder = WizardSession.Sample(
                "Reports/Sales/CustomerBBS.vb", "Imports System\r\nNamespace Reports.Sales\r\n    Public Class CustomerBBS\r\n    End Class\r\nEnd Namespace\r\n",
                "Reports/Sales/CustomerBBS.Designer.vb", "Namespace Reports.Sales\n    Partial Class CustomerBBS\n    End Class\nEnd Namespace\n",
                "Loosebbs.vb", "Public Class LooseBBS\nEnd Class\n",
                "Customer.vb", "Namespace Reports.Sales\n    Public Class Customer\n    End Class\nEnd Namespace\n");
            try
            {
                _session.Run(() =>
                {
                    // The dialog runs over a fresh Ide on this second folder, not over the session
                    // host.
                    using (var dialog = new ReportingCriteriaAndDataSourceWizardDialog(Forward.As<EnvDTE80.DTE2>(new Ide(folder))))
                    {
                        var flags = BindingFlags.NonPublic | BindingFlags.Instance;
                        // Calls the search's DoWork handler directly with null sender and
                        // arguments, so it runs synchronously on this thread.
                        typeof(ReportingCriteriaAndDataSourceWizardDialog).GetMethod("bwSearch_DoWork", flags).Invoke(dialog, new object[] { null, null });
                        var found = (IEnumerable)typeof(ReportingCriteriaAndDataSourceWizardDialog).GetField("_FoundClasses", flags).GetValue(dialog);
                        // A class without a namespace gets an empty prefix, so LooseBBS appears as
                        // ".LooseBBS"; the Imports line before the Namespace line does not change
                        // what is read.
                        Assert.Equal(new[] { "Reports.Sales.CustomerBBS", ".LooseBBS" },
                            found.Cast<object>().Select(p => (string)p.GetType().GetField("FullName").GetValue(p)));
                    }
                });
            }
            finally
            {
                // The second folder is deleted even when an assertion fails.
                Directory.Delete(folder, true);
            }
        }
    }
}
