/*
 * Lets the user choose connection strings from the top-level menu, then adds one more SQL data
 * source. When ShowAvailableConnectionStrings returns true, the connections are applied. A copy of
 * the first data source's connection string, with its catalog replaced, is then added under the
 * same fixed name as that catalog.
 */
using System;
using System.Windows.Forms;
using Microsoft.VisualStudio.Shell;
using VelmeNex.StrataFrame.Data;

namespace VelmeNex.StrataFrame.Package.Menus.TopLevelMenu
{
    internal class DatabaseConnectionMenuItem : VSMenuItem
    {
        #region " Event handlers "
        protected override void OnMenuChanged(OleMenuCommand command)
        {
        }

        protected override void OnMenuInvoked(OleMenuCommand command)
        {
            if (ConnectionManager.ShowAvailableConnectionStrings() == true)
            {
                // Runs before DataSources[0] is read, so the derived string is built from whatever
                // SetConnections leaves in the first slot.
                ConnectionManager.SetConnections();
                System.Data.SqlClient.SqlConnectionStringBuilder cnn = new System.Data.SqlClient.SqlConnectionStringBuilder(DataBasics.DataSources[0].ConnectionString);
                // Only the catalog changes and every other key is kept. For example, Data
                // Source=db;Initial Catalog=Sales becomes Data Source=db;Initial
                // Catalog=StrataFrameInternal.
                cnn.InitialCatalog = "StrataFrameInternal";
                DataBasics.DataSources.Add(new SqlDataSourceItem("StrataFrameInternal",cnn.ToString()));
            }
        }

        protected override void OnMenuQuery(OleMenuCommand command)
        {
        }
        #endregion
        #region " Properties "
        public override int CommandID
        {
            get { return CommandIDs.DatabaseConnectionCmdId; }
        }

        public override System.Guid MenuGroup
        {
            get { return Guids.TopLevelMenuCommandSetGuid; }
        }
        #endregion
    }
}
