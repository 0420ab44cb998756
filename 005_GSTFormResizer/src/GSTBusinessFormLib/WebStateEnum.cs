namespace GSTBusinessFormLib
{
    /// <summary>
    /// GST state codes, as a form's Tag holds them.
    /// </summary>
    public class WebStateEnum
    {
        public const string ArunachalPradesh = "12";
        public const string Karnataka = "29";
        public const string AndamanAndNicobar = "35";
    }
}
