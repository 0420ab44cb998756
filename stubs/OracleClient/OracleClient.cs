// Stand-in for Oracle's ADO.NET client (Oracle.ManagedDataAccess.Client, Oracle.DataAccess.Client),
// which no registry serves for .NET Framework here. It holds only the members 004 calls; there is no
// Oracle server, so opening a connection always fails, and every command on it fails the same way.
using System;
using System.Collections.Generic;
using System.Data;

namespace Oracle.ManagedDataAccess.Client
{
    public class OracleConnection : IDisposable
    {
        public OracleConnection(string connectionString)
        {
            ConnectionString = connectionString;
        }

        public string ConnectionString { get; }

        /// <summary>
        /// Unlike Oracle's client, where DataSource is the data source named in the connection
        /// string, this stub returns the whole connection string.
        /// </summary>
        public string DataSource
        {
            get { return ConnectionString; }
        }

        public void Open()
        {
            throw new InvalidOperationException("No Oracle server can be reached here: Oracle's client is a stand-in.");
        }

        public OracleTransaction BeginTransaction()
        {
            Open();
            return null;
        }

        public void Close()
        {
        }

        public void Dispose()
        {
        }
    }

    public class OracleTransaction
    {
        public void Commit()
        {
        }

        public void Rollback()
        {
        }
    }

    public class OracleParameter
    {
        public OracleParameter(string name, object value)
        {
            ParameterName = name;
            Value = value;
        }

        public string ParameterName { get; }
        public object Value { get; }
        public ParameterDirection Direction { get; set; } = ParameterDirection.Input;
    }

    public class OracleCommand
    {
        public OracleCommand()
        {
        }

        public OracleCommand(string commandText, OracleConnection connection)
        {
            CommandText = commandText;
            Connection = connection;
        }

        public string CommandText { get; set; }
        public CommandType CommandType { get; set; }
        public int CommandTimeout { get; set; }
        public OracleConnection Connection { get; set; }
        public OracleTransaction Transaction { get; set; }
        /// <summary>
        /// This is a plain List of objects, not Oracle's OracleParameterCollection, so only list
        /// members such as Add are available.
        /// </summary>
        public List<object> Parameters { get; } = new List<object>();

        public int ExecuteNonQuery()
        {
            Connection.Open();
            return 0;
        }

        public object ExecuteScalar()
        {
            Connection.Open();
            return null;
        }
    }

    public class OracleDataAdapter
    {
        public OracleDataAdapter(OracleCommand selectCommand)
        {
            SelectCommand = selectCommand;
        }

        public OracleCommand SelectCommand { get; }

        public int Fill(DataSet dataSet)
        {
            SelectCommand.Connection.Open();
            return 0;
        }

        /// <summary>
        /// srcTable is ignored here, while Oracle's Fill names the filled table after it.
        /// </summary>
        public int Fill(DataSet dataSet, string srcTable)
        {
            return Fill(dataSet);
        }
    }
}

namespace Oracle.DataAccess.Client
{
    /// <summary>Oracle's unmanaged client's command: 004 only declares a field of this type.</summary>
    public class OracleCommand
    {
    }
}
