// Stand-in for the Jet/Access engine behind OleDb (System.Data.OleDb with the Jet provider), which
// Mono does not implement. The classes sit in the global namespace OleDb, so VB code that writes
// OleDb.OleDbConnection binds here before the imported System.Data.OleDb. The database named by
// "Data Source=" is opened as a SQLite file through Mono.Data.Sqlite; `?` parameters bind by
// position, and the Jet SQL the program sends (#date# literals, TRUE/FALSE, UPDATE ... INNER JOIN
// ... SET, SELECT @@IDENTITY) is rewritten for SQLite. Rows come back with Jet's types: whole numbers as Int32,
// DATETIME columns as Date, BIT columns as Boolean.
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace OleDb
{
    public enum OleDbType
    {
        Date = 7
    }

    public sealed class OleDbConnection : IDisposable
    {
        internal SqliteConnection Sqlite;
        public string ConnectionString { get; set; }

        public OleDbConnection() { }
        public OleDbConnection(string connectionString) { ConnectionString = connectionString; }

        public ConnectionState State
        {
            get { return Sqlite == null ? ConnectionState.Closed : Sqlite.State; }
        }

        public string DataSource
        {
            get
            {
                foreach (string part in (ConnectionString ?? "").Split(';'))
                {
                    int eq = part.IndexOf('=');
                    // OleDbConnection.DataSource gives the value as written, but this one strips
                    // surrounding quotes and turns each backslash into the platform separator. The
                    // first Data Source key found wins, and a missing key gives an empty string.
                    if (eq > 0 && part.Substring(0, eq).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase))
                        return part.Substring(eq + 1).Trim().Trim('"').Replace('\\', Path.DirectorySeparatorChar);
                }
                return "";
            }
        }

        public void Open()
        {
            if (State == ConnectionState.Open) throw new InvalidOperationException("The connection is already open.");
            // The real provider throws OleDbException for these failures. Here they surface as
            // FileNotFoundException, InvalidOperationException or SqliteException, so a handler
            // that catches only OleDbException misses them.
            string path = DataSource;
            // Jet opens only an existing file; SQLite would create an empty one.
            if (!File.Exists(path)) throw new FileNotFoundException("Could not find file '" + path + "'.", path);
            Sqlite = new SqliteConnection("Data Source=" + path + ";Version=3;FailIfMissing=True");
            Sqlite.Open();
        }

        public void Close()
        {
            if (Sqlite != null) { Sqlite.Dispose(); Sqlite = null; }
        }

        public void Dispose() { Close(); }
    }

    public sealed class OleDbParameter
    {
        public string ParameterName { get; set; }
        public OleDbType OleDbType { get; set; }
        public object Value { get; set; }
        public OleDbParameter(string name, OleDbType type) { ParameterName = name; OleDbType = type; }
        public OleDbParameter(string name, object value) { ParameterName = name; Value = value; }
    }

    public sealed class OleDbParameterCollection : List<OleDbParameter>
    {
        public OleDbParameter Add(string name, OleDbType type) { var p = new OleDbParameter(name, type); Add(p); return p; }
        public OleDbParameter AddWithValue(string name, object value) { var p = new OleDbParameter(name, value); Add(p); return p; }
    }

    public sealed class OleDbCommand : IDisposable
    {
        public string CommandText { get; set; }
        public OleDbConnection Connection { get; set; }
        public OleDbParameterCollection Parameters { get; } = new OleDbParameterCollection();

        public OleDbCommand(string commandText, OleDbConnection connection) { CommandText = commandText; Connection = connection; }

        internal SqliteCommand Build()
        {
            if (Connection == null || Connection.State != ConnectionState.Open)
                throw new InvalidOperationException("The connection is not open.");
            var cmd = Connection.Sqlite.CreateCommand();
            cmd.CommandText = JetSql.Translate(CommandText, Parameters.Count);
            // Parameter names are ignored and values bind in order, as the real provider binds its
            // ? markers. Unlike that provider, this stub ignores the OleDbType set on a parameter,
            // and the value's own type decides what is stored.
            for (int i = 0; i < Parameters.Count; i++)
                cmd.Parameters.Add(new SqliteParameter("@p" + i, JetSql.ToSqlite(Parameters[i].Value)));
            return cmd;
        }

        public int ExecuteNonQuery() { using (var c = Build()) return c.ExecuteNonQuery(); }

        public object ExecuteScalar() { using (var c = Build()) return JetSql.FromSqlite(c.ExecuteScalar(), null); }

        public void Dispose() { }
    }

    public sealed class OleDbDataAdapter : IDisposable
    {
        public OleDbCommand SelectCommand { get; set; }

        public OleDbDataAdapter(OleDbCommand selectCommand) { SelectCommand = selectCommand; }
        public OleDbDataAdapter(string selectCommandText, OleDbConnection connection) { SelectCommand = new OleDbCommand(selectCommandText, connection); }

        public int Fill(DataSet dataSet, string srcTable)
        {
            DataTable t = dataSet.Tables.Contains(srcTable) ? dataSet.Tables[srcTable] : dataSet.Tables.Add(srcTable);
            return Fill(t);
        }

        // Like an ADO.NET adapter, Fill opens a closed connection and closes it again.
        public int Fill(DataTable table)
        {
            OleDbConnection con = SelectCommand.Connection;
            bool opened = con.State != ConnectionState.Open;
            if (opened) con.Open();
            try
            {
                using (var cmd = SelectCommand.Build())
                using (var r = cmd.ExecuteReader())
                {
                    var declared = new string[r.FieldCount];
                    for (int i = 0; i < r.FieldCount; i++)
                    {
                        declared[i] = (r.GetDataTypeName(i) ?? "").ToUpperInvariant();
                        // A real adapter renames a repeated column, such as ID, to ID1, ID2 and so
                        // on. Here a repeated name maps to one column, and the later value in each
                        // row overwrites the earlier one.
                        if (!table.Columns.Contains(r.GetName(i)))
                            table.Columns.Add(r.GetName(i), JetSql.ColumnType(declared[i]));
                    }
                    int n = 0;
                    table.BeginLoadData();
                    while (r.Read())
                    {
                        var row = table.NewRow();
                        for (int i = 0; i < r.FieldCount; i++)
                            row[r.GetName(i)] = JetSql.FromSqlite(r.GetValue(i), declared[i]) ?? DBNull.Value;
                        table.Rows.Add(row);
                        n++;
                    }
                    table.EndLoadData();
                    table.AcceptChanges();
                    return n;
                }
            }
            finally
            {
                if (opened) con.Close();
            }
        }

        public void Dispose() { }
    }

    // The Jet dialect the program sends, and Jet's value types.
    internal static class JetSql
    {
        static readonly Regex DateLiteral = new Regex(@"#([^#]+)#");
        static readonly Regex Bool = new Regex(@"\b(TRUE|FALSE)\b", RegexOptions.IgnoreCase);
        static readonly Regex JoinUpdate = new Regex(@"^\s*UPDATE\s+(\w+)\s+INNER\s+JOIN\s+(\w+)\s+ON\s+(.+?)\s+SET\s+(.+?)(?:\s+WHERE\s+(.*))?$",
            RegexOptions.IgnoreCase | RegexOptions.Singleline);
        static readonly Regex PlainUpdate = new Regex(@"^\s*UPDATE\s+(\w+)\s+SET\s+(.+?)(\s+WHERE\s+.*)?$", RegexOptions.IgnoreCase | RegexOptions.Singleline);
        static readonly string[] DateFormats = { "MM/dd/yyyy hh:mm:ss tt", "M/d/yyyy h:mm:ss tt", "MM/dd/yyyy HH:mm:ss", "MM/dd/yyyy", "M/d/yyyy" };
        internal const string StoredDate = "yyyy-MM-dd HH:mm:ss";

        public static string Translate(string sql, int parameterCount)
        {
            var parts = Regex.Split(sql, @"('(?:[^']|'')*')");   // odd items are string literals
            int p = 0;
            for (int i = 0; i < parts.Length; i += 2)
            {
                // Jet reads #...# literals in US month/day order whatever the locale. Here, text
                // that none of the listed formats accept is parsed in the current culture, so its
                // day and month order can differ.
                string s = DateLiteral.Replace(parts[i], m => "'" + ParseJetDate(m.Groups[1].Value).ToString(StoredDate, CultureInfo.InvariantCulture) + "'");
                s = Bool.Replace(s, m => m.Value.ToUpperInvariant() == "TRUE" ? "-1" : "0");
                s = Regex.Replace(s, @"\?", m => "@p" + p++);
                s = Regex.Replace(s, @"@@IDENTITY", "last_insert_rowid()", RegexOptions.IgnoreCase);
                parts[i] = s;
            }
            // The real provider reports this mismatch as an OleDbException with the same message.
            if (p != parameterCount)
                throw new InvalidOperationException("No value given for one or more required parameters.");
            sql = string.Concat(parts);

            Match j = JoinUpdate.Match(sql);
            if (j.Success)
            {
                // UPDATE a INNER JOIN b ON c SET t.x = .. WHERE w  ->  UPDATE t SET x = .. WHERE rowid IN
                // (SELECT t.rowid FROM a INNER JOIN b ON c WHERE w); t is the table the SET names.
                Match target = Regex.Match(j.Groups[4].Value, @"^\s*(\w+)\.");
                string t = target.Success ? target.Groups[1].Value : j.Groups[1].Value;
                return "UPDATE " + t + " SET " + Unqualify(j.Groups[4].Value) + " WHERE rowid IN (SELECT " + t + ".rowid FROM " +
                    j.Groups[1].Value + " INNER JOIN " + j.Groups[2].Value + " ON " + j.Groups[3].Value +
                    (j.Groups[5].Success ? " WHERE " + j.Groups[5].Value : "") + ")";
            }
            Match u = PlainUpdate.Match(sql);
            if (u.Success)
                return "UPDATE " + u.Groups[1].Value + " SET " + Unqualify(u.Groups[2].Value) + u.Groups[3].Value;
            return sql;
        }

        // SQLite takes no table name before a SET column.
        static string Unqualify(string assignments)
        {
            return Regex.Replace(assignments, @"(^|,)\s*\w+\.(\w+)\s*=", "$1 $2 =");
        }

        static DateTime ParseJetDate(string s)
        {
            DateTime d;
            if (DateTime.TryParseExact(s.Trim(), DateFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, out d)) return d;
            if (DateTime.TryParse(s.Trim(), CultureInfo.CurrentCulture, DateTimeStyles.None, out d)) return d;
            throw new InvalidOperationException("Syntax error in date in query expression '#" + s + "#'.");
        }

        public static object ToSqlite(object v)
        {
            if (v == null || v is DBNull) return DBNull.Value;
            if (v is DateTime) return ((DateTime)v).ToString(StoredDate, CultureInfo.InvariantCulture);
            if (v is bool) return (bool)v ? -1 : 0;
            if (v is float) return (double)(float)v;
            if (v is Enum) return Convert.ToInt32(v);
            return v;
        }

        public static Type ColumnType(string declared)
        {
            if (declared.StartsWith("DATE")) return typeof(DateTime);
            if (declared == "BIT" || declared == "BOOLEAN" || declared == "YESNO") return typeof(bool);
            if (declared == "BYTE") return typeof(byte);
            if (declared == "SMALLINT") return typeof(short);
            if (declared == "SINGLE" || declared == "REAL") return typeof(float);
            if (declared == "DOUBLE" || declared == "FLOAT") return typeof(double);
            if (declared.StartsWith("INT") || declared == "LONG" || declared == "COUNTER") return typeof(int);
            if (declared == "BLOB" || declared.StartsWith("LONGBINARY") || declared.StartsWith("IMAGE")) return typeof(byte[]);
            if (declared.StartsWith("TEXT") || declared.StartsWith("VARCHAR") || declared.StartsWith("MEMO")) return typeof(string);
            // Types not listed, Jet's CURRENCY and DECIMAL among them, give an Object column here,
            // where the real provider gives Decimal.
            return typeof(object);
        }

        // Jet has no 64-bit integers: whole numbers come back as Int32, and declared columns as
        // their Jet type.
        public static object FromSqlite(object v, string declared)
        {
            if (v == null || v is DBNull) return v;
            Type t = declared == null ? typeof(object) : ColumnType(declared);
            if (t == typeof(DateTime) && !(v is DateTime))
                return DateTime.ParseExact(Convert.ToString(v, CultureInfo.InvariantCulture),
                    new[] { StoredDate, "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-dd" }, CultureInfo.InvariantCulture, DateTimeStyles.None);
            if (t == typeof(bool)) return Convert.ToInt64(v) != 0;
            if (t != typeof(object) && t != typeof(byte[])) return Convert.ChangeType(v, t, CultureInfo.InvariantCulture);
            if (v is long) return (int)(long)v;
            return v;
        }
    }
}
