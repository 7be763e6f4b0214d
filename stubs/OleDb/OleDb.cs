// Stand-in for System.Data.OleDb with the Jet 4.0 provider, which Mono does not implement.
// Only the members the VB program calls; the work is handed on to SQLite through Mono's own
// Mono.Data.Sqlite. The VB code binds to it as OleDb.X inside its root namespace MiQen2 and
// through "Imports MiQen2.OleDb".
//
// Conventions (shared with the shipped device database and the VB helpers):
// - "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=<file>" opens the SQLite file <file>; only
//   Data Source is read. Open fails if the file does not exist (as Jet does); ADOX.Catalog.Create
//   makes the empty file.
// - The SQL the code sends stays Jet SQL; JetSql.cs translates it (see the list there).
// - Date literals: #MM/dd/yyyy HH:mm:ss# or #MM/dd/yyyy#, US order, invariant culture (Date2SQL
//   must format with CultureInfo.InvariantCulture or escaped "\/" separators).
// - Dates are stored as text 'yyyy-MM-dd HH:mm:ss' in columns declared DATETIME (a Jet
//   SMALLDATETIME column is created as DATETIME); date literals and Date parameters become that
//   same text, so =, <, BETWEEN compare correctly. Declare date columns of a shipped database
//   DATETIME and write their values in this form.
// - Yes/No columns: declare BIT, store 1 / 0 (SQLite's TRUE is 1, Jet's True is -1).
// - Parameters are positional ("?"), bound in the order they were added; names are ignored.
// - Column types read back: BIT Boolean, TINYINT Byte, INT Int32, INTEGER/LONG/COUNTER Int64,
//   SMALLINT Int16, REAL/SINGLE Single, DOUBLE/FLOAT Double, DATETIME DateTime, TEXT/MEMO String.

using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Globalization;
using System.IO;
using Mono.Data.Sqlite;

namespace MiQen2.OleDb
{
    public sealed class OleDbConnection : DbConnection
    {
        internal SqliteConnection Inner;

        public OleDbConnection() { }

        public OleDbConnection(string connectionString) { ConnectionString = connectionString; }

        public override string ConnectionString { get; set; } = "";

        public override string DataSource => FileOf(ConnectionString);

        public override string Database => "";

        public override string ServerVersion => Inner?.ServerVersion ?? "";

        public override ConnectionState State => Inner == null ? ConnectionState.Closed : Inner.State;

        internal static string FileOf(string connectionString)
        {
            var builder = new DbConnectionStringBuilder { ConnectionString = connectionString };
            return LocalPath(builder.TryGetValue("Data Source", out object file) ? (string)file : "");
        }

        /// <summary>Jet takes \ in a path; the code builds some paths with it.</summary>
        internal static string LocalPath(string path) => Path.DirectorySeparatorChar == '/' ? path.Replace('\\', '/') : path;

        public override void Open()
        {
            if (State == ConnectionState.Open)
                throw new InvalidOperationException("The connection was not closed. The connection's current state is open.");
            string file = DataSource;
            // A missing file gives FileNotFoundException here, where System.Data.OleDb with the
            // Jet provider raises an OleDbException.
            if (!File.Exists(file)) throw new FileNotFoundException("Could not find file '" + file + "'.", file);
            // Jet does not flush to disk after every statement either; a memory download inserts
            // one row per statement.
            var builder = new SqliteConnectionStringBuilder { DataSource = file, SyncMode = SynchronizationModes.Off };
            Inner = new SqliteConnection(builder.ConnectionString);
            Inner.Open();
        }

        public override void Close()
        {
            if (Inner == null) return;
            Inner.Dispose();
            Inner = null;
        }

        public override void ChangeDatabase(string databaseName) => throw new NotSupportedException();

        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel) => OpenInner().BeginTransaction(isolationLevel);

        protected override DbCommand CreateDbCommand() => new OleDbCommand("", this);

        internal SqliteConnection OpenInner()
        {
            if (State != ConnectionState.Open)
                throw new InvalidOperationException("The command requires an open and available Connection. The connection's current state is closed.");
            return Inner;
        }

        /// <summary>Lists the user tables (restriction 3 = TABLE_TYPE, restriction 2 = TABLE_NAME).</summary>
        public DataTable GetOleDbSchemaTable(Guid schema, object[] restrictions)
        {
            // Only the Tables schema is accepted, and the result has just four columns, with
            // TABLE_CATALOG and TABLE_SCHEMA null and TABLE_TYPE only TABLE or VIEW. The OleDb
            // class serves many schema GUIDs, and its Jet table rows carry more columns.
            if (schema != OleDbSchemaGuid.Tables) throw new ArgumentException("Only OleDbSchemaGuid.Tables is available.", nameof(schema));
            var table = new DataTable("Tables");
            foreach (string column in new[] { "TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE" })
                table.Columns.Add(column, typeof(string));
            string name = restrictions != null && restrictions.Length > 2 ? restrictions[2] as string : null;
            string type = restrictions != null && restrictions.Length > 3 ? restrictions[3] as string : null;
            using (var cmd = new SqliteCommand("SELECT name, upper(type) FROM sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite!_%' ESCAPE '!' ORDER BY name", OpenInner()))
            using (var reader = cmd.ExecuteReader())
                while (reader.Read())
                {
                    if (name != null && name != reader.GetString(0)) continue;
                    if (type != null && type != reader.GetString(1)) continue;
                    table.Rows.Add(null, null, reader.GetString(0), reader.GetString(1));
                }
            return table;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) Close();
            base.Dispose(disposing);
        }
    }

    public static class OleDbSchemaGuid
    {
        /// <summary>
        /// A GUID of this stub's own, not the OLE DB schema GUID that System.Data.OleDb holds;
        /// GetOleDbSchemaTable compares only against this field.
        /// </summary>
        public static readonly Guid Tables = new Guid("7d5b1a62-3c4e-4f0a-9b1e-2f6c8a9d0e11");
    }

    /// <summary>
    /// Only seven members, numbered 0 to 6 in this order, unlike the System.Data.OleDb enum, whose
    /// members carry OLE DB type codes. A number cast to this enum therefore names another type.
    /// </summary>
    public enum OleDbType
    {
        Boolean,
        TinyInt,
        Integer,
        Single,
        Double,
        Date,
        DBDate,
    }

    public sealed class OleDbCommand : DbCommand
    {
        readonly OleDbParameterCollection parameters = new OleDbParameterCollection();

        public OleDbCommand() { }

        public OleDbCommand(string cmdText) { CommandText = cmdText; }

        public OleDbCommand(string cmdText, OleDbConnection connection)
        {
            CommandText = cmdText;
            Connection = connection;
        }

        public override string CommandText { get; set; } = "";
        /// <summary>
        /// The timeout is stored but no statement reads it, so a long statement is never stopped,
        /// unlike in the OleDb class.
        /// </summary>
        public override int CommandTimeout { get; set; } = 30;
        public override CommandType CommandType { get; set; } = CommandType.Text;
        public override bool DesignTimeVisible { get; set; }
        public override UpdateRowSource UpdatedRowSource { get; set; }
        protected override DbTransaction DbTransaction { get; set; }

        public new OleDbConnection Connection { get; set; }

        protected override DbConnection DbConnection
        {
            get => Connection;
            set => Connection = (OleDbConnection)value;
        }

        public new OleDbParameterCollection Parameters => parameters;

        protected override DbParameterCollection DbParameterCollection => parameters;

        protected override DbParameter CreateDbParameter() => new OleDbParameter();

        /// <summary>
        /// Cancel and Prepare do nothing here, where System.Data.OleDb passes both on to the
        /// provider.
        /// </summary>
        public override void Cancel() { }

        public override void Prepare() { }

        public override int ExecuteNonQuery() => Run(cmd => cmd.ExecuteNonQuery(), 0);

        public override object ExecuteScalar() => Run(cmd => cmd.ExecuteScalar(), null);

        public new OleDbDataReader ExecuteReader() => ExecuteReader(CommandBehavior.Default);

        public new OleDbDataReader ExecuteReader(CommandBehavior behavior) =>
            Run(cmd => new OleDbDataReader(cmd.ExecuteReader(behavior)), null);

        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior) => ExecuteReader(behavior);

        T Run<T>(Func<SqliteCommand, T> execute, T skipped)
        {
            if (Connection == null) throw new InvalidOperationException("The Connection property has not been initialized.");
            SqliteConnection conn = Connection.OpenInner();
            JetSql.Statement statement = JetSql.Translate(CommandText);
            if (statement.Skip) return skipped;
            if (statement.Placeholders > parameters.Count) throw new InvalidOperationException("No value given for one or more required parameters.");

            if (statement.AttachFile != null)
            {
                if (!File.Exists(statement.AttachFile)) throw new FileNotFoundException("Could not find file '" + statement.AttachFile + "'.", statement.AttachFile);
                using (var attach = new SqliteCommand("ATTACH DATABASE @file AS " + JetSql.AttachedName, conn))
                {
                    attach.Parameters.AddWithValue("@file", statement.AttachFile);
                    attach.ExecuteNonQuery();
                }
            }
            try
            {
                using (var cmd = new SqliteCommand(statement.Sql, conn))
                {
                    for (int i = 0; i < statement.Placeholders; i++)
                        cmd.Parameters.AddWithValue("@p" + i, parameters[i].SqliteValue());
                    return execute(cmd);
                }
            }
            finally
            {
                if (statement.AttachFile != null)
                    using (var detach = new SqliteCommand("DETACH DATABASE " + JetSql.AttachedName, conn))
                        detach.ExecuteNonQuery();
            }
        }
    }

    public sealed class OleDbParameter : DbParameter
    {
        OleDbType? oleDbType;

        public OleDbParameter() { }

        public OleDbParameter(string name, object value)
        {
            ParameterName = name;
            Value = value;
        }

        /// <summary>
        /// DbType stays at its default and there is no OleDbType property. The type only steers
        /// SqliteValue's conversion, whereas setting OleDbType in System.Data.OleDb also sets
        /// DbType.
        /// </summary>
        public OleDbParameter(string name, OleDbType dataType)
        {
            ParameterName = name;
            oleDbType = dataType;
        }

        public override DbType DbType { get; set; }
        public override ParameterDirection Direction { get; set; } = ParameterDirection.Input;
        public override bool IsNullable { get; set; }
        public override string ParameterName { get; set; } = "";
        public override int Size { get; set; }
        public override string SourceColumn { get; set; } = "";
        public override bool SourceColumnNullMapping { get; set; }
        public override DataRowVersion SourceVersion { get; set; } = DataRowVersion.Current;
        public override object Value { get; set; }

        public override void ResetDbType() => oleDbType = null;

        /// <summary>The value converted to the parameter's type, as SQLite stores it.</summary>
        internal object SqliteValue()
        {
            object value = Value;
            if (value == null || value is DBNull) return DBNull.Value;
            if (oleDbType == null) return value is DateTime date ? JetSql.DateText(date) : value;
            switch (oleDbType.Value)
            {
                case OleDbType.Boolean: return Convert.ToBoolean(value, CultureInfo.CurrentCulture);
                case OleDbType.TinyInt: return Convert.ToByte(value, CultureInfo.CurrentCulture);
                case OleDbType.Integer: return Convert.ToInt32(value, CultureInfo.CurrentCulture);
                case OleDbType.Single: return (double)Convert.ToSingle(value, CultureInfo.CurrentCulture);
                case OleDbType.Double: return Convert.ToDouble(value, CultureInfo.CurrentCulture);
                case OleDbType.Date: return JetSql.DateText(Convert.ToDateTime(value, CultureInfo.CurrentCulture));
                case OleDbType.DBDate: return JetSql.DateText(Convert.ToDateTime(value, CultureInfo.CurrentCulture).Date);
                default: return value;
            }
        }
    }

    public sealed class OleDbParameterCollection : DbParameterCollection
    {
        readonly List<OleDbParameter> items = new List<OleDbParameter>();

        public OleDbParameter Add(string parameterName, OleDbType oleDbType) => Add(new OleDbParameter(parameterName, oleDbType));

        public OleDbParameter Add(OleDbParameter value)
        {
            items.Add(value);
            return value;
        }

        public OleDbParameter AddWithValue(string parameterName, object value) => Add(new OleDbParameter(parameterName, value));

        public new OleDbParameter this[int index]
        {
            get => items[index];
            set => items[index] = value;
        }

        public new OleDbParameter this[string parameterName]
        {
            get
            {
                int index = IndexOf(parameterName);
                if (index < 0) throw new IndexOutOfRangeException("An OleDbParameter with ParameterName '" + parameterName + "' is not contained by this OleDbParameterCollection.");
                return items[index];
            }
            set => items[IndexOf(parameterName)] = value;
        }

        public override int Count => items.Count;
        public override object SyncRoot => ((ICollection)items).SyncRoot;
        public override int Add(object value)
        {
            items.Add((OleDbParameter)value);
            return items.Count - 1;
        }
        public override void AddRange(Array values)
        {
            foreach (object value in values) Add(value);
        }
        public override void Clear() => items.Clear();
        public override bool Contains(object value) => items.Contains(value as OleDbParameter);
        public override bool Contains(string value) => IndexOf(value) >= 0;
        public override void CopyTo(Array array, int index) => ((ICollection)items).CopyTo(array, index);
        public override IEnumerator GetEnumerator() => items.GetEnumerator();
        public override int IndexOf(object value) => items.IndexOf(value as OleDbParameter);
        public override int IndexOf(string parameterName) => items.FindIndex(p => string.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase));
        public override void Insert(int index, object value) => items.Insert(index, (OleDbParameter)value);
        public override void Remove(object value) => items.Remove(value as OleDbParameter);
        public override void RemoveAt(int index) => items.RemoveAt(index);
        public override void RemoveAt(string parameterName) => items.RemoveAt(IndexOf(parameterName));
        protected override DbParameter GetParameter(int index) => items[index];
        protected override DbParameter GetParameter(string parameterName) => this[parameterName];
        protected override void SetParameter(int index, DbParameter value) => items[index] = (OleDbParameter)value;
        protected override void SetParameter(string parameterName, DbParameter value) => this[parameterName] = (OleDbParameter)value;
    }

    public sealed class OleDbDataReader : DbDataReader
    {
        readonly SqliteDataReader inner;
        readonly bool hasRows;

        internal OleDbDataReader(SqliteDataReader inner)
        {
            this.inner = inner;
            // OleDb keeps telling that the result had rows after the last one has been read.
            hasRows = inner.HasRows;
        }

        public override object this[int ordinal] => inner[ordinal];
        public override object this[string name] => inner[name];
        public override int Depth => inner.Depth;
        public override int FieldCount => inner.FieldCount;
        public override bool HasRows => hasRows;
        public override bool IsClosed => inner.IsClosed;
        public override int RecordsAffected => inner.RecordsAffected;
        public override void Close() => inner.Close();
        public override bool Read() => inner.Read();
        public override bool NextResult() => inner.NextResult();
        public override DataTable GetSchemaTable() => inner.GetSchemaTable();
        public override IEnumerator GetEnumerator() => new DbEnumerator(this);
        public override string GetName(int ordinal) => inner.GetName(ordinal);
        public override int GetOrdinal(string name) => inner.GetOrdinal(name);
        public override string GetDataTypeName(int ordinal) => inner.GetDataTypeName(ordinal);
        public override Type GetFieldType(int ordinal) => inner.GetFieldType(ordinal);
        public override object GetValue(int ordinal) => inner.GetValue(ordinal);
        public override int GetValues(object[] values) => inner.GetValues(values);
        public override bool IsDBNull(int ordinal) => inner.IsDBNull(ordinal);
        public override bool GetBoolean(int ordinal) => inner.GetBoolean(ordinal);
        public override byte GetByte(int ordinal) => inner.GetByte(ordinal);
        public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length) => inner.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length);
        public override char GetChar(int ordinal) => inner.GetChar(ordinal);
        public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length) => inner.GetChars(ordinal, dataOffset, buffer, bufferOffset, length);
        public override DateTime GetDateTime(int ordinal) => inner.GetDateTime(ordinal);
        public override decimal GetDecimal(int ordinal) => inner.GetDecimal(ordinal);
        public override double GetDouble(int ordinal) => inner.GetDouble(ordinal);
        public override float GetFloat(int ordinal) => inner.GetFloat(ordinal);
        public override Guid GetGuid(int ordinal) => inner.GetGuid(ordinal);
        public override short GetInt16(int ordinal) => inner.GetInt16(ordinal);
        public override int GetInt32(int ordinal) => inner.GetInt32(ordinal);
        public override long GetInt64(int ordinal) => inner.GetInt64(ordinal);
        public override string GetString(int ordinal) => inner.GetString(ordinal);
    }

    public sealed class OleDbDataAdapter : DbDataAdapter
    {
        /// <summary>
        /// Only this constructor exists; System.Data.OleDb also has parameterless and string
        /// constructors. Fill comes from DbDataAdapter and runs the select through
        /// ExecuteDbDataReader.
        /// </summary>
        public OleDbDataAdapter(OleDbCommand selectCommand) { SelectCommand = selectCommand; }
    }
}
