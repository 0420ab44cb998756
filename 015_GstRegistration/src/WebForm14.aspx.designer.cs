namespace GstRegistration
{
    public partial class WebForm14
    {
        protected global::Telerik.Web.UI.RadScriptManager RadScriptManager1;

        protected global::System.Web.UI.HtmlControls.HtmlInputText pname;

        protected global::System.Web.UI.HtmlControls.HtmlInputText legalname2;

        protected global::System.Web.UI.HtmlControls.HtmlInputText email;

        protected global::System.Web.UI.HtmlControls.HtmlInputText mobile;

        protected global::System.Web.UI.HtmlControls.HtmlSelect drp_constitution;

        protected global::System.Web.UI.HtmlControls.HtmlInputText propname;

        protected global::System.Web.UI.HtmlControls.HtmlInputText tradename;

        protected global::System.Web.UI.HtmlControls.HtmlSelect drp_state;

        protected global::System.Web.UI.HtmlControls.HtmlSelect drp_Ward;

        protected global::System.Web.UI.HtmlControls.HtmlInputText Pnumber;

        protected global::System.Web.UI.HtmlControls.HtmlInputText PAN;

        protected global::System.Web.UI.HtmlControls.HtmlInputText centerj;

        protected global::System.Web.UI.WebControls.CheckBox chkIsCenter;

        protected global::System.Web.UI.HtmlControls.HtmlSelect reason;

        protected global::System.Web.UI.HtmlControls.HtmlInputText logName;

        protected global::System.Web.UI.HtmlControls.HtmlInputPassword pwd;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl msg;

        protected global::System.Web.UI.WebControls.Button btnSave;

        protected global::System.Web.UI.WebControls.Button btnadd;

        protected global::Telerik.Web.UI.RadWindowManager RadWindowManager1;

        protected global::Telerik.Web.UI.RadWindow RadWindow1;

        protected global::Telerik.Web.UI.RadWindowManager RadWindowManager2;
    }
}
