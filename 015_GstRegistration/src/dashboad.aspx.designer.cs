namespace GstRegistration
{
    public partial class Dashboard
    {
        protected global::Telerik.Web.UI.RadScriptManager RadScriptManager1;
        protected global::Telerik.Web.UI.RadGrid rg_party;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl msg;
    }
}
