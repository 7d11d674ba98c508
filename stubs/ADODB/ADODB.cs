// Stand-in for ADO (the ADODB COM library), which can't be had off Windows. It keeps the
// members that the project calls and hands the work to SQLite through Mono's Mono.Data.Sqlite.
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Mono.Data.Sqlite;

namespace ADODB
{
    public interface Connection
    {
        string ConnectionString { get; set; }
        void Open();
    }

    public interface Recordset
    {
        Fields Fields { get; }
        void Open(object Source, object ActiveConnection);
        object[,] GetRows();
    }

    public class ConnectionClass : Connection
    {
        internal SqliteConnection connection;

        public string ConnectionString { get; set; }

        /// <summary>
        /// Opens the database file named by Dbq=, with backslashes read as path separators; a
        /// missing file fails here rather than being created empty.
        /// </summary>
        public void Open()
        {
            string dbq = ConnectionString.Split(';').Select(part => part.Split(new[] { '=' }, 2))
                .First(pair => pair[0].Trim().ToLowerInvariant() == "dbq")[1].Trim();
            var builder = new SqliteConnectionStringBuilder { DataSource = dbq.Replace('\\', Path.DirectorySeparatorChar), FailIfMissing = true };
            connection = new SqliteConnection(builder.ConnectionString);
            connection.Open();
        }
    }

    public class RecordsetClass : Recordset
    {
        private readonly List<object[]> rows = new List<object[]>();
        private int position;

        public Fields Fields { get; } = new Fields();

        /// <summary>
        /// Runs the SQL as given on a Connection or on a connection string, and reads every row.
        /// </summary>
        public void Open(object Source, object ActiveConnection)
        {
            var cn = ActiveConnection as ConnectionClass;
            if (cn == null)
            {
                cn = new ConnectionClass { ConnectionString = (string)ActiveConnection };
                cn.Open();
            }
            using (var command = new SqliteCommand((string)Source, cn.connection))
            using (var reader = command.ExecuteReader())
            {
                for (int i = 0; i < reader.FieldCount; i++)
                {
                    Fields.items.Add(new Field { Name = reader.GetName(i) });
                }
                while (reader.Read())
                {
                    var row = new object[reader.FieldCount];
                    reader.GetValues(row);
                    rows.Add(row);
                }
            }
        }

        /// <summary>
        /// The rows from the current one to the end, as [field, row]; the recordset is then at its end.
        /// </summary>
        public object[,] GetRows()
        {
            var result = new object[Fields.Count, rows.Count - position];
            for (int row = 0; position < rows.Count; row++, position++)
            {
                for (int field = 0; field < Fields.Count; field++)
                {
                    result[field, row] = rows[position][field];
                }
            }
            return result;
        }
    }

    public class Fields
    {
        internal readonly List<Field> items = new List<Field>();

        public int Count => items.Count;

        public Field this[int Index] => items[Index];
    }

    public class Field
    {
        public string Name { get; internal set; }
    }
}
