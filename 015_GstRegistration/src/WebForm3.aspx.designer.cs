namespace GstRegistration
{
    public partial class WebForm3
    {
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl msg;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txtBuilding;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txtFloor;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txtPremise;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txtRoad;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txtLocality;
        protected global::System.Web.UI.HtmlControls.HtmlSelect drp_state;
        protected global::System.Web.UI.HtmlControls.HtmlSelect drp_Dis;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txtPin;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txtOfficeEmail;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txtMobile;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txtOfficeTel;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txtOfficeFax;
        protected global::System.Web.UI.HtmlControls.HtmlSelect drp_Possession;
        protected global::System.Web.UI.HtmlControls.HtmlSelect drp_DocType;
        protected global::System.Web.UI.WebControls.FileUpload file_Proof;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl dvFile;
        protected global::System.Web.UI.WebControls.Label lbl_DocName;
        protected global::System.Web.UI.WebControls.HyperLink hlFile;
        protected global::System.Web.UI.WebControls.CheckBoxList chkNature;
        protected global::System.Web.UI.WebControls.Button btnPrevious;
        protected global::System.Web.UI.WebControls.Button btnNext;
        protected global::Telerik.Web.UI.RadWindowManager RadWindowManager2;
    }
}
