namespace GSTUtility
{
    /// <summary>
    /// The process-wide error holder that connection helpers without a caller's holder report into,
    /// the name of the application server's config file, and the statement pieces the amendment
    /// (GSTR-1A) sales register builds its procedure calls from.
    /// </summary>
    public static class clsGlobal
    {
        public static string strappServerConfigFile = "AppServerConfig.xml";

        /// <summary>The result-table key of an invoice's master row (and of a plain select).</summary>
        public static string prms_Select_list = "Select_list";
        /// <summary>The result-table key of an invoice's lines.</summary>
        public static string Inv_Details = "Inv_Details";
        /// <summary>The result-table key of an invoice's additional cess lines.</summary>
        public static string prmsAddCessInvoiceDetails = "AddCessInvoiceDetails";
        /// <summary>The opening of the call that reads one amended invoice; the invoice id and strProcedureEndQuote follow.</summary>
        public static string GetInvoiceDataCallStart = "GST1A_GetInvoiceData(";
        /// <summary>The same call for party types other than Normal, which also returns the party's TPD id.</summary>
        public static string GetInvoiceDataCallStartWithTPDId = "GST1A_GetInvoiceDataWithTPDId(";
        public static string strProcedureEndQuote = ")";
        public static string strComma = ",";
        /// <summary>Clears the amendment sales register.</summary>
        public static string SaleRegisterProcDelete = "CALL GST1A_DeleteSaleRegister()";

        static WebtelException.WebtelException currentException = new BrasatiaException.BrasatiaException();

        public static BrasatiaException.BrasatiaException GetNewException()
        {
            return new BrasatiaException.BrasatiaException();
        }

        /// <summary>Makes the holder the current one, with the given error code.</summary>
        public static void SetException(WebtelException.WebtelException exception, string code)
        {
            exception.Error_Code.Append(code);
            currentException = exception;
        }

        public static void IntializeException(WebtelException.WebtelException exception)
        {
            currentException = exception;
        }
    }

    /// <summary>Statement pieces shared by the data classes.</summary>
    public static class clsGlobalComponents
    {
        /// <summary>The call that reads an amended invoice's lines; {0} is the invoice id.</summary>
        public static string FillInvoiceDetailsCallFormat = "GST1A_FillInvoiceDetails({0})";
    }

    /// <summary>The MySQL server the data layer connects to; the hosting server program sets it.</summary>
    public static class clsSQLServer
    {
        public static string ApplicationServerName = "";
        public static string Userid = "";
        public static string Password = "";
        /// <summary>Appended after the fixed options and their closing ";", so it starts with its own key.</summary>
        public static string ConnectionOptions = "";
    }
}
