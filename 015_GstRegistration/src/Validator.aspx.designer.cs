namespace GstRegistration
{
    public partial class ValidateForm
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;

        protected global::Telerik.Web.UI.RadScriptManager RadScriptManager1;

        protected global::Telerik.Web.UI.RadWindowManager RadWindowManager1;

        protected global::Telerik.Web.UI.RadWindow RadWindow1;

        protected global::System.Web.UI.WebControls.Button btn_Verify;

        protected global::Telerik.Web.UI.RadGrid rg_party;
    }
}
