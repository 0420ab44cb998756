/*
 * Holds shared names and paths as static fields. GSTWinServiceName is the folder beside the setup
 * executable that holds the Tools and setting files and the install logs. ServiceDbName is the
 * database that CreateDatabase creates and CreateTables fills.
 */
using System.Windows.Forms;
using Microsoft.Win32;
using System.IO;
using System.Runtime;
using System.ServiceProcess;

namespace GSTSETUPIIS
{
    class mdl_global
    {
        public static string ApiName = "GSTAPI";
        /// <summary>
        /// Joins the wwwroot folder with ApiName, giving c:\inetpub\wwwroot\GSTAPI.
        /// </summary>
        public static string virtualDirectoryApipath = System.IO.Path.Combine(@"c:\inetpub\wwwroot\", ApiName);

        public static string DashBoardName = "GSTDashBoard";
        public static string virtualDirectoryDashBoardpath = System.IO.Path.Combine(@"c:\inetpub\wwwroot\", "DashBoard");

        public static string GSTServiceName = "GSTService";
        public static string virtualDirectoryGSTServicepath = System.IO.Path.Combine(@"c:\inetpub\wwwroot\", GSTServiceName);

        public static string GSTWinServiceName = "GSTWinService";
        public static string virtualDirectoryGSTWinServicepath32bitpath = System.IO.Path.Combine(@"c:\Program Files\Brasatia", GSTWinServiceName);
        public static string virtualDirectoryGSTWinServicepath64bitpath = System.IO.Path.Combine(@"c:\Program Files (x86)\Webtel", GSTWinServiceName);


        public static string ServiceDbName = "webgst";
    }
}
