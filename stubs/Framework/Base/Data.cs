// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.Data: the connection manager and its dialog, the data-source
// registry (DataLayer / DataBasics), the data-source items and the data enums. SQL Server can't be
// had, so SqlDataSourceItem runs the given SQL on SQLite (Mono.Data.Sqlite) in a folder of this machine.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Data.SqlClient;
using System.Drawing;
using System.IO;
using System.Net;
using System.Runtime.CompilerServices;
using System.Text;
using System.Windows.Forms;
using Mono.Data.Sqlite;

[assembly: InternalsVisibleTo("VelmeNex StrataFrame Business")]
[assembly: InternalsVisibleTo("VelmeNex StrataFrame UI")]

namespace VelmeNex.StrataFrame.Data
{
    public enum DataSourceTypeOptions
    {
        SqlServer = 0,
        OleDb = 1,
        Oracle = 2
    }

    /// <summary>Optimistic row-version concurrency; 4 is the value designers write.</summary>
    public enum ConcurrencyTypeOptions
    {
        OptimisticRowVersion = 4
    }

    public enum SaveUndoResult
    {
        Success = 0,
        FailedValidation = 1,
        Failed = 2
    }

    public class RequiredDataSource
    {
        public string DefaultDatabase { get; set; }
        public string Explanation { get; set; }
        public DataSourceTypeOptions Provider { get; set; }
        public string Title { get; set; }
        internal string Key { get; set; }
        internal bool Flag { get; set; }
    }

    /// <summary>
    /// Keeps the data sources the application requires and their saved connection strings (under
    /// HKCU, per ApplicationKey), and lets the user choose or enter them. A connection string names
    /// a folder on this machine (Data Source) and the store in it (Initial Catalog, file
    /// "&lt;catalog&gt;.db"); SQLite stands in for SQL Server.
    /// </summary>
    public static class ConnectionManager
    {
        private static readonly List<RequiredDataSource> _required = new List<RequiredDataSource>();

        public static string ApplicationKey { get; set; }
        public static string ApplicationDefaultTitle { get; set; }
        public static string ApplicationDefaultDescription { get; set; }

        public static void AddRequiredDataSourceItem(string key, string title, DataSourceTypeOptions provider,
            string defaultDatabase, string description, bool flag)
        {
            _required.RemoveAll(r => r.Key == key);
            _required.Add(new RequiredDataSource
            {
                Key = key, Title = title, Provider = provider, DefaultDatabase = defaultDatabase,
                Explanation = description, Flag = flag
            });
        }

        /// <summary>Builds DataLayer.DataSources from the saved connection string of each required data source.</summary>
        public static void SetConnections()
        {
            foreach (RequiredDataSource r in _required)
            {
                string cs = Saved.ReadString(ValueName(r.Key), "");
                if (cs.Length > 0) DataLayer.DataSources.Add(new SqlDataSourceItem(r.Key, cs));
            }
        }

        /// <summary>Lets the user choose or enter the connection of each required data source; true (and saved) on OK.</summary>
        public static bool ShowAvailableConnectionStrings()
        {
            string[] chosen = ConnectionDialog.Ask(ApplicationDefaultTitle ?? "Connections", _required,
                _required.ConvertAll(r => Saved.ReadString(ValueName(r.Key), "")));
            if (chosen == null) return false;
            for (int i = 0; i < chosen.Length; i++) Saved.WriteValue(ValueName(_required[i].Key), chosen[i]);
            return true;
        }

        /// <summary>Asks for the connection of one data source; "" when cancelled.</summary>
        public static string GetStringFromWizard(RequiredDataSource source)
        {
            string[] chosen = ConnectionDialog.Ask(source.Title, new List<RequiredDataSource> { source }, new List<string> { "" });
            return chosen == null ? "" : chosen[0];
        }

        private static Win32.RegistryRepository Saved
        {
            get { return new Win32.RegistryRepository { RegistryKey = @"HKEY_CURRENT_USER\Software\VelmeNex\StrataFrame\Connections\" + (ApplicationKey ?? "") }; }
        }

        private static string ValueName(string key) { return "DataSource_" + key; }
    }

    /// <summary>The connection dialog: a folder and a database for each data source.</summary>
    internal static class ConnectionDialog
    {
        internal static string[] Ask(string title, IList<RequiredDataSource> sources, IList<string> current)
        {
            using (var form = new Form { Text = title, FormBorderStyle = FormBorderStyle.FixedDialog, MinimizeBox = false,
                MaximizeBox = false, StartPosition = FormStartPosition.CenterScreen, ClientSize = new Size(460, 40 + 110 * sources.Count) })
            {
                var folders = new TextBox[sources.Count];
                var catalogs = new TextBox[sources.Count];
                for (int i = 0; i < sources.Count; i++)
                {
                    var b = new SqlConnectionStringBuilder(current[i] ?? "");
                    var box = new GroupBox { Text = sources[i].Title, Bounds = new Rectangle(8, 4 + 110 * i, 444, 104) };
                    box.Controls.Add(new Label { Text = sources[i].Explanation, Bounds = new Rectangle(8, 16, 428, 30) });
                    box.Controls.Add(new Label { Text = "Folder:", Bounds = new Rectangle(8, 50, 70, 20) });
                    box.Controls.Add(folders[i] = new TextBox { Name = "txtFolder" + i, Text = b.DataSource, Bounds = new Rectangle(80, 48, 320, 20) });
                    var browse = new Button { Text = "...", Bounds = new Rectangle(404, 47, 30, 22) };
                    TextBox folder = folders[i];
                    browse.Click += (s, e) =>
                    {
                        using (var fb = new FolderBrowserDialog { SelectedPath = folder.Text })
                            if (fb.ShowDialog(form) == DialogResult.OK) folder.Text = fb.SelectedPath;
                    };
                    box.Controls.Add(browse);
                    box.Controls.Add(new Label { Text = "Database:", Bounds = new Rectangle(8, 76, 70, 20) });
                    box.Controls.Add(catalogs[i] = new TextBox { Name = "txtDatabase" + i,
                        Text = b.InitialCatalog.Length > 0 ? b.InitialCatalog : sources[i].DefaultDatabase, Bounds = new Rectangle(80, 74, 320, 20) });
                    form.Controls.Add(box);
                }
                var ok = new Button { Name = "cmdOK", Text = "OK", Bounds = new Rectangle(296, form.ClientSize.Height - 30, 75, 23) };
                var cancel = new Button { Name = "cmdCancel", Text = "Cancel", DialogResult = DialogResult.Cancel,
                    Bounds = new Rectangle(377, form.ClientSize.Height - 30, 75, 23) };
                ok.Click += (s, e) =>
                {
                    for (int i = 0; i < sources.Count; i++)
                        if (!Directory.Exists(folders[i].Text) || catalogs[i].Text.Trim().Length == 0)
                        {
                            MessageBox.Show(form, "Enter an existing folder and a database name for " + sources[i].Title + ".", title);
                            return;
                        }
                    form.DialogResult = DialogResult.OK;
                };
                form.Controls.Add(ok);
                form.Controls.Add(cancel);
                form.AcceptButton = ok;
                form.CancelButton = cancel;
                if (form.ShowDialog() != DialogResult.OK) return null;
                var result = new string[sources.Count];
                for (int i = 0; i < sources.Count; i++)
                    result[i] = new SqlConnectionStringBuilder { DataSource = folders[i].Text, InitialCatalog = catalogs[i].Text.Trim() }.ToString();
                return result;
            }
        }
    }

    /// <summary>Keyed registry of data sources; key "" is the default one.</summary>
    public class DataSourceCollection
    {
        private readonly List<DbDataSourceItem> _items = new List<DbDataSourceItem>();

        public int Count { get { return _items.Count; } }

        /// <summary>Adds the item, or replaces in place the item already registered under the same key.</summary>
        public void Add(DbDataSourceItem item)
        {
            int at = _items.FindIndex(i => string.Equals(i.DataSourceKey, item.DataSourceKey, StringComparison.OrdinalIgnoreCase));
            if (at >= 0) _items[at] = item; else _items.Add(item);
        }

        public DbDataSourceItem this[int index] { get { return _items[index]; } }

        public DbDataSourceItem this[string key]
        {
            get
            {
                foreach (DbDataSourceItem i in _items)
                    if (string.Equals(i.DataSourceKey, key, StringComparison.OrdinalIgnoreCase)) return i;
                throw new KeyNotFoundException("No data source is registered under the key '" + key + "'.");
            }
        }
    }

    public class DataLayer
    {
        private static readonly DataSourceCollection _dataSources = new DataSourceCollection();

        public static DataSourceCollection DataSources { get { return _dataSources; } }
    }

    [Microsoft.VisualBasic.CompilerServices.StandardModule]
    public static class DataBasics
    {
        public static DataSourceCollection DataSources { get { return DataLayer.DataSources; } }

        public static Type ConvertSqlDbTypeToSystemType(SqlDbType type)
        {
            switch (type)
            {
                case SqlDbType.BigInt: return typeof(long);
                case SqlDbType.Binary:
                case SqlDbType.Image:
                case SqlDbType.Timestamp:
                case SqlDbType.VarBinary: return typeof(byte[]);
                case SqlDbType.Bit: return typeof(bool);
                case SqlDbType.Char:
                case SqlDbType.NChar:
                case SqlDbType.NText:
                case SqlDbType.NVarChar:
                case SqlDbType.Text:
                case SqlDbType.VarChar:
                case SqlDbType.Xml: return typeof(string);
                case SqlDbType.Date:
                case SqlDbType.DateTime:
                case SqlDbType.DateTime2:
                case SqlDbType.SmallDateTime: return typeof(DateTime);
                case SqlDbType.DateTimeOffset: return typeof(DateTimeOffset);
                case SqlDbType.Time: return typeof(TimeSpan);
                case SqlDbType.Decimal:
                case SqlDbType.Money:
                case SqlDbType.SmallMoney: return typeof(decimal);
                case SqlDbType.Float: return typeof(double);
                case SqlDbType.Int: return typeof(int);
                case SqlDbType.Real: return typeof(float);
                case SqlDbType.SmallInt: return typeof(short);
                case SqlDbType.TinyInt: return typeof(byte);
                case SqlDbType.UniqueIdentifier: return typeof(Guid);
                default: return typeof(object);
            }
        }
    }

    /// <summary>Base of the data-source items held by DataLayer.DataSources.</summary>
    public abstract class DbDataSourceItem
    {
        protected DbDataSourceItem(string key, string connectionString)
        {
            DataSourceKey = key ?? "";
            ConnectionString = connectionString;
        }

        internal string DataSourceKey { get; private set; }
        internal string DebugFile { get; private set; }
        internal bool DebugOn { get; private set; }

        public string ConnectionString { get; private set; }

        /// <summary>Turns on the HTML log of executed SQL.</summary>
        public void SetDebugOn(string fileName, bool on)
        {
            DebugFile = fileName;
            DebugOn = on;
        }

        public abstract DbConnection CreateBlankDbConnection();

        public abstract DataTable GetDataTable(DbCommand command);
        internal abstract object ExecuteScalar(DbCommand command);
        internal abstract int ExecuteNonQuery(DbCommand command);
        /// <summary>Runs an INSERT and answers the key the store gave the new row.</summary>
        internal abstract object ExecuteInsert(DbCommand command);

        /// <summary>Appends the command and its parameters to the debug log when it is on.</summary>
        protected void Log(DbCommand command)
        {
            if (!DebugOn || string.IsNullOrEmpty(DebugFile)) return;
            var sb = new StringBuilder("<p><b>" + DateTime.Now.ToString("s") + "</b> " + WebUtility.HtmlEncode(command.CommandText));
            foreach (DbParameter p in command.Parameters) sb.Append("<br/>" + WebUtility.HtmlEncode(p.ParameterName + " = " + p.Value));
            File.AppendAllText(DebugFile, sb.Append("</p>").AppendLine().ToString());
        }
    }

    /// <summary>
    /// A SQL Server data source, run here on SQLite (Mono.Data.Sqlite): Data Source (or Server)
    /// names a folder on this machine and Initial Catalog (or Database) the store "&lt;catalog&gt;.db"
    /// in it. The callers' SqlCommand text runs as written, with its parameters.
    /// </summary>
    public class SqlDataSourceItem : DbDataSourceItem
    {
        public SqlDataSourceItem(string key, string connectionString) : base(key, connectionString)
        {
        }

        /// <summary>The store file the connection string names.</summary>
        internal string StoreFile
        {
            get
            {
                var b = new SqlConnectionStringBuilder(ConnectionString);
                if (b.DataSource.Length == 0 || b.InitialCatalog.Length == 0)
                    throw new InvalidOperationException("The connection string names no folder (Data Source) or no database (Initial Catalog): " + ConnectionString);
                return Path.Combine(b.DataSource, b.InitialCatalog + ".db");
            }
        }

        /// <summary>The unopened connection to this source's store, which is a SQLite file here.</summary>
        public override DbConnection CreateBlankDbConnection()
        {
            return new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = StoreFile, FailIfMissing = true }.ToString());
        }

        public override DataTable GetDataTable(DbCommand command)
        {
            return Run(command, c =>
            {
                var table = new DataTable();
                using (SqliteDataReader r = c.ExecuteReader())
                {
                    for (int i = 0; i < r.FieldCount; i++) table.Columns.Add(r.GetName(i), r.GetFieldType(i));
                    var values = new object[r.FieldCount];
                    while (r.Read())
                    {
                        r.GetValues(values);
                        table.Rows.Add(values);
                    }
                }
                table.AcceptChanges();
                return table;
            });
        }

        internal override object ExecuteScalar(DbCommand command)
        {
            return Run(command, c => c.ExecuteScalar() ?? DBNull.Value);
        }

        internal override int ExecuteNonQuery(DbCommand command)
        {
            return Run(command, c => c.ExecuteNonQuery());
        }

        internal override object ExecuteInsert(DbCommand command)
        {
            return Run(command, c =>
            {
                c.ExecuteNonQuery();
                using (var key = new SqliteCommand("SELECT last_insert_rowid()", c.Connection)) return key.ExecuteScalar();
            });
        }

        /// <summary>Opens the store (which must exist), copies the command and its parameters onto it and runs it.</summary>
        private T Run<T>(DbCommand command, Func<SqliteCommand, T> run)
        {
            Log(command);
            using (var cn = (SqliteConnection)CreateBlankDbConnection())
            {
                cn.Open();
                using (var fk = new SqliteCommand("PRAGMA foreign_keys = ON", cn)) fk.ExecuteNonQuery();
                using (var c = new SqliteCommand(command.CommandText, cn))
                {
                    foreach (DbParameter p in command.Parameters)
                    {
                        string name = "@:$".IndexOf(p.ParameterName[0]) >= 0 ? p.ParameterName : "@" + p.ParameterName;
                        object value = p.Value is Enum ? Convert.ToInt64(p.Value) : p.Value ?? DBNull.Value;
                        c.Parameters.Add(new SqliteParameter(name, value));
                    }
                    return run(c);
                }
            }
        }
    }
}
