using System;

namespace BrasatiaException
{
    /// <summary>Message codes a data class reports through BrasatiaInformation.</summary>
    public enum BrasatiaMessageCodes
    {
        DC_2
    }

    public static class BrasatiaExceptions
    {
        /// <summary>The text a data class records for an unexpected error.</summary>
        public static string CommonError(Exception e)
        {
            return e.Message;
        }
    }
}
