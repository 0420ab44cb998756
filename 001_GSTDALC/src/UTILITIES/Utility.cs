using System;
using System.Collections.Generic;
using System.Linq;

namespace UTILITIES
{
    // The query helpers of the settings, Tally and invoices-issued classes.

    public static class Utility
    {
        public static Dictionary<string, string> CreateDictionary()
        {
            return new Dictionary<string, string>();
        }
    }

    public class Constants
    {
        public const string AuditTrailSuccess = "Success";
        public const string BrasatiaException = "Failed";

        /// <summary>What a statement handed to DBHelper does.</summary>
        public enum situation
        {
            SITUATION_DELETE
        }
    }

    public class DBHelper
    {
        /// <summary>The statement with its situation in front ("SITUATION_DELETE:statement").</summary>
        public static string MakeParam(Constants.situation situation, string statement)
        {
            return situation + ":" + statement;
        }

        public static string getErrorMessage(Exception e)
        {
            return e.Message;
        }
    }

    public static class QuotedStr
    {
        /// <summary>A comma-separated list of values as an SQL IN list of quoted texts: ('a','b').</summary>
        public static string ForSqlInQuery(string values)
        {
            return "(" + string.Join(",", (values ?? "").Split(',').Select(v => "'" + v.Trim().Replace("\\", "\\\\").Replace("'", "''") + "'")) + ")";
        }
    }
}
