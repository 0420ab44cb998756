namespace GstRegistration
{

    public partial class EmployeeMaster
    {
        protected global::System.Web.UI.HtmlControls.HtmlInputText name;
        protected global::System.Web.UI.HtmlControls.HtmlInputText logName;
        protected global::System.Web.UI.HtmlControls.HtmlInputPassword pwd;
        protected global::System.Web.UI.HtmlControls.HtmlInputPassword confPass;
        protected global::System.Web.UI.WebControls.CompareValidator cmp1;
        protected global::System.Web.UI.WebControls.DropDownList drpEmpType;
        protected global::System.Web.UI.HtmlControls.HtmlInputText emailid;
        protected global::System.Web.UI.WebControls.TextBox Mob;
        protected global::System.Web.UI.WebControls.TextBox Fax;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl msg;
        protected global::System.Web.UI.WebControls.Button btnSave;
        protected global::System.Web.UI.WebControls.Button btnBack;
    }
}
