// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.Business: the DataTable-backed BusinessLayer base of the
// business objects and the types its generated subclasses use.
// The business objects ask for stored procedures (Insert/Update/DeleteUsingStoredProcedure); the
// store here has none, so Save writes with parameterised INSERT/UPDATE/DELETE statements of its own.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Data.SqlClient;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using VelmeNex.StrataFrame.Data;
using VelmeNex.StrataFrame.Security;

[assembly: InternalsVisibleTo("VelmeNex StrataFrame UI")]

namespace VelmeNex.StrataFrame.Business
{
    /// <summary>
    /// Provides a base business object that keeps its rows in a DataTable, built on first use from
    /// CreateTableSchema, with a DataView over it; an index into that view picks CurrentRow. Fill
    /// methods run a parameterised SELECT through the default data source, copy the columns the
    /// table shares into it, accept the changes and move to the first row. Add, delete, move and
    /// seek change the index. Every change of the loaded rows or the current row, and every column
    /// edit on the current row, raises Navigated for bound controls. Save first runs the
    /// required-field check and the CheckRulesOnCurrentRow handlers on each added or modified row,
    /// with that row made current, and if any rule breaks it returns to the first such row and
    /// writes nothing. Otherwise it deletes, inserts and updates by the original key, plus a
    /// row-version column kept as an integer counter, and fails as soon as an update matches no
    /// row.
    /// </summary>
    public delegate void CheckRulesEventHandler(CheckRulesEventArgs e);
    public delegate void SetDefaultValuesEventHandler();
    public delegate void ParentFormLoadingEventHandler();

    public class CheckRulesEventArgs : EventArgs
    {
    }

    public abstract class CheckFieldSecurityEventArgsBase : EventArgs
    {
    }

    public class CheckFieldSecurityEventArgs<T> : CheckFieldSecurityEventArgsBase
    {
        public CheckFieldSecurityEventArgs(Enum Field, string CustomField, string PermissionKey, PermissionInfo Perm)
        {
            this.Field = (T)(object)Field;
            this.CustomField = CustomField;
            this.PermissionKey = PermissionKey;
            this.Permission = Perm;
        }

        public T Field { get; private set; }
        public string CustomField { get; private set; }
        public string PermissionKey { get; private set; }
        public PermissionInfo Permission { get; private set; }
    }

    public class BusinessLayerException : Exception
    {
        public BusinessLayerException(string message) : base(message)
        {
        }
    }

    public class RequiredField
    {
        public string FieldName { get; set; }
        public SqlDbType FieldType { get; set; }
    }

    public class RequiredFieldsCollection : List<RequiredField>
    {
    }

    public interface IBusinessParentRelationship
    {
    }

    public class BusinessParentRelationship : IBusinessParentRelationship
    {
        public string[] ForeignKeyField { get; set; }
        public string[] ParentPrimaryKeyField { get; set; }
        /// <summary>Full name of the parent business object's type.</summary>
        public string ParentBusinessObjectType { get; set; }
    }

    public class PropertyDescriptorDictionary : Dictionary<string, PropertyDescriptor>
    {
        public PropertyDescriptorDictionary(int capacity) : base(capacity)
        {
        }
    }

    public class BusinessLayerFieldEnumDictionary : Dictionary<string, Enum>
    {
        public BusinessLayerFieldEnumDictionary(int capacity) : base(capacity)
        {
        }
    }

    /// <summary>Property descriptor of one business object field; subclasses supply GetValue/SetValue/ComponentType.</summary>
    public abstract class FieldPropertyDescriptor<T> : PropertyDescriptor
    {
        private readonly Type _fieldType;

        protected FieldPropertyDescriptor(T field, Type fieldType) : base(field.ToString(), null)
        {
            Field = field;
            _fieldType = fieldType;
        }

        public T Field { get; private set; }

        public override Type PropertyType { get { return _fieldType; } }
        public override bool IsReadOnly { get { return false; } }
        public override bool CanResetValue(object component) { return false; }
        public override void ResetValue(object component) { }
        public override bool ShouldSerializeValue(object component) { return false; }
    }

    /// <summary>
    /// Disconnected business object: its rows live in a DataTable shaped by CreateTableSchema;
    /// Fill*/Seek/Move* manage a current row, Save writes the changes through the data layer.
    /// </summary>
    public abstract class BusinessLayer : Component
    {
        private const string DataSourceKey = "";

        private RequiredFieldsCollection _requiredFields = new RequiredFieldsCollection();
        private IBusinessParentRelationship _parentRelationship;
        private readonly Dictionary<string, Delegate> _handlers = new Dictionary<string, Delegate>();
        private readonly List<KeyValuePair<string, string>> _brokenRules = new List<KeyValuePair<string, string>>();
        private DataTable _table;
        private DataView _view;
        private int _index = -1;

        protected BusinessLayer()
        {
            UpdateConcurrencyType = ConcurrencyTypeOptions.OptimisticRowVersion;
            FieldsToExcludeFromInsert = new string[0];
            FieldsToExcludeFromUpdate = new string[0];
        }

        // ---- events ----
        public event CheckRulesEventHandler CheckRulesOnCurrentRow;
        public event SetDefaultValuesEventHandler SetDefaultValues;
        public event ParentFormLoadingEventHandler ParentFormLoading;

        /// <summary>Raised whenever the current row or the loaded rows change (for bound controls).</summary>
        internal event EventHandler Navigated;

        // ---- overridable description of the table (the generated BOs override these) ----
        public virtual RequiredFieldsCollection RequiredFields
        {
            get { return _requiredFields; }
            set { _requiredFields = value; }
        }

        public virtual IBusinessParentRelationship ParentRelationship
        {
            get { return _parentRelationship; }
            set { _parentRelationship = value; }
        }

        protected virtual string AllFieldNames
        {
            get { return AllFieldsList.Count == 0 ? "*" : "[" + string.Join("],[", AllFieldsList) + "]"; }
        }

        public virtual string Database { get { return ""; } }
        public virtual string[] PrimaryKeyFields { get { return new string[0]; } }
        public virtual string TableName { get { return ""; } }
        public virtual string TableSchema { get { return ""; } }
        protected virtual DataColumn[] CreateTableSchema() { return new DataColumn[0]; }
        public virtual List<string> AllFieldsList { get { return new List<string>(); } }
        public virtual Dictionary<string, DbType> FieldDbTypes { get { return new Dictionary<string, DbType>(); } }
        public virtual BusinessLayerFieldEnumDictionary FieldEnums { get { return new BusinessLayerFieldEnumDictionary(0); } }
        public virtual Dictionary<string, int> FieldLengths { get { return new Dictionary<string, int>(); } }
        public virtual Dictionary<string, int> FieldNativeDbTypes { get { return new Dictionary<string, int>(); } }
        public virtual Dictionary<string, string> FieldPermissionKeys { get { return new Dictionary<string, string>(); } }
        public virtual Type GetFieldEnumType() { return null; }

        protected virtual CheckFieldSecurityEventArgsBase CreateNewFieldSecurityEventArgs(Enum Field, string CustomField,
            string PermissionKey, PermissionInfo Perm)
        {
            return null;
        }

        protected virtual void OnCheckFieldSecurity(CheckFieldSecurityEventArgsBase e) { }
        protected virtual bool AreCustomDescriptorsEvaluated { get { return false; } }
        protected virtual PropertyDescriptorDictionary PropertyDescriptors { get { return new PropertyDescriptorDictionary(0); } }

        internal PropertyDescriptorDictionary FieldDescriptors { get { return PropertyDescriptors; } }

        // ---- designer-set properties ----
        public ContainerControl ParentContainer { get; set; }
        public ISynchronizeInvoke SynchronizingObject { get; set; }
        public bool InsertUsingStoredProcedure { get; set; }
        public bool UpdateUsingStoredProcedure { get; set; }
        public bool DeleteUsingStoredProcedure { get; set; }
        public string RowVersionOrTimestampColumn { get; set; }
        public ConcurrencyTypeOptions UpdateConcurrencyType { get; set; }
        public string[] FieldsToExcludeFromInsert { get; set; }
        public string[] FieldsToExcludeFromUpdate { get; set; }
        public BusinessLayer ParentBusinessObject { get; set; }

        // ---- rows ----
        internal DataTable CurrentDataTable
        {
            get
            {
                if (_table == null)
                {
                    _table = new DataTable(TableName);
                    _table.Columns.AddRange(CreateTableSchema());
                    _table.ColumnChanged += (s, e) => { if (e.Row == CurrentRow) OnNavigated(); };
                    _view = new DataView(_table);
                }
                return _table;
            }
        }

        private DataView View
        {
            get { DataTable unused = CurrentDataTable; return _view; }
        }

        public DataRow CurrentRow
        {
            get { return _index >= 0 && _index < View.Count ? View[_index].Row : null; }
        }

        public int Count { get { return View.Count; } }
        public int CurrentRowIndex { get { return _index; } }

        /// <summary>SQLite has no schemas, so this is the bracketed table name only.</summary>
        public string TableNameAndSchema { get { return "[" + TableName + "]"; } }

        public bool MoveAbsolute(int index)
        {
            if (index < 0 || index >= Count) return false;
            _index = index;
            OnNavigated();
            return true;
        }

        public bool MoveFirst() { return MoveAbsolute(0); }
        public bool MoveNext() { return MoveAbsolute(_index + 1); }

        /// <summary>Moves to the first row matching the filter (DataTable.Select syntax).</summary>
        public bool Seek(string filterExpression)
        {
            DataRow[] found = CurrentDataTable.Select(filterExpression);
            return found.Length > 0 && MoveToRow(found[0]);
        }

        public bool SeekToPrimaryKey(params object[] primaryKeyValues)
        {
            string[] pk = PrimaryKeyFields;
            for (int i = 0; i < View.Count; i++)
            {
                bool match = pk.Length > 0;
                for (int k = 0; k < pk.Length && match; k++)
                    match = Equals(View[i].Row[pk[k]], Convert.ChangeType(primaryKeyValues[k], CurrentDataTable.Columns[pk[k]].DataType));
                if (match) return MoveAbsolute(i);
            }
            return false;
        }

        private bool MoveToRow(DataRow row)
        {
            for (int i = 0; i < View.Count; i++)
                if (View[i].Row == row) return MoveAbsolute(i);
            return false;
        }

        /// <summary>Adds a row: every column gets its empty value and the foreign key the parent's key; then SetDefaultValues.</summary>
        public void Add()
        {
            DataRow row = CurrentDataTable.NewRow();
            foreach (DataColumn c in CurrentDataTable.Columns) row[c] = EmptyValue(c.DataType);
            var rel = ParentRelationship as BusinessParentRelationship;
            if (rel != null && ParentBusinessObject != null && ParentBusinessObject.CurrentRow != null)
                for (int i = 0; i < rel.ForeignKeyField.Length; i++)
                    row[rel.ForeignKeyField[i]] = ParentBusinessObject.CurrentRow[rel.ParentPrimaryKeyField[i]];
            CurrentDataTable.Rows.Add(row);
            MoveToRow(row);
            if (SetDefaultValues != null) SetDefaultValues();
            OnNavigated();
        }

        public void NewRow() { Add(); }

        /// <summary>Rows are always editable here; the DataTable tracks the changes Save writes.</summary>
        public void Edit()
        {
        }

        public void Clear()
        {
            CurrentDataTable.Clear();
            _index = -1;
            OnNavigated();
        }

        public void Undo()
        {
            CurrentDataTable.RejectChanges();
            _brokenRules.Clear();
            _index = Count > 0 ? Math.Min(Math.Max(_index, 0), Count - 1) : -1;
            OnNavigated();
        }

        /// <summary>Makes bound controls show the current row again.</summary>
        public void Refresh() { OnNavigated(); }

        /// <summary>
        /// Checks the required fields and CheckRulesOnCurrentRow on each added or changed row, then
        /// writes the changes; a row changed in the store since it was read is not overwritten.
        /// </summary>
        public SaveUndoResult Save()
        {
            _brokenRules.Clear();
            if (CurrentDataTable.GetChanges() == null) return SaveUndoResult.Success;
            int keep = _index, broken = -1;
            for (int i = 0; i < View.Count; i++)
            {
                if (View[i].Row.RowState != DataRowState.Added && View[i].Row.RowState != DataRowState.Modified) continue;
                int before = _brokenRules.Count;
                _index = i;
                CheckRequiredFields(View[i].Row);
                if (CheckRulesOnCurrentRow != null) CheckRulesOnCurrentRow(new CheckRulesEventArgs());
                if (broken < 0 && _brokenRules.Count > before) broken = i;
            }
            _index = broken >= 0 ? broken : keep;
            if (broken >= 0)
            {
                OnNavigated();
                return SaveUndoResult.FailedValidation;
            }
            foreach (DataRow row in new List<DataRow>(CurrentDataTable.Select("", "", DataViewRowState.Deleted | DataViewRowState.Added | DataViewRowState.ModifiedCurrent)))
            {
                if (row.RowState == DataRowState.Deleted) ExecuteNonQuery(KeyedCommand("DELETE FROM " + TableNameAndSchema, row, false));
                else if (row.RowState == DataRowState.Added) Insert(row);
                else if (ExecuteNonQuery(UpdateCommand(row)) == 0)
                {
                    AddBrokenRule(PrimaryKeyFields[0], "The record was changed or deleted by someone else since it was read.");
                    return SaveUndoResult.Failed;
                }
                else if (HasVersion) row[RowVersionOrTimestampColumn] = Convert.ToInt32(row[RowVersionOrTimestampColumn]) + 1;
            }
            CurrentDataTable.AcceptChanges();
            OnNavigated();
            return SaveUndoResult.Success;
        }

        private bool HasVersion
        {
            get { return !string.IsNullOrEmpty(RowVersionOrTimestampColumn) && CurrentDataTable.Columns.Contains(RowVersionOrTimestampColumn); }
        }

        /// <summary>A single integer key is filled by the store on insert.</summary>
        private bool StoreFillsKey
        {
            get
            {
                string[] pk = PrimaryKeyFields;
                if (pk.Length != 1) return false;
                Type t = CurrentDataTable.Columns[pk[0]].DataType;
                return t == typeof(int) || t == typeof(long) || t == typeof(short);
            }
        }

        private void Insert(DataRow row)
        {
            var cmd = new SqlCommand();
            var names = new List<string>();
            var values = new List<string>();
            foreach (DataColumn c in CurrentDataTable.Columns)
            {
                if ((StoreFillsKey && c.ColumnName == PrimaryKeyFields[0]) || Array.IndexOf(FieldsToExcludeFromInsert, c.ColumnName) >= 0) continue;
                if (HasVersion && c.ColumnName == RowVersionOrTimestampColumn) row[c] = 1;
                values.Add("@p" + names.Count);
                cmd.Parameters.AddWithValue(values[names.Count], row[c]);
                names.Add(c.ColumnName);
            }
            cmd.CommandText = "INSERT INTO " + TableNameAndSchema + " ([" + string.Join("], [", names) + "]) VALUES (" + string.Join(", ", values) + ")";
            object key = DataLayer.DataSources[DataSourceKey].ExecuteInsert(cmd);
            if (StoreFillsKey) row[PrimaryKeyFields[0]] = key;
        }

        private SqlCommand UpdateCommand(DataRow row)
        {
            var sets = new List<string>();
            var cmd = KeyedCommand("", row, HasVersion);
            foreach (DataColumn c in CurrentDataTable.Columns)
            {
                if (Array.IndexOf(PrimaryKeyFields, c.ColumnName) >= 0 || Array.IndexOf(FieldsToExcludeFromUpdate, c.ColumnName) >= 0) continue;
                if (HasVersion && c.ColumnName == RowVersionOrTimestampColumn) sets.Add("[" + c.ColumnName + "] = [" + c.ColumnName + "] + 1");
                else
                {
                    sets.Add("[" + c.ColumnName + "] = @u" + sets.Count);
                    cmd.Parameters.AddWithValue("@u" + (sets.Count - 1), row[c]);
                }
            }
            cmd.CommandText = "UPDATE " + TableNameAndSchema + " SET " + string.Join(", ", sets) + cmd.CommandText;
            return cmd;
        }

        /// <summary>A command whose text is the given statement and a WHERE on the row's original key (and row version).</summary>
        private SqlCommand KeyedCommand(string statement, DataRow row, bool withVersion)
        {
            var cmd = new SqlCommand();
            var where = new List<string>(PrimaryKeyFields);
            if (withVersion) where.Add(RowVersionOrTimestampColumn);
            for (int i = 0; i < where.Count; i++)
            {
                cmd.Parameters.AddWithValue("@k" + i, row[where[i], DataRowVersion.Original]);
                where[i] = "[" + where[i] + "] = @k" + i;
            }
            cmd.CommandText = statement + " WHERE " + string.Join(" AND ", where);
            return cmd;
        }

        private void CheckRequiredFields(DataRow row)
        {
            if (RequiredFields == null) return;
            foreach (RequiredField f in RequiredFields)
            {
                object v = row[f.FieldName];
                if (v == DBNull.Value || v.ToString().Trim().Length == 0 || v.Equals(EmptyValue(v.GetType())))
                    AddBrokenRule(f.FieldName, "This field is required.");
            }
        }

        /// <summary>The value an added row starts with: "" for text, zero/false for values.</summary>
        private static object EmptyValue(Type type)
        {
            if (type == typeof(string)) return "";
            return type.IsValueType ? Activator.CreateInstance(type) : DBNull.Value;
        }

        /// <summary>Deletes the current row from the database (or only marks it deleted); returns the rows affected.</summary>
        public int DeleteCurrentRow(bool onlyMarkAsDeleted = false, bool checkSecurity = false)
        {
            DataRow row = CurrentRow;
            if (row == null) return 0;
            int affected = 1;
            if (!onlyMarkAsDeleted && row.RowState != DataRowState.Added)
                affected = ExecuteNonQuery(KeyedCommand("DELETE FROM " + TableNameAndSchema, row, false));
            row.Delete();
            if (!onlyMarkAsDeleted && row.RowState != DataRowState.Detached) row.AcceptChanges();
            _index = Math.Min(_index, Count - 1);
            OnNavigated();
            return affected;
        }

        // ---- filling ----
        public void FillByPrimaryKey(params object[] primaryKeyValues)
        {
            FillByFields(PrimaryKeyFields, primaryKeyValues);
        }

        public void FillByParentPrimaryKey(params object[] parentPrimaryKeyValues)
        {
            var rel = ParentRelationship as BusinessParentRelationship;
            FillByFields(rel == null ? new string[0] : rel.ForeignKeyField, parentPrimaryKeyValues);
        }

        private void FillByFields(string[] fields, object[] values)
        {
            var cmd = new SqlCommand();
            var where = new List<string>();
            for (int i = 0; i < fields.Length; i++)
            {
                where.Add("[" + fields[i] + "] = @p" + i);
                cmd.Parameters.AddWithValue("@p" + i, values[i]);
            }
            cmd.CommandText = "SELECT " + AllFieldNames + " FROM " + TableNameAndSchema
                + (where.Count > 0 ? " WHERE " + string.Join(" AND ", where) : "");
            FillDataTable(cmd);
        }

        protected void FillDataTable(string sql)
        {
            FillDataTable(new SqlCommand(sql));
        }

        /// <summary>Replaces the loaded rows with the command's result and moves to the first row.</summary>
        protected void FillDataTable(DbCommand command)
        {
            DataTable result = GetDataTable(command);
            DataTable table = CurrentDataTable;
            table.Clear();
            table.BeginLoadData();
            foreach (DataRow src in result.Rows)
            {
                DataRow row = table.NewRow();
                foreach (DataColumn c in result.Columns)
                    if (table.Columns.Contains(c.ColumnName)) row[c.ColumnName] = src[c];
                table.Rows.Add(row);
            }
            table.EndLoadData();
            table.AcceptChanges();
            _brokenRules.Clear();
            _index = table.Rows.Count > 0 ? 0 : -1;
            OnNavigated();
        }

        protected DataTable GetDataTable(DbCommand command)
        {
            return DataLayer.DataSources[DataSourceKey].GetDataTable(command);
        }

        protected object ExecuteScalar(DbCommand command)
        {
            return DataLayer.DataSources[DataSourceKey].ExecuteScalar(command);
        }

        protected int ExecuteNonQuery(DbCommand command)
        {
            return DataLayer.DataSources[DataSourceKey].ExecuteNonQuery(command);
        }

        // ---- broken rules ----
        protected void AddBrokenRule(Enum field, string message) { AddBrokenRule(field.ToString(), message); }
        protected void AddBrokenRule(string fieldName, string message)
        {
            _brokenRules.Add(new KeyValuePair<string, string>(fieldName, message));
        }

        protected void AddBrokenRuleByKey(Enum field, string messageKey) { AddBrokenRule(field.ToString(), messageKey); }
        protected void AddBrokenRuleByKey(string fieldName, string messageKey) { AddBrokenRule(fieldName, messageKey); }

        internal IList<KeyValuePair<string, string>> BrokenRules { get { return _brokenRules; } }

        // ---- per-instance handlers of the BOs' custom <field>Changed events ----
        protected void AddEventHandler(string key, EventHandler handler)
        {
            Delegate d;
            _handlers.TryGetValue(key, out d);
            _handlers[key] = Delegate.Combine(d, handler);
        }

        protected void RemoveEventHandler(string key, EventHandler handler)
        {
            Delegate d;
            if (_handlers.TryGetValue(key, out d)) _handlers[key] = Delegate.Remove(d, handler);
        }

        protected Delegate GetEventHandler(string key)
        {
            Delegate d;
            return _handlers.TryGetValue(key, out d) ? d : null;
        }

        // ---- hooks for the host form and bound controls ----
        internal void RaiseParentFormLoading()
        {
            if (ParentFormLoading != null) ParentFormLoading();
        }

        private void OnNavigated()
        {
            if (Navigated != null) Navigated(this, EventArgs.Empty);
        }
    }
}
