// Stand-in for Microsoft SQL Server: a small script runner. It sends each GO-separated batch of a
// T-SQL file (or one statement given with --sql) to the stand-in and prints the messages it gets.
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.IO;
using System.Text;

static class Loader
{
    static int Main(string[] args)
    {
        if (args.Length < 3) { Console.Error.WriteLine("usage: SqlStandInLoader <connection string> --file <file.sql> | --sql <text>"); return 2; }
        string text = args[1] == "--file" ? File.ReadAllText(args[2], Encoding.UTF8) : args[2];
        string name = args[1] == "--file" ? Path.GetFileName(args[2]) : "--sql";
        var batches = new List<string>();
        var current = new StringBuilder();
        foreach (var line in text.Replace("\r\n", "\n").Split('\n'))
        {
            // Only a line holding GO alone ends a batch. A line such as "GO 5", which SQL Server's
            // command-line tools read as a repeat count, stays in the batch text and is sent to
            // the server.
            if (line.Trim().Equals("GO", StringComparison.OrdinalIgnoreCase)) { batches.Add(current.ToString()); current.Clear(); }
            else current.Append(line).Append('\n');
        }
        batches.Add(current.ToString());
        using (var conn = new SqlConnection(args[0]))
        {
            conn.InfoMessage += (s, e) => Console.WriteLine(name + ": " + e.Message);
            conn.Open();
            int n = 0;
            foreach (var batch in batches)
            {
                n++;
                if (batch.Trim().Length == 0) continue;
                try
                {
                    using (var cmd = new SqlCommand(batch, conn)) { cmd.CommandTimeout = 0; cmd.ExecuteNonQuery(); }
                }
                catch (SqlException ex)
                {
                    Console.Error.WriteLine(name + ", batch " + n + ": error " + ex.Number + ": " + ex.Message);
                    return 1;
                }
            }
        }
        Console.WriteLine(name + ": loaded");
        return 0;
    }
}
