namespace GstRegistration
{
    public partial class Index
    {
        protected global::System.Web.UI.HtmlControls.HtmlImage img_logo;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divcontent;
    }
}
