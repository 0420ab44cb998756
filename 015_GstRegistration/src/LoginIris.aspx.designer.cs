namespace GstRegistration
{
    public partial class LoginIris
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm loginform;
        protected global::System.Web.UI.HtmlControls.HtmlInputText loginid;
        protected global::System.Web.UI.HtmlControls.HtmlInputSubmit signup;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl msg;
    }
}
