namespace Audit
{
    public static class AuditWriter
    {
        /// <summary>Notes a data class's outcome (success or error) on its error holder's log.</summary>
        public static void AuditTrailLog(WebtelException.WebtelException holder, string outcome)
        {
            holder.PrintLogMessage(outcome);
        }
    }
}
