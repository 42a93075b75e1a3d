/*
 * Builds a new SQLite database file from the arguments in order: any existing file is deleted,
 * then inside one transaction each non-.tsv argument runs as SQL script text and each .tsv
 * argument is loaded by InsertRows. Commit happens only after every file has run, so an exception
 * from any script or row leaves nothing committed.
 */
using System;
using System.IO;
using Microsoft.Data.Sqlite;

namespace CYSADEX.Data.MakeDatabase
{
    /// <summary>
    /// MakeDatabase &lt;database file&gt; &lt;script or rows file&gt;...: writes a new SQLite file and, in
    /// the given order and in one transaction, runs each .sql script and inserts each .tsv rows
    /// file into the table it is named after (first line: column names; NULL: no value).
    /// </summary>
    internal static class Program
    {
        private static int Main(string[] args)
        {
            // At least the database path and one script or rows file are needed; otherwise exit
            // code 1.
            if (args.Length < 2)
            {
                Console.Error.WriteLine("MakeDatabase <database file> <script>...");
                return 1;
            }

            var database = Path.GetFullPath(args[0]);
            // Creates missing folders and removes an old file so each run starts from an empty
            // database.
            Directory.CreateDirectory(Path.GetDirectoryName(database));
            if (File.Exists(database))
                File.Delete(database);

            // Initializes the native SQLite provider before the first connection opens.
            SQLitePCL.Batteries_V2.Init();
            using (var connection = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = database }.ToString()))
            {
                connection.Open();
                using (var transaction = connection.BeginTransaction())
                {
                    // Index 0 is the database, so a script creating a table must come before the
                    // .tsv that fills it.
                    for (var i = 1; i < args.Length; i++)
                    {
                        if (args[i].EndsWith(".tsv", StringComparison.OrdinalIgnoreCase))
                        {
                            InsertRows(connection, transaction, args[i]);
                            continue;
                        }
                        using (var command = connection.CreateCommand())
                        {
                            command.Transaction = transaction;
                            command.CommandText = File.ReadAllText(args[i]);
                            command.ExecuteNonQuery();
                        }
                    }
                    transaction.Commit();
                }
            }
            return 0;
        }

        private static void InsertRows(SqliteConnection connection, SqliteTransaction transaction, string rowsFile)
        {
            var lines = File.ReadAllLines(rowsFile);
            // For Foo.tsv with header "A\tB", the command is INSERT INTO [Foo] ([A], [B]) VALUES
            // (@A, @B).
            var columns = lines[0].Split('\t');
            using (var command = connection.CreateCommand())
            {
                command.Transaction = transaction;
                command.CommandText = $"INSERT INTO [{Path.GetFileNameWithoutExtension(rowsFile)}] ([{string.Join("], [", columns)}]) " +
                                      $"VALUES ({string.Join(", ", Array.ConvertAll(columns, c => "@" + c))})";
                for (var line = 1; line < lines.Length; line++)
                {
                    // Skips blank lines, such as a trailing one.
                    if (lines[line].Length == 0)
                        continue;
                    var values = lines[line].Split('\t');
                    command.Parameters.Clear();
                    for (var column = 0; column < columns.Length; column++)
                        command.Parameters.AddWithValue("@" + columns[column], values[column] == "NULL" ? (object)DBNull.Value : values[column]);
                    command.ExecuteNonQuery();
                }
            }
        }
    }
}
