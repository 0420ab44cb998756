using System;

namespace Brasatia.ExceptionManagement
{
    /// <summary>The log lines the purchase (R2) and TCS classes write as a call ends.</summary>
    public static class CommonConstants
    {
        public const string EXIT = "DALC: call completed";
        public const string ERROR = "DALC: call failed";
    }

    public static class CommonFuction
    {
        public static string getException(Exception e)
        {
            return e.Message;
        }
    }
}
