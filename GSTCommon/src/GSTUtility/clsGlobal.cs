namespace GSTUtility
{
    /// <summary>
    /// The process-wide error holder that connection helpers without a caller's holder report into,
    /// and the name of the application server's config file.
    /// </summary>
    public static class clsGlobal
    {
        public static string strappServerConfigFile = "AppServerConfig.xml";

        static BrasatiaException.BrasatiaException currentException = new BrasatiaException.BrasatiaException();

        public static BrasatiaException.BrasatiaException GetNewException()
        {
            return new BrasatiaException.BrasatiaException();
        }

        /// <summary>Makes the holder the current one, with the given error code.</summary>
        public static void SetException(BrasatiaException.BrasatiaException exception, string code)
        {
            exception.Error_Code.Append(code);
            currentException = exception;
        }

        public static void IntializeException(BrasatiaException.BrasatiaException exception)
        {
            currentException = exception;
        }
    }

    /// <summary>The MySQL server the data layer connects to; the hosting server program sets it.</summary>
    public static class clsSQLServer
    {
        public static string ApplicationServerName = "";
        public static string Userid = "";
        public static string Password = "";
        /// <summary>Appended after the fixed options, so it starts with its own ";".</summary>
        public static string ConnectionOptions = "";
    }
}
