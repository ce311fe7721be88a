/*
 * Checks the Database Connection command end to end. It makes a new store folder and declares the
 * required data source the way package start does. The command then runs on the UI thread while an
 * Idle handler fills in the modal dialog. Afterwards the main source and the internal source must
 * both point at that folder, each with its own catalog, and the new store's project table must
 * have no rows.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using System.Windows.Forms;
using WinApp = System.Windows.Forms.Application;
using VelmeNex.StrataFrame.Data;
using UiThread = VelmeNex.StrataFrame.Host.UiThread;
using VelmeNex.StrataFrame.Package.Menus.TopLevelMenu;
using Xunit;

namespace VelmeNex.StrataFrame.Package.Tests
{
    /// <summary>The Database Connection dialog, through its package command, on a store made from the schema file.</summary>
    public class DatabaseConnectionTests
    {
        /// <summary>Fills in the connection dialog once it is open and presses OK.</summary>
        private static void AnswerConnectionDialog(string folder)
        {
            // Declared as null first so that the lambda assigned below can name itself and unhook
            // its own handler.
            EventHandler answer = null;
            answer = (s, e) =>
            {
                // Idle fires again and again while the modal dialog pumps messages. Each pass
                // scans the open forms for the one that holds the folder box and skips every other
                // form.
                foreach (Form form in WinApp.OpenForms)
                {
                    Control[] folderBox = form.Controls.Find("txtFolder0", true);
                    if (folderBox.Length == 0) continue;
                    // Unhooked before anything is typed or clicked, so later Idle passes cannot
                    // find and answer another dialog.
                    WinApp.Idle -= answer;
                    folderBox[0].Text = folder;
                    ((Button)form.Controls.Find("cmdOK", true)[0]).PerformClick();
                    return;
                }
            };
            // Hooked before the command runs, because Invoke does not return until OK closes the
            // modal dialog.
            WinApp.Idle += answer;
        }

        [Fact]
        public void DatabaseConnectionSetsTheStoreAndAddsTheInternalSource()
        {
            string folder = TestSupport.CreateStoreFolder();
            // The required data source, as the package start declares it.
            ConnectionManager.ApplicationKey = "StrataFrameDataStoreTests";
            // The empty key is the default source that DataLayer.DataSources[""] reads back below.
            ConnectionManager.AddRequiredDataSourceItem("", "SQL Connection", DataSourceTypeOptions.SqlServer, "StrataFrame",
                "This connection is used by all design-time components.", false);

            UiThread.Run(() =>
            {
                AnswerConnectionDialog(folder);
                new DatabaseConnectionMenuItem().CreateCommand().Invoke();
            });

            var main = new SqlConnectionStringBuilder(DataLayer.DataSources[""].ConnectionString);
            Assert.Equal(folder, main.DataSource);
            Assert.Equal("StrataFrame", main.InitialCatalog);
            // The internal source is not declared here, so finding it in DataBasics.DataSources
            // shows that the command added it.
            var internalSource = new SqlConnectionStringBuilder(DataBasics.DataSources["StrataFrameInternal"].ConnectionString);
            Assert.Equal(folder, internalSource.DataSource);
            Assert.Equal("StrataFrameInternal", internalSource.InitialCatalog);
            DataTable projects = DataLayer.DataSources[""].GetDataTable(new SqlCommand("SELECT COUNT(*) FROM DTEprojects"));
            // COUNT(*) comes back as a long, so the expected value is 0L rather than 0.
            Assert.Equal(0L, projects.Rows[0][0]);
        }
    }
}
