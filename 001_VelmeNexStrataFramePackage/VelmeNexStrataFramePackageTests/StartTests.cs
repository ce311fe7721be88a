using System;
using System.Collections.Concurrent;
using System.IO;
using System.Linq;
using System.Threading;
using VelmeNex.StrataFrame.Host;
using Xunit;

// Every test of this assembly drives windows on the IDE's one UI thread, so they run one at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace VelmeNex.StrataFrame.Package.Tests
{
    /// <summary>
    /// One IDE session for the start tests, as in the IDE: the host over a sample solution folder
    /// (one project), the package sited once, every host call on one UI thread, and each window
    /// closed by the host shortly after it opens.
    /// </summary>
    public sealed class IdeSession : IDisposable
    {
        private readonly string folder;

        public IdeSession()
        {
            folder = Path.Combine(Path.GetTempPath(), "IdeSession" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(Path.Combine(folder, "Sample"));
            File.WriteAllText(Path.Combine(folder, "Sample.sln"),
                "Project(\"{FAE04EC0-301F-11D3-BF4B-00C04F79EFBC}\") = \"Sample\", \"Sample\\Sample.csproj\", \"{11111111-2222-3333-4444-555555555555}\"\nEndProject\n");
            File.WriteAllText(Path.Combine(folder, "Sample", "Sample.csproj"),
                "<Project><ItemGroup><Compile Include=\"Class1.cs\" /></ItemGroup></Project>");
            File.WriteAllText(Path.Combine(folder, "Sample", "Class1.cs"), "public class Class1 { }\n");
            Run(() =>
            {
                Host = new IdeHost(folder) { CloseWindowsAfter = 300, Log = TextWriter.Null };
                Host.StartPackage();
            });
        }

        public IdeHost Host { get; private set; }

        /// <summary>Runs the action on the IDE's UI thread and waits for it.</summary>
        public void Run(Action action)
        {
            UiThread.Run(action);
        }

        public void Dispose()
        {
            Directory.Delete(folder, true);
        }
    }

    public class StartTests : IClassFixture<IdeSession>
    {
        private readonly IdeSession _session;

        public StartTests(IdeSession session)
        {
            _session = session;
        }

        [Fact]
        public void PackageStartRegistersTheNineteenCommands()
        {
            _session.Run(() => Assert.Equal(19, _session.Host.PackageCommands.Commands.Count()));
        }

        [Fact]
        public void MapperCommandQueryAndInvokeReachItsMenuItem()
        {
            _session.Run(() =>
            {
                var mapper = _session.Host.PackageCommands.Commands.OfType<Microsoft.VisualStudio.Shell.OleMenuCommand>().Single(c => c.CommandID.ID == 0x100);
                Assert.Equal("0x100 visible=True enabled=True", _session.Host.Query(mapper));
                _session.Host.Invoke(0x100);
                Assert.Contains(_session.Host.Windows, w => w.Contains("StrataFrame is not licensed on this computer."));
            });
        }

        [Fact]
        public void AddInStartCreatesItsCommandsAndButtons()
        {
            _session.Run(() =>
            {
                _session.Host.ConnectAddIn();
                Assert.Equal(10, _session.Host.Ide.Commands.Count);
                Assert.Contains(_session.Host.AddInMenus(), line => line == "menu St&rataFrame > Version...");
            });
        }

        [Fact]
        public void VersionCommandListsTheFrameworkAssemblies()
        {
            _session.Run(() =>
            {
                _session.Host.Invoke(0x109);
                Assert.Contains(_session.Host.Windows, w => w.Contains("VelmeNex StrataFrame Base.dll | "));
            });
        }
    }
}
