/*
 * Static helpers that append to a daily log file, reset an object's string and boolean properties
 * by reflection, and turn null or DBNull database values into empty strings or zero.
 */
using System;
using System.IO;

using Microsoft.VisualBasic;
using System.Reflection;
namespace GST_API_WindowsService
{
    public class UtilityFunction
    {
        /// <summary>
        /// Opens the file in append mode, writes one timestamped line and closes it on each call,
        /// so the file is not held open between entries. The yyyyMMdd part of the name gives one
        /// file per day. Any I/O failure is swallowed, so logging never throws to the caller.
        /// </summary>
        public static void WriteErrorLog(string ErrMsg)
        {
            try
            {
                StreamWriter sw = new StreamWriter(AppDomain.CurrentDomain.BaseDirectory + @"\LogFile_" + DateTime.Now.ToString("yyyyMMdd") + ".txt", true);
                sw.Write("" + DateTime.Now.ToString() + " : " + ErrMsg + "\r\n");
                sw.Close();
                sw.Dispose();
                sw = null;
            }
            catch (Exception ex) { }

        }

        

        /// <summary>
        /// Switches on each property's full type name: strings become "" and booleans false.
        /// Properties of types not listed keep their current values.
        /// </summary>
        public static void InitializeObject(object InitObj)
        {
            foreach (PropertyInfo ent in InitObj.GetType().GetProperties())
            {
                switch (ent.PropertyType.FullName)
                {
                    case "System.Int32":
                    case "System.Int64":
                    case "System.Double":
                        ent.SetValue(InitObj, 0, null);
                        break;
                    case "System.String":
                        ent.SetValue(InitObj, "", null);
                        break;
                    case "System.Boolean":
                        ent.SetValue(InitObj, false, null);
                        break;
                    default:
                        break;
                }
            }
        }

        /// <summary>
        /// Null and DBNull both give ""; anything else is converted and trimmed, so "  A1 " becomes
        /// "A1".
        /// </summary>
        public static string DBNullToStr(object Value)
        {
            string strRet = string.Empty;
            if (Value == null) strRet = "";
            else if (Information.IsDBNull(Value)) strRet = "";
            else strRet = Convert.ToString(Value).Trim();
            return strRet;
        }

        /// <summary>
        /// Returns 0 for null or DBNull, otherwise the value as a double.
        /// </summary>
        public static double DBNullTodouble(object Value)
        {
            if (Value == null || Information.IsDBNull(Value)) return 0;
            return Convert.ToDouble(Value);
        }

    }
}
