namespace GSTUtility
{
    /// <summary>Information codes a data class reports after a successful call.</summary>
    public enum MessageInfo
    {
        GS00024
    }

    public static class GlobalDefs
    {
        /// <summary>The error source a seat refusal is reported under: the server's published service.</summary>
        public const string ERROR_WEBSERVICENAME = "WGSTServer";
    }
}
