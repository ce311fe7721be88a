// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.Extensibility.BusinessObjects.DTEPreferencesBO, the business
// object over the design-time store's DTEPreferences table: one row of preferences per solution
// (application theme, DB2 provider, how business objects and fields are listed).
using System;
using System.ComponentModel;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using VelmeNex.StrataFrame.Business;

namespace VelmeNex.StrataFrame.Extensibility.BusinessObjects
{
    public class DTEPreferencesBO : BusinessLayer
    {
        public DTEPreferencesBO()
        {
            SetDefaultValues += () => pref_SolutionName = CurrentSolutionName;
        }

        public DTEPreferencesBO(IContainer container) : this()
        {
            if (container != null) container.Add(this);
        }

        public override string Database { get { return "StrataFrame"; } }
        public override string TableName { get { return "DTEPreferences"; } }
        public override string TableSchema { get { return "dbo"; } }
        public override string[] PrimaryKeyFields { get { return new[] { "pref_pk" }; } }

        protected override DataColumn[] CreateTableSchema()
        {
            return new[]
            {
                new DataColumn("pref_pk", typeof(int)),
                new DataColumn("pref_SolutionName", typeof(string)),
                new DataColumn("pref_ApplicationTheme", typeof(int)),
                new DataColumn("pref_CustomThemeFullName", typeof(string)),
                new DataColumn("pref_Db2ProviderName", typeof(string)),
                new DataColumn("pref_ShowFullBOName", typeof(bool)),
                new DataColumn("pref_ShowFieldsInAlphaOrder", typeof(bool))
            };
        }

        /// <summary>Loads the preferences row of the solution open in the IDE.</summary>
        public void FillBySolutionName()
        {
            var cmd = new SqlCommand("SELECT * FROM " + TableNameAndSchema + " WHERE [pref_SolutionName] = @name");
            cmd.Parameters.AddWithValue("@name", CurrentSolutionName);
            FillDataTable(cmd);
        }

        /// <summary>The name of the solution open in the IDE (its file name without extension), or "" when none is.</summary>
        public static string CurrentSolutionName
        {
            get
            {
                EnvDTE80.DTE2 dte = ExtensibilityBasics.GetCurrentDTE();
                string file = dte == null || dte.Solution == null ? "" : dte.Solution.FullName;
                return string.IsNullOrEmpty(file) ? "" : Path.GetFileNameWithoutExtension(file);
            }
        }

        /// <summary>The solution the row belongs to; an added row takes the open solution's name.</summary>
        public string pref_SolutionName
        {
            get { return GetField("pref_SolutionName", ""); }
            set { SetField("pref_SolutionName", value); }
        }

        /// <summary>The stored ApplicationThemeName, as its Integer value.</summary>
        public int pref_ApplicationTheme
        {
            get { return GetField("pref_ApplicationTheme", 0); }
            set { SetField("pref_ApplicationTheme", value); }
        }

        /// <summary>The full type name of the custom theme class.</summary>
        public string pref_CustomThemeFullName
        {
            get { return GetField("pref_CustomThemeFullName", ""); }
            set { SetField("pref_CustomThemeFullName", value); }
        }

        /// <summary>The invariant name of the DB2 ADO.NET provider.</summary>
        public string pref_Db2ProviderName
        {
            get { return GetField("pref_Db2ProviderName", ""); }
            set { SetField("pref_Db2ProviderName", value); }
        }

        /// <summary>Whether business objects are listed by full name.</summary>
        public bool pref_ShowFullBOName
        {
            get { return GetField("pref_ShowFullBOName", false); }
            set { SetField("pref_ShowFullBOName", value); }
        }

        /// <summary>Whether field names are listed alphabetically.</summary>
        public bool pref_ShowFieldsInAlphaOrder
        {
            get { return GetField("pref_ShowFieldsInAlphaOrder", false); }
            set { SetField("pref_ShowFieldsInAlphaOrder", value); }
        }

        /// <summary>The field of the current row, or the default when there is no row or it is null.</summary>
        private T GetField<T>(string name, T defaultValue)
        {
            DataRow row = CurrentRow;
            if (row == null || row.IsNull(name)) return defaultValue;
            return (T)Convert.ChangeType(row[name], typeof(T));
        }

        private void SetField(string name, object value)
        {
            DataRow row = CurrentRow;
            if (row == null) throw new BusinessLayerException("There is no current row.");
            row[name] = value ?? (object)DBNull.Value;
        }
    }
}
