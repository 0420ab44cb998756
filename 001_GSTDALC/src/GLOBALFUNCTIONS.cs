using System;

namespace GSTDALC
{
    /// <summary>
    /// Records outcomes on an error holder for the statement builders and the organisation save: its
    /// message (pOne after a step that succeeded), the id of the row just saved, and the errors.
    /// </summary>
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

        public static string pMessage(WebtelException.WebtelException holder)
        {
            return holder.Message;
        }

        /// <summary>Keeps the id of the row just saved (0 after a rollback).</summary>
        public static void SetInsertedId(WebtelException.WebtelException holder, long id)
        {
            holder.InsertedId = id;
        }

        public static long GetInsertedId(WebtelException.WebtelException holder)
        {
            return holder.InsertedId;
        }

        public static void SetFunctionName(WebtelException.WebtelException holder, string caption)
        {
            holder.funname = caption;
        }

        /// <summary>A count read with ExecuteScalar; 0 for no value.</summary>
        public static int pReturnReadMethod(object value)
        {
            return GSTUtility.UtilityFunction.DBNullToint(value);
        }

        /// <summary>The data class of an application's (company's) own database.</summary>
        public static BaseDALC GetCompanyAssesseeDalc(int applicationId)
        {
            return new AssesseeMaster_DALC(applicationId);
        }
    }

    public static class GlobalVariableNew
    {
        /// <summary>Stored in place of a blank text value.</summary>
        public static readonly object pFlagNull = DBNull.Value;
        /// <summary>The message of a step that succeeded.</summary>
        public const string pOne = "1";
        public const string pDefaultExceptionMessage = ValidationsNew.pDefaultExceptionMessage;
        public const GSTUtility.DatabaseType MySql = GSTUtility.DatabaseType.mysql;
        /// <summary>The other engine, which the data layer reaches through SqlClient.</summary>
        public const GSTUtility.DatabaseType SqlServer = GSTUtility.DatabaseType.mssql;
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
