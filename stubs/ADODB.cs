// Stand-in for ADODB, the ADO library that reaches Jet's OLE DB provider (Windows-only COM).
// It hands the work on to SQLite through Mono.Data.Sqlite: the connection string's Data Source
// names the database file (backslashes read as folder separators, the provider and password
// parts unused), and Jet's SELECT TOP n is turned into SQLite's LIMIT n. Errors surface as
// exceptions, so that the callers' On Error handling sees them.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace ADODB
{
    public enum CursorTypeEnum
    {
        adOpenKeyset = 1
    }

    public enum LockTypeEnum
    {
        adLockReadOnly = 1
    }

    public class Connection
    {
        internal SqliteConnection Database;

        public string ConnectionString { get; set; } = "";

        public void Open(string ConnectionString = "", string UserID = "", string Password = "", int Options = -1)
        {
            if (ConnectionString.Length > 0)
            {
                this.ConnectionString = ConnectionString;
            }
            Database = new SqliteConnection("Data Source=" + DatabaseFile());
            Database.Open();
        }

        public void Execute(string CommandText)
        {
            using (SqliteCommand command = new SqliteCommand(CommandText, Database))
            {
                command.ExecuteNonQuery();
            }
        }

        public void Close()
        {
            Database.Close();
            Database = null;
        }

        /// <summary>
        /// The Data Source part as a path of this machine. Jet on Windows reads the name without
        /// regard to case, so an existing file whose name differs only in case is taken.
        /// </summary>
        private string DatabaseFile()
        {
            string path = "";
            foreach (string part in ConnectionString.Split(';'))
            {
                int equals = part.IndexOf('=');
                if (equals > 0 && string.Equals(part.Substring(0, equals).Trim(), "Data Source", StringComparison.OrdinalIgnoreCase))
                {
                    path = part.Substring(equals + 1).Trim().Replace('\\', '/');
                }
            }
            string folder = Path.GetDirectoryName(path);
            if (!File.Exists(path) && Directory.Exists(folder))
            {
                foreach (string file in Directory.GetFiles(folder))
                {
                    if (string.Equals(Path.GetFileName(file), Path.GetFileName(path), StringComparison.OrdinalIgnoreCase))
                    {
                        return file;
                    }
                }
            }
            return path;
        }
    }

    public class Recordset
    {
        private readonly List<object[]> rows = new List<object[]>();
        private string[] names = new string[0];
        private int position;

        public void Open(string Source, Connection ActiveConnection, CursorTypeEnum CursorType, LockTypeEnum LockType, int Options = -1)
        {
            string sql = Regex.Replace(Source, @"^\s*SELECT\s+TOP\s+(\d+)\s+(.*)$", "SELECT $2 LIMIT $1", RegexOptions.IgnoreCase | RegexOptions.Singleline);
            rows.Clear();
            position = 0;
            using (SqliteCommand command = new SqliteCommand(sql, ActiveConnection.Database))
            using (SqliteDataReader reader = command.ExecuteReader())
            {
                names = new string[reader.FieldCount];
                for (int i = 0; i < reader.FieldCount; i++)
                {
                    names[i] = reader.GetName(i);
                }
                while (reader.Read())
                {
                    object[] row = new object[reader.FieldCount];
                    reader.GetValues(row);
                    rows.Add(row);
                }
            }
        }

        public bool EOF
        {
            get { return position >= rows.Count; }
        }

        public Fields Fields
        {
            get { return new Fields(this); }
        }

        public void MoveNext()
        {
            if (EOF)
            {
                throw new InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.");
            }
            position++;
        }

        public void Close()
        {
            rows.Clear();
            names = new string[0];
            position = 0;
        }

        internal object Value(string name)
        {
            int column = Array.FindIndex(names, n => string.Equals(n, name, StringComparison.OrdinalIgnoreCase));
            if (column < 0)
            {
                throw new IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name: " + name);
            }
            if (EOF)
            {
                throw new InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.");
            }
            return rows[position][column];
        }
    }

    public class Fields
    {
        private readonly Recordset recordset;

        internal Fields(Recordset recordset)
        {
            this.recordset = recordset;
        }

        public Field this[string Name]
        {
            get { return new Field(recordset.Value(Name)); }
        }
    }

    public class Field
    {
        internal Field(object value)
        {
            Value = value;
        }

        /// <summary>The column's value in the current row; NULL is DBNull.</summary>
        public object Value { get; }
    }
}
