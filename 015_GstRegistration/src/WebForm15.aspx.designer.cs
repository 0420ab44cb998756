namespace GstRegistration
{
    public partial class WebForm15
    {
        protected global::Telerik.Web.UI.RadScriptManager RadScriptManager1;

        protected global::Telerik.Web.UI.RadScriptBlock RadScriptBlock1;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl msg;

        protected global::Telerik.Web.UI.RadGrid rg_party;

        protected global::Telerik.Web.UI.RadWindowManager RadWindowManager1;

        protected global::Telerik.Web.UI.RadWindow RadWindow1;
    }
}
