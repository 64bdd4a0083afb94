/*
 * Creates one test database per run by attaching the schema script file under a time-stamped name.
 * Use points JS.Core's global storage at that database, and Insert runs an insert and returns the
 * new identity.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.IO;
using JS.Core.Sql;

namespace Elranor.Clinic.Data.Tests
{
    /// <summary>The clinic database on the SQL Server stand-in, attached from the schema script once per run.</summary>
    public static class ClinicDb
    {
        /// <summary>
        /// Lazy runs the attach once, on the first Use, and every later call in the run reuses the
        /// same database name.
        /// </summary>
        private static readonly Lazy<string> name = new Lazy<string>(() =>
        {
            var dir = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
            while (!File.Exists(Path.Combine(dir.FullName, "Elranor.sln"))) dir = dir.Parent;
            // The month, day, time and milliseconds in the name keep separate runs from colliding
            // on one server.
            var db = "ClinicDataTest" + DateTime.Now.ToString("MMddHHmmssfff");
            var script = Path.Combine(dir.FullName, "003_ElranorClinicData", "ElranorClinic.sql");
            using (var conn = new SqlConnection("Server=127.0.0.1;User Id=elranor;Password=Elranor.2026;MultipleActiveResultSets=true"))
            using (var cmd = new SqlCommand($"CREATE DATABASE [{db}] ON (FILENAME = '{script}') FOR ATTACH", conn))
            {
                conn.Open();
                cmd.ExecuteNonQuery();
            }
            return db;
        });

        /// <summary>Points JS.Core's storage at the test database.</summary>
        public static SqlHelper Use()
        {
            return JS.Core.Global.Storage = new SqlHelper(new ConnectionStringInfo(true, "127.0.0.1", name.Value, "elranor", "Elranor.2026"));
        }

        public static int Insert(string sql, params object[] values)
        {
            var parms = new Dictionary<string, object>();
            for (var i = 0; i < values.Length; i++) parms.Add("@p" + i, values[i]);
            // Values bind by position: the first is @p0, the second @p1, and so on. The appended
            // scope_identity select returns the identity created by this insert in the same batch.
            return Convert.ToInt32(JS.Core.Global.Storage.GetObject(sql + "; select cast(scope_identity() as int)", parms));
        }
    }
}
