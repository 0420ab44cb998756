/*
 * Turns database cell values into a string or int, mapping both null and DBNull to the empty
 * string or 0.
 */
using System;

namespace GSTUtility
{
    public static class UtilityFunction
    {
        public static string DBNullToStr(object value)
        {
            return value == null || value == DBNull.Value ? "" : Convert.ToString(value);
        }

        public static int DBNullToint(object value)
        {
            try
            {
                // Only FormatException is caught; a value beyond the int range still throws
                // OverflowException.
                return value == null || value == DBNull.Value ? 0 : Convert.ToInt32(value);
            }
            catch (FormatException)
            {
                return 0;
            }
        }
    }
}
