using System;
using System.Globalization;

namespace GSTAPPENTITY
{
    public static class Utility
    {
        /// <summary>The time now down to the millisecond, e.g. "2017-07-01 14:05:09.123".</summary>
        public static string NowInFull() => DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture);
    }
}
