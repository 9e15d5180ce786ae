// Starts the stand-ins the programs need, on this machine: the SQL Server stand-in with the suite's schema (005_torlanix/src/database/schema.sql)
// applied through part 009's DBAccess.ExecuteSqlFile, the central-service stand-in at the address of the programs' setting FLGL_DBMS2014_SVC_Service1
// and the sync-service stand-in at part 003's endpoint; prints the addresses and the connection string and runs until Ctrl+C or the end of its input.
// It may create a first unit and operator, so that the login can be tried; it grants no licence (the central service refuses every licence request).
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.IO;
using System.Threading;
using CentralServiceStandIn;
using ExecuteSqlFile;
using SqlServerStandIn;
using SyncServiceStandIn;

namespace StandIns
{
    static class Program
    {
        // The catalog that parts 003 and 005 name in their connection strings.
        const string Catalog = "FLGL_DB_210500";

        const string Usage =
            "StandIns [--sql-port N] [--central-port N] [--sync-port N] [--schema FILE]\n" +
            "         [--operator NAME --password PWD --unit NAME --unit-code CODE --licence-number NUMBER]\n" +
            "         [--sync-user NAME --sync-password PWD --sync-project NAME]\n" +
            "Ports: SQL Server 1433 (the programs' Data Source=127.0.0.1), central service 80 (http://127.0.0.1/Service1.svc),\n" +
            "sync service 9001 (http://127.0.0.1:9001/entry/Soap). The schema is schema.sql beside this program.";

        static int Main(string[] args)
        {
            var o = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            for (int i = 0; i < args.Length; i++)
            {
                if (!args[i].StartsWith("--") || i + 1 >= args.Length || args[i] == "--help")
                {
                    Console.Error.WriteLine(Usage);
                    return 2;
                }
                o[args[i].Substring(2)] = args[++i];
            }
            string schema = Option(o, "schema", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "schema.sql"));

            using (var sql = new StandInServer(int.Parse(Option(o, "sql-port", "1433"))))
            {
                string connection = sql.ConnectionString(Catalog);
                DBAccess.iniconstr("127.0.0.1," + sql.Port, Catalog, "sa", "sa");
                if (!DBAccess.ExecuteSqlFile(schema))
                {
                    Console.Error.WriteLine("The schema " + schema + " did not run (a missing file or a failing batch).");
                    return 1;
                }
                if (o.ContainsKey("operator")) CreateOperator(connection, o);

                using (var central = new CentralService(connection, int.Parse(Option(o, "central-port", "80"))))
                using (var sync = new SyncService(int.Parse(Option(o, "sync-port", "9001"))))
                {
                    central.Start();
                    sync.Start();
                    long project = 0;
                    if (o.ContainsKey("sync-user"))
                    {
                        sync.AddUser(o["sync-user"], Option(o, "sync-password", ""));
                        project = sync.AddProject(Option(o, "sync-project", "upload"));
                    }

                    Console.WriteLine("SQL Server stand-in: 127.0.0.1," + sql.Port + " (schema " + schema + " applied)");
                    Console.WriteLine("  connection string: " + connection);
                    Console.WriteLine("Central service stand-in: " + (central.Port == 80 ? "http://127.0.0.1/Service1.svc" : central.Url));
                    Console.WriteLine("  it answers GetConnectionStrings with the connection string above and refuses every licence request");
                    Console.WriteLine("Sync service stand-in: " + sync.Address);
                    if (project != 0)
                        Console.WriteLine("  user " + o["sync-user"] + ", project " + Option(o, "sync-project", "upload") + " with id " + project +
                                          " (the three lines of 003's SYNC_Config.txt: user, password, id)");
                    Console.WriteLine("Running; Ctrl+C or the end of input stops it.");

                    var stop = new ManualResetEvent(false);
                    Console.CancelKeyPress += (s, e) => { e.Cancel = true; stop.Set(); };
                    new Thread(() => { while (Console.In.ReadLine() != null) { } stop.Set(); }) { IsBackground = true }.Start();
                    stop.WaitOne();
                }
            }
            return 0;
        }

        static string Option(Dictionary<string, string> o, string name, string fallback)
        {
            string v;
            return o.TryGetValue(name, out v) ? v : fallback;
        }

        /// <summary>A unit and its operator, as Window_System_Limits writes them and Window_Login's operator query finds them
        /// (Limits_User by Unit and LicenseNumber).</summary>
        static void CreateOperator(string connection, Dictionary<string, string> o)
        {
            string unit = Option(o, "unit", "");
            using (var cn = new SqlConnection(connection))
            {
                cn.Open();
                using (var cmd = new SqlCommand("INSERT INTO BasicInfo_Units (UnitID, DetectionUnit, DetectionUnit_Code, LicenseNumber) VALUES (@id, @unit, @code, @licence)", cn))
                {
                    cmd.Parameters.AddWithValue("@id", Guid.NewGuid().ToString());
                    cmd.Parameters.AddWithValue("@unit", unit);
                    cmd.Parameters.AddWithValue("@code", Option(o, "unit-code", ""));
                    cmd.Parameters.AddWithValue("@licence", Option(o, "licence-number", ""));
                    cmd.ExecuteNonQuery();
                }
                using (var cmd = new SqlCommand("INSERT INTO Limits_User (UserID, Name, Password, Unit, DetectionUnit, DetectionUnit_Code, LicenseNumber, LoginTag, CreatTime) " +
                                                "VALUES (@id, @name, @password, @unit, @unit, @code, @licence, '0', @now)", cn))
                {
                    cmd.Parameters.AddWithValue("@id", Guid.NewGuid().ToString());
                    cmd.Parameters.AddWithValue("@name", o["operator"]);
                    cmd.Parameters.AddWithValue("@password", Option(o, "password", ""));
                    cmd.Parameters.AddWithValue("@unit", unit);
                    cmd.Parameters.AddWithValue("@code", Option(o, "unit-code", ""));
                    cmd.Parameters.AddWithValue("@licence", Option(o, "licence-number", ""));
                    cmd.Parameters.AddWithValue("@now", DateTime.Now);
                    cmd.ExecuteNonQuery();
                }
            }
            Console.WriteLine("Unit \"" + unit + "\" and operator \"" + o["operator"] + "\" created (no licence: the login still needs one).");
        }
    }
}
