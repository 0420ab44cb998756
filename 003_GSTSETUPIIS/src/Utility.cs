/*
 * Appends each log entry to log.txt beside the executable, stamped with the local time, opening
 * and closing the file on every call. Any error is swallowed so that logging never breaks the
 * caller.
 */
using System;

using System.IO;

using System.Windows.Forms;



namespace GSTSETUPIIS
{
    public class Utility
    {
        public static void WriteLog(string Title, string ErrorMsg)
        {
            try
            {
                string tmpAppLogPath = Path.Combine(Application.StartupPath, "log.txt");

                StreamWriter fs = new StreamWriter(tmpAppLogPath, true);
                fs.WriteLine(DateTime.Now.ToString() + "=>" + Title + " = " + ErrorMsg + "\r\n");
                fs.Flush();
                fs.Close();
                fs.Dispose();
            }
            catch { }
        }
    }

}
