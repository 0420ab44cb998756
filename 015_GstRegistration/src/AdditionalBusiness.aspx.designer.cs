namespace GstRegistration
{
    public partial class WebForm6
    {
        protected global::Telerik.Web.UI.RadScriptManager RadScriptManager1;
        protected global::Telerik.Web.UI.RadPanelBar RadPanelBar1;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divGridPart2;
        protected global::Telerik.Web.UI.RadGrid gridPossession;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divPart1;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl msg;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txtBuildingNo;
        protected global::System.Web.UI.WebControls.Label lblAddPlacesId;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txtFloorNo;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txtBuildingName;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txtRoad;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txtArea;
        protected global::System.Web.UI.HtmlControls.HtmlSelect dtp_state;
        protected global::System.Web.UI.HtmlControls.HtmlSelect drp_Dis;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txtPinCode;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txtEmail;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txtMobile;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txtPhone;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txtFax;
        protected global::System.Web.UI.HtmlControls.HtmlSelect ddlPossession;
        protected global::System.Web.UI.WebControls.CheckBoxList chklstBusiness;
        protected global::System.Web.UI.WebControls.Button btnPrevious;
        protected global::System.Web.UI.WebControls.Button btnShowList;
        protected global::System.Web.UI.WebControls.Button btnAddNew;
        protected global::System.Web.UI.WebControls.Button btnSaveContinue;
        protected global::Telerik.Web.UI.RadWindowManager RadWindowManager2;
    }
}
