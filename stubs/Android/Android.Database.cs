// Stand-in for the Android host: SQLite databases and cursors, handed on to Microsoft.Data.Sqlite.
using System;
using System.Collections.Generic;
using System.Globalization;
using Microsoft.Data.Sqlite;

namespace Android.Database
{
    public enum FieldType
    {
        Null = 0,
        Integer = 1,
        Float = 2,
        String = 3,
        Blob = 4,
    }

    public interface ICursor
    {
        int ColumnCount { get; }
        bool MoveToFirst();
        bool MoveToNext();
        FieldType GetType(int columnIndex);
        string GetColumnName(int columnIndex);
        string GetString(int columnIndex);
        byte[] GetBlob(int columnIndex);
        float GetFloat(int columnIndex);
        double GetDouble(int columnIndex);
        int GetInt(int columnIndex);
        long GetLong(int columnIndex);
        void Close();
    }
}

namespace Android.Database.Sqlite
{
    public class SQLiteDatabase : Java.Lang.Object
    {
        public interface ICursorFactory { }

        readonly SqliteConnection connection;

        SQLiteDatabase(string path)
        {
            connection = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = path }.ToString());
            connection.Open();
        }

        public static SQLiteDatabase OpenOrCreateDatabase(string path, ICursorFactory factory) => new SQLiteDatabase(path);

        public void ExecSQL(string sql)
        {
            using var command = new SqliteCommand(sql, connection);
            command.ExecuteNonQuery();
        }

        /// <summary>The SQL is compiled here and runs when the cursor first moves (no caller binds selectionArgs).</summary>
        public ICursor RawQuery(string sql, string[] selectionArgs)
        {
            var command = new SqliteCommand(sql, connection);
            command.Prepare();
            return new Cursor(command);
        }

        public void Close() => connection.Close();

        sealed class Cursor : ICursor
        {
            readonly SqliteCommand command;
            readonly List<object[]> rows = new List<object[]>();
            string[] names = new string[0];
            int position = -1;

            public Cursor(SqliteCommand command) { this.command = command; }

            public int ColumnCount => names.Length;

            /// <summary>
            /// Each call runs the query again and reloads every row, and ColumnCount and the column
            /// names exist only after it. On Android, a cursor knows its columns as soon as
            /// RawQuery returns, and moving to the first row does not rerun the query.
            /// </summary>
            public bool MoveToFirst()
            {
                rows.Clear();
                using (var reader = command.ExecuteReader())
                {
                    names = new string[reader.FieldCount];
                    for (int i = 0; i < names.Length; i++) names[i] = reader.GetName(i);
                    while (reader.Read())
                    {
                        var row = new object[names.Length];
                        reader.GetValues(row);
                        rows.Add(row);
                    }
                }
                position = 0;
                return rows.Count > 0;
            }

            /// <summary>
            /// Before MoveToFirst no rows are loaded, so this gives false. On Android, a new
            /// cursor's MoveToNext moves to the first row.
            /// </summary>
            public bool MoveToNext() => ++position < rows.Count;

            object Value(int i) => rows[position][i];

            public FieldType GetType(int columnIndex) => Value(columnIndex) switch
            {
                DBNull => FieldType.Null,
                long => FieldType.Integer,
                double => FieldType.Float,
                byte[] => FieldType.Blob,
                _ => FieldType.String,
            };

            public string GetColumnName(int columnIndex) => names[columnIndex];

            public string GetString(int columnIndex) =>
                Value(columnIndex) is DBNull ? null : Convert.ToString(Value(columnIndex), CultureInfo.InvariantCulture);

            public byte[] GetBlob(int columnIndex) => Value(columnIndex) as byte[];

            public double GetDouble(int columnIndex) =>
                Value(columnIndex) is DBNull ? 0 : Convert.ToDouble(Value(columnIndex), CultureInfo.InvariantCulture);

            public float GetFloat(int columnIndex) => (float)GetDouble(columnIndex);

            public long GetLong(int columnIndex) =>
                Value(columnIndex) is DBNull ? 0 : Convert.ToInt64(Value(columnIndex), CultureInfo.InvariantCulture);

            public int GetInt(int columnIndex) => unchecked((int)GetLong(columnIndex));

            public void Close() => command.Dispose();
        }
    }
}
