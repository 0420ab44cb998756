namespace GstRegistration
{
    public partial class WebForm4
    {
        protected global::System.Web.UI.WebControls.RadioButtonList rdPossession;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl msg;
        protected global::System.Web.UI.WebControls.Button btnPrevious;
        protected global::System.Web.UI.WebControls.Button btnNext;
    }
}
