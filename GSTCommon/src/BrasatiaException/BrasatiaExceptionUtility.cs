using System;

namespace BrasatiaException
{
    public static class BrasatiaExceptionUtility
    {
        /// <summary>The text an error is reported with: its message and where it was thrown.</summary>
        public static string LogException(Exception e)
        {
            System.Diagnostics.Trace.WriteLine(e.ToString());
            return e.Message + " (" + e.TargetSite + ")";
        }
    }
}
