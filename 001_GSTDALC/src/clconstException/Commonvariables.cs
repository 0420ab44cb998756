namespace clconstException
{
    /// <summary>The application database the data classes work on; the host sets it at start.</summary>
    public static class Commonvariables
    {
        public static string MYSQLDBNAME = "";
    }
}
