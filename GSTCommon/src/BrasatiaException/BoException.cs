using System;

namespace BrasatiaException
{
    public static class BoException
    {
        /// <summary>Records the error on the caller's holder, then throws it on to the caller.</summary>
        public static void Throw(WebtelException.WebtelException holder, Exception e)
        {
            holder.ConstructBrasatiaException(e.Message);
            throw e;
        }
    }
}
