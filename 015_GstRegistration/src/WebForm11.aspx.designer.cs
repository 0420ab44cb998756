namespace GstRegistration
{
    public partial class WebForm11
    {
        protected global::System.Web.UI.ScriptManager scrpt1;
        protected global::System.Web.UI.WebControls.FileUpload FileUpload1;
        protected global::System.Web.UI.WebControls.Button btn_upload;
        protected global::Telerik.Web.UI.RadGrid rg_success;
        protected global::Telerik.Web.UI.RadGrid rg_unsuccess;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl msg;
    }
}
