namespace GstRegistration
{
    public partial class Login
    {
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl header1;

        protected global::System.Web.UI.HtmlControls.HtmlInputText loginid;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl msg;
    }
}
