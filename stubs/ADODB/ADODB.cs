// Stand-in for ADODB (the COM data library) and the Jet database: a small replacement over
// SQLite through Debian's Mono.Data.Sqlite. It holds only the members that CU2023 calls.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace ADODB
{
    public enum CursorTypeEnum { adOpenForwardOnly = 0, adOpenKeyset = 1 }
    public enum LockTypeEnum { adLockReadOnly = 1, adLockOptimistic = 3 }
    public enum CursorLocationEnum { adUseServer = 2, adUseClient = 3 }
    public enum ConnectOptionEnum { adConnectUnspecified = -1 }

    public class Connection
    {
        internal SqliteConnection Native;

        public string ConnectionString { get; set; } = "";
        public int ConnectionTimeout { get; set; }
        public int CommandTimeout { get; set; }
        public CursorLocationEnum CursorLocation { get; set; } = CursorLocationEnum.adUseServer;

        /// <summary>Opens the SQLite file named by the string's Data Source; the other keys are ignored.</summary>
        public void Open(string ConnectionString = "", string UserID = "", string Password = "", int Options = -1)
        {
            if (!string.IsNullOrEmpty(ConnectionString)) this.ConnectionString = ConnectionString;
            string file = null;
            foreach (var part in this.ConnectionString.Split(';'))
            {
                int eq = part.IndexOf('=');
                if (eq > 0 && part.Substring(0, eq).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase))
                    file = part.Substring(eq + 1).Trim();
            }
            if (string.IsNullOrEmpty(file)) throw new ArgumentException("Data Source missing from the connection string.");
            // Jet opens only an existing database file.
            var native = new SqliteConnection("Data Source=" + file + ";Version=3;FailIfMissing=True;");
            try
            {
                native.Open();
                using (var cmd = new SqliteCommand("SELECT 1 FROM sqlite_master LIMIT 1", native)) cmd.ExecuteScalar(); // reads the file
            }
            catch (SqliteException e)
            {
                throw new COMException(e.Message, unchecked((int)0x80004005)); // E_FAIL, as Jet gives a file it can't open or read
            }
            Native = native;
        }

        public void Close()
        {
            Native?.Close();
            Native = null;
        }

        public void Execute(string CommandText)
        {
            using (var cmd = new SqliteCommand(Sql.FromJet(CommandText), Live)) cmd.ExecuteNonQuery();
        }

        internal SqliteConnection Live
        {
            get { return Native ?? throw new InvalidOperationException("Operation is not allowed when the object is closed."); }
        }
    }

    static class Sql
    {
        static readonly Regex Top = new Regex(@"^\s*SELECT\s+TOP\s+(\d+)\s+(.*)$", RegexOptions.IgnoreCase | RegexOptions.Singleline);

        /// <summary>The Jet form SELECT TOP n ... runs as SELECT ... LIMIT n.</summary>
        internal static string FromJet(string sql)
        {
            var m = Top.Match(sql);
            return m.Success ? "SELECT " + m.Groups[2].Value + " LIMIT " + m.Groups[1].Value : sql;
        }
    }

    public class Recordset
    {
        internal const string NoCurrentRecord = "Either BOF or EOF is True, or the current record has been deleted.";
        Connection conn;
        string table;
        internal List<string> Names = new List<string>();
        internal List<string> Types = new List<string>();
        List<object[]> rows = new List<object[]>();
        int pos;
        internal object[] Buffer;
        object[] original;
        bool adding;
        internal bool[] Dirty;

        /// <summary>Source is a SELECT or a table name, bracketed or bare.</summary>
        public void Open(object Source, object ActiveConnection, CursorTypeEnum CursorType = CursorTypeEnum.adOpenForwardOnly, LockTypeEnum LockType = LockTypeEnum.adLockReadOnly, int Options = -1)
        {
            conn = (Connection)ActiveConnection;
            string sql = Convert.ToString(Source).Trim();
            if (!sql.StartsWith("SELECT", StringComparison.OrdinalIgnoreCase))
                sql = "SELECT * FROM [" + sql.Trim('[', ']') + "]";
            var from = Regex.Match(sql, @"\bFROM\s+(\[[^\]]+\]|\w+)", RegexOptions.IgnoreCase);
            table = from.Success ? from.Groups[1].Value.Trim('[', ']') : null;
            Names.Clear(); Types.Clear(); rows.Clear();
            using (var cmd = new SqliteCommand(Sql.FromJet(sql), conn.Live))
            using (var rd = cmd.ExecuteReader())
            {
                for (int i = 0; i < rd.FieldCount; i++)
                {
                    Names.Add(rd.GetName(i));
                    Types.Add(rd.GetDataTypeName(i) ?? "");
                }
                while (rd.Read())
                {
                    var row = new object[rd.FieldCount];
                    for (int i = 0; i < row.Length; i++) row[i] = Read(rd, i);
                    rows.Add(row);
                }
            }
            pos = 0;
            adding = false;
            Load();
        }

        // NULL reads as DBNull.Value and a Yes/No (BOOLEAN) column as Boolean, as Jet gives them.
        object Read(SqliteDataReader rd, int i)
        {
            object v = rd.GetValue(i);
            if (v is DBNull || !Types[i].StartsWith("BOOL", StringComparison.OrdinalIgnoreCase)) return v;
            return Convert.ToBoolean(v is string s ? (object)(s == "1" || s.Equals("true", StringComparison.OrdinalIgnoreCase)) : v);
        }

        void Load()
        {
            original = EOF ? null : rows[pos];
            Buffer = original == null ? null : (object[])original.Clone();
            Dirty = new bool[Names.Count];
        }

        public bool EOF { get { return !adding && pos >= rows.Count; } }

        public void MoveNext()
        {
            if (EOF) throw new InvalidOperationException(NoCurrentRecord);
            pos++;
            Load();
        }

        public void Close()
        {
            rows.Clear();
            Buffer = null;
            conn = null;
        }

        public void AddNew()
        {
            adding = true;
            Buffer = Enumerable.Repeat((object)DBNull.Value, Names.Count).ToArray();
            Dirty = new bool[Names.Count];
        }

        /// <summary>Writes the row back to the source table: an insert after AddNew, else an update.</summary>
        public void Update()
        {
            var set = Enumerable.Range(0, Names.Count).Where(i => Dirty[i]).ToList();
            using (var cmd = new SqliteCommand(conn.Live))
            {
                for (int k = 0; k < set.Count; k++) cmd.Parameters.AddWithValue("@v" + k, Buffer[set[k]]);
                if (adding)
                {
                    cmd.CommandText = "INSERT INTO [" + table + "] (" + string.Join(", ", set.Select(i => "[" + Names[i] + "]")) +
                        ") VALUES (" + string.Join(", ", set.Select((i, k) => "@v" + k)) + ")";
                }
                else
                {
                    if (original == null) throw new InvalidOperationException(NoCurrentRecord);
                    if (set.Count == 0) return;
                    var match = Enumerable.Range(0, Names.Count).Select(i =>
                    {
                        cmd.Parameters.AddWithValue("@o" + i, original[i]);
                        return "([" + Names[i] + "] = @o" + i + " OR ([" + Names[i] + "] IS NULL AND @o" + i + " IS NULL))";
                    }).ToList();
                    cmd.CommandText = "UPDATE [" + table + "] SET " + string.Join(", ", set.Select((i, k) => "[" + Names[i] + "] = @v" + k)) +
                        " WHERE rowid = (SELECT rowid FROM [" + table + "] WHERE " + string.Join(" AND ", match) + " LIMIT 1)";
                }
                cmd.ExecuteNonQuery();
            }
            if (adding)
            {
                rows.Add(Buffer);
                pos = rows.Count - 1;
                adding = false;
            }
            else rows[pos] = Buffer;
            Load();
        }

        public Fields Fields { get { return new Fields(this); } }
    }

    public class Fields : IEnumerable
    {
        readonly Recordset rs;
        internal Fields(Recordset rs) { this.rs = rs; }

        public Field this[object Index]
        {
            get
            {
                int i = rs.Names.FindIndex(n => n.Equals(Convert.ToString(Index), StringComparison.OrdinalIgnoreCase));
                if (i < 0) throw new ArgumentException("Item cannot be found in the collection corresponding to the requested name or ordinal.");
                return new Field(rs, i);
            }
        }

        public IEnumerator GetEnumerator()
        {
            for (int i = 0; i < rs.Names.Count; i++) yield return new Field(rs, i);
        }
    }

    public class Field
    {
        readonly Recordset rs;
        readonly int i;
        internal Field(Recordset rs, int i) { this.rs = rs; this.i = i; }

        public string Name { get { return rs.Names[i]; } }

        /// <summary>The size the column's declared type gives, as TEXT(50); 0 without one.</summary>
        public int DefinedSize
        {
            get
            {
                var m = Regex.Match(rs.Types[i], @"\((\d+)\)");
                return m.Success ? int.Parse(m.Groups[1].Value) : 0;
            }
        }

        public object Value
        {
            get { return Current[i]; }
            set
            {
                Current[i] = value ?? DBNull.Value;
                rs.Dirty[i] = true;
            }
        }

        object[] Current
        {
            get { return rs.Buffer ?? throw new InvalidOperationException(Recordset.NoCurrentRecord); }
        }
    }
}
