namespace GstRegistration
{
    public partial class WebForm5
    {
        protected global::System.Web.UI.WebControls.CheckBoxList chkNature;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl msg;
        protected global::System.Web.UI.WebControls.Button btnPrevious;
        protected global::System.Web.UI.WebControls.Button btnNext;
    }
}
