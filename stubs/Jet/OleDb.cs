// Stand-in for the Jet OLE DB provider (Microsoft.Jet.OLEDB.4.0, Access .MDB files), which Mono
// does not have: Mono's System.Data.OleDb throws NotImplementedException. These are the
// System.Data.OleDb classes and members the program calls, with the same base classes and
// signatures, working on a SQLite file (Mono.Data.Sqlite) that keeps the .MDB name. JetSql turns
// the Jet SQL the program sends into SQLite SQL; the reader returns values as Jet does (Long as
// Int32, Yes/No as Boolean, Null as DBNull, dates as DateTime). The database password is ignored.
using System.Collections;
using System.Collections.Generic;
using System.Data.Common;
using System.Globalization;
using System.IO;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    public enum OleDbType
    {
        Integer = 3,
        Double = 5,
        Date = 7,
        Boolean = 11,
        DBDate = 133,
        VarChar = 200,
    }

    public sealed class OleDbConnection : DbConnection
    {
        private string connectionString = "";
        private SqliteConnection db;

        public override string ConnectionString
        {
            get { return connectionString; }
            set
            {
                if (State == ConnectionState.Open) throw new InvalidOperationException("Not allowed to change the 'ConnectionString' property while the connection is open.");
                connectionString = value ?? "";
            }
        }

        public override string DataSource
        {
            get
            {
                var builder = new DbConnectionStringBuilder { ConnectionString = connectionString };
                // Backslashes become forward slashes, so this differs from the real property,
                // which returns the Data Source as written.
                return builder.ContainsKey("Data Source") ? Convert.ToString(builder["Data Source"]).Replace('\\', '/') : "";
            }
        }

        public override string Database { get { return ""; } }
        /// <summary>
        /// Fixed text, even while closed; the real property reports the provider's version and
        /// throws InvalidOperationException on a closed connection.
        /// </summary>
        public override string ServerVersion { get { return "04.00.0000"; } }
        public override ConnectionState State { get { return db == null ? ConnectionState.Closed : ConnectionState.Open; } }

        public override void Open()
        {
            if (db != null) throw new InvalidOperationException("The connection was not closed. The connection's current state is open.");
            // Failures surface as FileNotFoundException or SQLite's own exception, where the real
            // class throws OleDbException.
            var file = DataSource;
            // Jet opens only an existing database file; SQLite would create a new empty one.
            if (!File.Exists(file)) throw new FileNotFoundException("Could not find file '" + file + "'.", file);
            var c = new SqliteConnection("Data Source=" + file);
            try
            {
                c.Open();
                using (var check = c.CreateCommand())
                {
                    check.CommandText = "PRAGMA schema_version";   // fails when the file is not a database
                    check.ExecuteScalar();
                }
            }
            catch
            {
                c.Dispose();
                throw;
            }
            db = c;
        }

        public override void Close()
        {
            if (db == null) return;
            db.Dispose();
            db = null;
        }

        public override void ChangeDatabase(string databaseName) { throw new NotSupportedException(); }

        /// <summary>
        /// isolationLevel is ignored, and the transaction returned is SQLite's rather than an
        /// OleDbTransaction.
        /// </summary>
        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel) { return Sqlite.BeginTransaction(); }

        protected override DbCommand CreateDbCommand() { return new OleDbCommand { Connection = this }; }

        protected override void Dispose(bool disposing)
        {
            if (disposing) Close();
            base.Dispose(disposing);
        }

        internal SqliteConnection Sqlite
        {
            get
            {
                if (db == null) throw new InvalidOperationException("The command requires an open and available Connection. The connection's current state is closed.");
                return db;
            }
        }
    }

    public sealed class OleDbCommand : DbCommand
    {
        private readonly OleDbParameterCollection parameters = new OleDbParameterCollection();

        public override string CommandText { get; set; }
        public override int CommandTimeout { get; set; } = 30;
        public override CommandType CommandType { get; set; } = CommandType.Text;
        public override bool DesignTimeVisible { get; set; }
        public override UpdateRowSource UpdatedRowSource { get; set; }
        public new OleDbConnection Connection { get; set; }
        public new OleDbParameterCollection Parameters { get { return parameters; } }

        protected override DbConnection DbConnection
        {
            get { return Connection; }
            set { Connection = (OleDbConnection)value; }
        }

        protected override DbParameterCollection DbParameterCollection { get { return parameters; } }
        /// <summary>
        /// Stored but never used: the real command throws when its connection has a pending
        /// transaction the command is not enlisted in; here commands run regardless.
        /// </summary>
        protected override DbTransaction DbTransaction { get; set; }

        /// <summary>
        /// Cancel and Prepare do nothing, and CommandType is never read, so every command runs as
        /// text.
        /// </summary>
        public override void Cancel() { }
        public override void Prepare() { }
        protected override DbParameter CreateDbParameter() { return new OleDbParameter(); }

        public new OleDbDataReader ExecuteReader() { return ExecuteReader(CommandBehavior.Default); }

        public new OleDbDataReader ExecuteReader(CommandBehavior behavior)
        {
            var command = ToSqlite();
            try
            {
                // Only CloseConnection is honored; SingleRow, SchemaOnly, KeyInfo and the other
                // flags have no effect.
                return new OleDbDataReader(command, command.ExecuteReader(), (behavior & CommandBehavior.CloseConnection) != 0 ? Connection : null);
            }
            catch
            {
                command.Dispose();
                throw;
            }
        }

        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior) { return ExecuteReader(behavior); }

        public override int ExecuteNonQuery()
        {
            using (var command = ToSqlite()) return command.ExecuteNonQuery();
        }

        public override object ExecuteScalar()
        {
            using (var reader = ExecuteReader()) return reader.Read() ? reader.GetValue(0) : null;
        }

        private SqliteCommand ToSqlite()
        {
            if (Connection == null) throw new InvalidOperationException("The command's Connection property has not been initialized.");
            var command = Connection.Sqlite.CreateCommand();
            command.CommandText = JetSql.ToSqlite(CommandText);
            command.CommandTimeout = CommandTimeout;
            // Jet binds the ? placeholders by position; JetSql named them @p1, @p2, ...
            for (int i = 0; i < parameters.Count; i++)
                command.Parameters.Add(new SqliteParameter("@p" + (i + 1), parameters[i].SqliteValue()));
            return command;
        }
    }

    public sealed class OleDbParameter : DbParameter
    {
        /// <summary>
        /// An internal field, not the real public OleDbType property, and it is not kept in step
        /// with DbType; ResetDbType does nothing.
        /// </summary>
        internal OleDbType OleDbType = OleDbType.VarChar;

        public override DbType DbType { get; set; } = DbType.String;
        public override ParameterDirection Direction { get; set; } = ParameterDirection.Input;
        public override bool IsNullable { get; set; }
        public override string ParameterName { get; set; }
        public override int Size { get; set; }
        public override string SourceColumn { get; set; }
        public override bool SourceColumnNullMapping { get; set; }
        public override DataRowVersion SourceVersion { get; set; } = DataRowVersion.Current;
        public override object Value { get; set; }
        public override void ResetDbType() { }

        // The value as Jet stores it: Yes/No as -1/0, Long as Int32, DBDate without its time.
        internal object SqliteValue()
        {
            var v = Value;
            if (v == null || v is DBNull) return DBNull.Value;
            switch (OleDbType)
            {
                case OleDbType.Integer: return Convert.ToInt32(v);
                case OleDbType.Double: return Convert.ToDouble(v);
                case OleDbType.Boolean: return Convert.ToBoolean(v) ? -1 : 0;
                case OleDbType.DBDate: return JetSql.DateText(Convert.ToDateTime(v).Date);
                case OleDbType.Date: return JetSql.DateText(Convert.ToDateTime(v));
                default: return Convert.ToString(v);
            }
        }
    }

    public sealed class OleDbParameterCollection : DbParameterCollection
    {
        private readonly List<OleDbParameter> items = new List<OleDbParameter>();

        public OleDbParameter Add(string parameterName, OleDbType oleDbType)
        {
            var p = new OleDbParameter { ParameterName = parameterName, OleDbType = oleDbType };
            items.Add(p);
            return p;
        }

        public new OleDbParameter this[int index] { get { return items[index]; } }
        public override int Count { get { return items.Count; } }
        public override object SyncRoot { get { return items; } }
        /// <summary>
        /// No checks: the real collection throws ArgumentNullException for null and
        /// ArgumentException for a parameter owned by another collection; here a null is stored and
        /// fails when the command runs.
        /// </summary>
        public override int Add(object value) { items.Add((OleDbParameter)value); return items.Count - 1; }
        public override void AddRange(Array values) { foreach (var v in values) Add(v); }
        public override void Clear() { items.Clear(); }
        public override bool Contains(object value) { return IndexOf(value) >= 0; }
        public override bool Contains(string value) { return IndexOf(value) >= 0; }
        public override void CopyTo(Array array, int index) { ((ICollection)items).CopyTo(array, index); }
        public override IEnumerator GetEnumerator() { return items.GetEnumerator(); }
        public override int IndexOf(object value) { return items.IndexOf(value as OleDbParameter); }
        public override int IndexOf(string parameterName) { return items.FindIndex(p => string.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase)); }
        public override void Insert(int index, object value) { items.Insert(index, (OleDbParameter)value); }
        public override void Remove(object value) { items.Remove((OleDbParameter)value); }
        public override void RemoveAt(int index) { items.RemoveAt(index); }
        public override void RemoveAt(string parameterName) { items.RemoveAt(IndexOf(parameterName)); }
        protected override DbParameter GetParameter(int index) { return items[index]; }
        /// <summary>
        /// A missing name gives index -1, so by-name lookup, SetParameter and RemoveAt throw
        /// ArgumentOutOfRangeException, where the real collection throws IndexOutOfRangeException.
        /// </summary>
        protected override DbParameter GetParameter(string parameterName) { return items[IndexOf(parameterName)]; }
        protected override void SetParameter(int index, DbParameter value) { items[index] = (OleDbParameter)value; }
        protected override void SetParameter(string parameterName, DbParameter value) { items[IndexOf(parameterName)] = (OleDbParameter)value; }
    }

    public sealed class OleDbDataReader : DbDataReader
    {
        private readonly SqliteCommand command;
        private readonly SqliteDataReader reader;
        private readonly OleDbConnection closeWith;
        private readonly Type[] types;

        internal OleDbDataReader(SqliteCommand command, SqliteDataReader reader, OleDbConnection closeWith)
        {
            this.command = command;
            this.reader = reader;
            this.closeWith = closeWith;
            types = new Type[reader.FieldCount];
            for (int i = 0; i < types.Length; i++) types[i] = JetType(reader.GetDataTypeName(i), reader.GetFieldType(i));
        }

        // The .NET type Jet gives a column, from the type the schema declares (or, for an
        // expression, from SQLite's value).
        private static Type JetType(string declared, Type sqlite)
        {
            var d = (declared ?? "").ToUpperInvariant();
            if (d.Contains("BOOL") || d.Contains("BIT") || d.Contains("YESNO")) return typeof(bool);
            if (d.Contains("INT") || d.Contains("LONG") || d.Contains("COUNTER")) return typeof(int);
            if (d.Contains("DATE") || d.Contains("TIME")) return typeof(DateTime);
            if (d.Contains("REAL") || d.Contains("DOUB") || d.Contains("FLOA") || d.Contains("SINGLE") || d.Contains("NUM") || d.Contains("DEC")) return typeof(double);
            if (d.Contains("CHAR") || d.Contains("TEXT") || d.Contains("MEMO")) return typeof(string);
            if (sqlite == typeof(long)) return typeof(int);
            if (sqlite == typeof(float) || sqlite == typeof(decimal)) return typeof(double);
            return sqlite ?? typeof(object);
        }

        public override object GetValue(int ordinal)
        {
            if (reader.IsDBNull(ordinal)) return DBNull.Value;
            var t = types[ordinal];
            if (t == typeof(double)) return reader.GetDouble(ordinal);
            if (t == typeof(string)) return reader.GetString(ordinal);
            if (t == typeof(DateTime))
            {
                try { return reader.GetDateTime(ordinal); }
                catch (FormatException) { return DateTime.Parse(reader.GetString(ordinal)); }
            }
            var v = reader.GetValue(ordinal);
            if (t == typeof(bool)) return Convert.ToInt64(v) != 0;
            if (v is long && t == typeof(int)) return (long)v >= int.MinValue && (long)v <= int.MaxValue ? (object)(int)(long)v : v;
            if (v is float) return (double)(float)v;
            return v;
        }

        public override int GetOrdinal(string name)
        {
            for (int i = 0; i < types.Length; i++)
                if (string.Equals(reader.GetName(i), name, StringComparison.OrdinalIgnoreCase)) return i;
            throw new IndexOutOfRangeException(name);
        }

        public override object this[int ordinal] { get { return GetValue(ordinal); } }
        public override object this[string name] { get { return GetValue(GetOrdinal(name)); } }
        public override int FieldCount { get { return types.Length; } }
        public override bool HasRows { get { return reader.HasRows; } }
        public override bool IsClosed { get { return reader.IsClosed; } }
        public override int RecordsAffected { get { return reader.RecordsAffected; } }
        public override int Depth { get { return 0; } }
        public override bool Read() { return reader.Read(); }
        public override bool NextResult() { return false; }
        public override string GetName(int ordinal) { return reader.GetName(ordinal); }
        public override Type GetFieldType(int ordinal) { return types[ordinal]; }
        public override string GetDataTypeName(int ordinal) { return reader.GetDataTypeName(ordinal); }
        public override bool IsDBNull(int ordinal) { return reader.IsDBNull(ordinal); }
        /// <summary>
        /// Getters convert through Convert rather than cast: GetInt32 on a Double rounds where the
        /// real reader throws InvalidCastException, and GetString on a null field returns an empty
        /// string.
        /// </summary>
        public override bool GetBoolean(int ordinal) { return Convert.ToBoolean(GetValue(ordinal)); }
        public override byte GetByte(int ordinal) { return Convert.ToByte(GetValue(ordinal)); }
        public override char GetChar(int ordinal) { return Convert.ToChar(GetValue(ordinal)); }
        public override DateTime GetDateTime(int ordinal) { return Convert.ToDateTime(GetValue(ordinal)); }
        public override decimal GetDecimal(int ordinal) { return Convert.ToDecimal(GetValue(ordinal)); }
        public override double GetDouble(int ordinal) { return Convert.ToDouble(GetValue(ordinal)); }
        public override float GetFloat(int ordinal) { return Convert.ToSingle(GetValue(ordinal)); }
        public override Guid GetGuid(int ordinal) { return (Guid)GetValue(ordinal); }
        public override short GetInt16(int ordinal) { return Convert.ToInt16(GetValue(ordinal)); }
        public override int GetInt32(int ordinal) { return Convert.ToInt32(GetValue(ordinal)); }
        public override long GetInt64(int ordinal) { return Convert.ToInt64(GetValue(ordinal)); }
        public override string GetString(int ordinal) { return Convert.ToString(GetValue(ordinal)); }
        public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length) { return reader.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length); }
        public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length) { return reader.GetChars(ordinal, dataOffset, buffer, bufferOffset, length); }
        public override IEnumerator GetEnumerator() { return new DbEnumerator(this); }

        public override int GetValues(object[] values)
        {
            int n = Math.Min(values.Length, types.Length);
            for (int i = 0; i < n; i++) values[i] = GetValue(i);
            return n;
        }

        public override DataTable GetSchemaTable()
        {
            var schema = new DataTable("SchemaTable");
            schema.Columns.Add("ColumnName", typeof(string));
            schema.Columns.Add("ColumnOrdinal", typeof(int));
            schema.Columns.Add("ColumnSize", typeof(int));
            schema.Columns.Add("DataType", typeof(Type));
            schema.Columns.Add("AllowDBNull", typeof(bool));
            // Five schema columns only, with ColumnSize -1 and AllowDBNull true throughout; the
            // real schema table has many more columns and actual sizes.
            for (int i = 0; i < types.Length; i++) schema.Rows.Add(GetName(i), i, -1, types[i], true);
            return schema;
        }

        public override void Close()
        {
            if (reader.IsClosed) return;
            reader.Close();
            command.Dispose();
            if (closeWith != null) closeWith.Close();
        }
    }

    public sealed class OleDbDataAdapter : DbDataAdapter
    {
        public new OleDbCommand SelectCommand { get { return (OleDbCommand)base.SelectCommand; } set { base.SelectCommand = value; } }
        public new OleDbCommand InsertCommand { get { return (OleDbCommand)base.InsertCommand; } set { base.InsertCommand = value; } }
        public new OleDbCommand UpdateCommand { get { return (OleDbCommand)base.UpdateCommand; } set { base.UpdateCommand = value; } }
        public new OleDbCommand DeleteCommand { get { return (OleDbCommand)base.DeleteCommand; } set { base.DeleteCommand = value; } }
    }
}
