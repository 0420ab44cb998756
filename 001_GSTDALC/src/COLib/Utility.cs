namespace COLib
{
    public static class Utility
    {
        /// <summary>The first day of a month of a financial year (April to March) as yyyy-MM-dd.</summary>
        public static string GetFromDate(int Fyear, int MonthId)
        {
            return new System.DateTime(MonthId >= 4 ? Fyear : Fyear + 1, MonthId, 1).ToString("yyyy-MM-dd");
        }
    }
}
