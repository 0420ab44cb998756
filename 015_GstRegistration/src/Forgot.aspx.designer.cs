// The controls of the page's markup that its code uses (the designer declarations no file held).
namespace GstRegistration
{
    public partial class Forgot
    {
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl msg;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl msgSuccess;
    }
}
