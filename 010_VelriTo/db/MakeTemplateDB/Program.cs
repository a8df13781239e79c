// Makes the blank template database of 010: MakeTemplateDB <script.sql> <output.vdb4>.
// The script is split into batches at lines holding only GO; each batch runs as one command, as the program sends SQL.
using System;
using System.IO;
using System.Text.RegularExpressions;
using VistaDB.Provider;

static class Program
{
    static int Main(string[] args)
    {
        if (args.Length != 2)
        {
            Console.Error.WriteLine("usage: MakeTemplateDB <script.sql> <output.vdb4>");
            return 2;
        }
        string tmp = args[1] + ".tmp";
        File.WriteAllBytes(tmp, new byte[0]); // an empty file is an empty database
        var cs = new VistaDBConnectionStringBuilder { DataSource = tmp };
        using (var cn = new VistaDBConnection(cs.ConnectionString))
        {
            cn.Open();
            foreach (string batch in Regex.Split(File.ReadAllText(args[0]), @"^\s*GO\s*$", RegexOptions.Multiline | RegexOptions.IgnoreCase))
            {
                using (var cmd = new VistaDBCommand(batch, cn))
                {
                    try { cmd.ExecuteNonQuery(); }
                    catch (Exception ex)
                    {
                        Console.Error.WriteLine(ex.Message + Environment.NewLine + batch.Trim());
                        return 1;
                    }
                }
            }
        }
        VistaDBConnection.ClearAllPools();
        File.Copy(tmp, args[1], true);
        File.Delete(tmp);
        return 0;
    }
}
