namespace GstRegistration
{

    public partial class EmployeeMasterList
    {
        protected global::Telerik.Web.UI.RadScriptManager RadScriptManager1;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divEmployeeList;
        protected global::System.Web.UI.WebControls.Button btnAdd;
        protected global::Telerik.Web.UI.RadGrid gridEmployee;
    }
}
