using System;

namespace GSTDALC
{
    /// <summary>Records outcomes on an error holder for the statement builders.</summary>
    public static class GLOBALFUNCTIONS
    {
        public static void AddException(WebtelException.WebtelException holder, string message)
        {
            holder.ConstructBrasatiaException(message);
        }

        public static void pMessage(WebtelException.WebtelException holder, string message)
        {
            holder.Message = message;
        }
    }

    public static class GlobalVariableNew
    {
        /// <summary>Stored in place of a blank text value.</summary>
        public static readonly object pFlagNull = DBNull.Value;
    }

    public static class ValidationsNew
    {
        public const string pDefaultExceptionMessage = "Failed";
        /// <summary>The id column of every table, in capitals.</summary>
        public const string pIDCAPS = "ID";
    }

    public static class ExceptionsNew
    {
        public static string GetException(Exception e)
        {
            return e.Message;
        }
    }
}
