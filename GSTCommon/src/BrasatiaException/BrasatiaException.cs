using System;

namespace BrasatiaException
{
    /// <summary>
    /// The error holder under its other name: every member is WebtelException.WebtelException's, so
    /// one object serves callers that declare either name.
    /// </summary>
    [Serializable]
    public class BrasatiaException : WebtelException.WebtelException
    {
        static BrasatiaException shared;

        /// <summary>The process-wide holder; WebtelException.getObject() returns the same one.</summary>
        public static new BrasatiaException getObject()
        {
            return shared ?? (shared = new BrasatiaException());
        }

        public static BrasatiaException getNewObject()
        {
            return new BrasatiaException();
        }
    }
}
