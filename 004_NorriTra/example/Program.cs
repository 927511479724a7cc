using System;
using System.Collections;
using NorriTra.CSV;

namespace NorriTraExample
{
    /// <summary>
    /// Reads the CSV file named on the command line, prints its rows, appends one row made of the
    /// remaining arguments and writes the file back.
    /// </summary>
    class Program
    {
        static int Main(string[] args)
        {
            if (args.Length < 2)
            {
                Console.WriteLine("usage: NorriTraExample <file.csv> <field> [field ...]");
                return 2;
            }
            ArrayList rows = ClsCsv.FileReadEx(args[0]);
            if (!System.IO.File.Exists(args[0]))
            {
                return 1;
            }
            foreach (string[] row in rows)
            {
                Console.WriteLine(string.Join(" | ", row));
            }
            string[] added = new string[args.Length - 1];
            Array.Copy(args, 1, added, 0, added.Length);
            rows.Add(added);
            ClsCsv.PutDataList(args[0], rows);
            Console.WriteLine(rows.Count + " rows written to " + args[0]);
            return 0;
        }
    }
}
