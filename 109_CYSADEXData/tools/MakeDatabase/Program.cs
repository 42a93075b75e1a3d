using System;
using System.IO;
using Microsoft.Data.Sqlite;

namespace CYSADEX.Data.MakeDatabase
{
    /// <summary>
    /// MakeDatabase &lt;database file&gt; &lt;script&gt;...: writes a new SQLite file and runs the
    /// scripts on it in the given order, in one transaction.
    /// </summary>
    internal static class Program
    {
        private static int Main(string[] args)
        {
            if (args.Length < 2)
            {
                Console.Error.WriteLine("MakeDatabase <database file> <script>...");
                return 1;
            }

            var database = Path.GetFullPath(args[0]);
            Directory.CreateDirectory(Path.GetDirectoryName(database));
            if (File.Exists(database))
                File.Delete(database);

            SQLitePCL.Batteries_V2.Init();
            using (var connection = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = database }.ToString()))
            {
                connection.Open();
                using (var transaction = connection.BeginTransaction())
                {
                    for (var i = 1; i < args.Length; i++)
                    {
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
    }
}
