// Stand-in for the maker's shared library JS.Core: only the members that this project calls.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;

namespace JS.Core.Sql
{
    /// <summary>
    /// Builds a SQL Server connection string with MARS on, using SQL or Windows authentication, and
    /// runs each query on a newly opened connection with a default 300-second timeout, sending null
    /// parameter values as DBNull.
    /// </summary>
    public class ConnectionStringInfo
    {
        public ConnectionStringInfo(bool isSqlAuth, string server, string dataBase, string userName, string password)
        {
            var builder = new SqlConnectionStringBuilder { DataSource = server, InitialCatalog = dataBase, MultipleActiveResultSets = true };
            if (isSqlAuth)
            {
                builder.UserID = userName;
                builder.Password = password;
            }
            else
                builder.IntegratedSecurity = true;
            ConnectionString = builder.ConnectionString;
        }

        public string ConnectionString { get; }
    }

    public class SqlHelper
    {
        public SqlHelper(ConnectionStringInfo csInfo)
        {
            CSInfo = csInfo;
        }

        public ConnectionStringInfo CSInfo { get; }

        public IDbConnection Connection(string connectionString = null)
        {
            return new SqlConnection(connectionString ?? CSInfo.ConnectionString);
        }

        public object GetObject(string sql, Dictionary<string, object> parms = null, int? timeOut = null)
        {
            return Run(sql, parms, timeOut, cmd => cmd.ExecuteScalar());
        }

        public DataTable GetDataTable(string sql, Dictionary<string, object> parms = null, int? timeOut = null)
        {
            return Run(sql, parms, timeOut, cmd =>
            {
                var dt = new DataTable();
                using (var reader = cmd.ExecuteReader())
                    dt.Load(reader);
                return dt;
            });
        }

        public int Update(string sql, Dictionary<string, object> parms = null, int? timeOut = null)
        {
            return Run(sql, parms, timeOut, cmd => cmd.ExecuteNonQuery());
        }

        private T Run<T>(string sql, Dictionary<string, object> parms, int? timeOut, Func<SqlCommand, T> action)
        {
            using (var conn = new SqlConnection(CSInfo.ConnectionString))
            using (var cmd = new SqlCommand(sql, conn) { CommandTimeout = timeOut ?? 300 })
            {
                if (parms != null)
                    foreach (var p in parms)
                        cmd.Parameters.AddWithValue(p.Key, p.Value ?? DBNull.Value);
                conn.Open();
                return action(cmd);
            }
        }
    }
}
