// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.Data: the connection manager, the data-source registry
// (DataLayer / DataBasics), the data-source items and the data enums.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Data.SqlClient;
using System.Runtime.CompilerServices;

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

        /// <summary>Loads the saved connection string of each required data source into DataLayer.DataSources.</summary>
        public static void SetConnections()
        {
            var reg = new Win32.RegistryRepository { RegistryKey = ConnectionsRegistryKey };
            foreach (RequiredDataSource r in _required)
            {
                string cs = reg.ReadString(r.Key, "");
                if (cs.Length > 0) DataLayer.DataSources.Add(new SqlDataSourceItem(r.Key, cs));
            }
        }

        public static bool ShowAvailableConnectionStrings()
        {
            return false;
        }

        /// <summary>Runs the connection-string wizard for one provider; "" when cancelled.</summary>
        public static string GetStringFromWizard(RequiredDataSource source)
        {
            return "";
        }

        internal static string ConnectionsRegistryKey
        {
            get { return @"HKEY_CURRENT_USER\Software\VelmeNex\StrataFrame\Connections\" + (ApplicationKey ?? ""); }
        }
    }

    /// <summary>Keyed registry of data sources; key "" is the default one.</summary>
    public class DataSourceCollection
    {
        private readonly List<DbDataSourceItem> _items = new List<DbDataSourceItem>();

        public int Count { get { return _items.Count; } }

        /// <summary>Adds the item, replacing any item already registered under the same key.</summary>
        public void Add(DbDataSourceItem item)
        {
            _items.RemoveAll(i => string.Equals(i.DataSourceKey, item.DataSourceKey, StringComparison.OrdinalIgnoreCase));
            _items.Add(item);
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
    }

    public class SqlDataSourceItem : DbDataSourceItem
    {
        public SqlDataSourceItem(string key, string connectionString) : base(key, connectionString)
        {
        }

        public override DbConnection CreateBlankDbConnection()
        {
            return new SqlConnection(ConnectionString);
        }

        public override DataTable GetDataTable(DbCommand command)
        {
            return new DataTable();
        }

        internal override object ExecuteScalar(DbCommand command)
        {
            return DBNull.Value;
        }

        internal override int ExecuteNonQuery(DbCommand command)
        {
            return 0;
        }
    }
}
