using System;
using System.IO;
using System.Reflection;
using GSTDALC;
using MySql.Data.MySqlClient;

namespace GSTBLL.Example
{
    /// <summary>
    /// The server (002) behind its licence check, which no key passes: the host's part that the program reads
    /// from its encrypted config (README), then the steps of frm_Splash's start that follow a passed check: the
    /// database type, the seats, and frm_Splash's own ActivateServer, which publishes 001's object as WGSTServer
    /// (TCP when tcpchannel.dll lies beside the program, else HTTP). Remoting takes one object name a domain, so
    /// the tests make it in a domain of its own.
    /// </summary>
    public class ServerHost : MarshalByRefObject
    {
        /// <summary>Creates the application database afresh (001's schema and one assessee) and publishes the object.</summary>
        public bool Publish(int port, string database, int seats)
        {
            GSTUtility.clsSQLServer.ApplicationServerName = "127.0.0.1";
            GSTUtility.clsSQLServer.Userid = "root";
            GSTUtility.clsSQLServer.Password = "gst";
            using (var connection = new MySqlConnection(clsMySQLDatabaseUtil.GetMySqlConnectionString("")))
            {
                connection.Open();
                new MySqlCommand("DROP DATABASE IF EXISTS `" + database + "`; CREATE DATABASE `" + database + "`", connection).ExecuteNonQuery();
                connection.ChangeDatabase(database);
                foreach (string schema in new[] { "gst.sql", "registers.sql" })
                    new MySqlScript(connection, File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "db", schema))).Execute();
                new MySqlCommand("INSERT INTO tblassessee () VALUES ()", connection).ExecuteNonQuery();
            }
            clsMySQLDatabaseUtil.CreateMySQLConnection(database);
            clconstException.Commonvariables.MYSQLDBNAME = database;

            // The start before the check: the version its load sets, which it keeps for the clients (Config).
            Type module = typeof(WGSTSRV.frm_Splash).Assembly.GetType("WGSTSRV.ServerModule");
            module.GetField("Glb_Pub_RevNo").SetValue(null, 1);
            module.GetField("Glb_Pub_TokenNo").SetValue(null, 4);
            module.GetMethod("Create_Setupversion").Invoke(null, null);

            new GetRemotClassObject().ApplicationRegistration_DALC_SetDBType(GSTUtility.DatabaseType.MySQL);
            ApplicationRegistration_DALC.SetNoofUser(seats);
            MethodInfo activate = typeof(WGSTSRV.frm_Splash).GetMethod("ActivateServer", BindingFlags.NonPublic | BindingFlags.Instance);
            return (bool)activate.Invoke(new WGSTSRV.frm_Splash(), new object[] { port });
        }
    }
}
