// The controls of the page's markup that its code uses (the designer declarations no file held).
namespace GstRegistration
{
    public partial class WebForm8
    {
        protected global::Telerik.Web.UI.RadPanelBar RadPanelBar1;
        protected global::System.Web.UI.WebControls.Button btnAddNew;
        protected global::System.Web.UI.WebControls.Button btnPrevious;
        protected global::System.Web.UI.WebControls.Button btnSaveContinue;
        protected global::System.Web.UI.WebControls.Button btnShowList;
        protected global::System.Web.UI.HtmlControls.HtmlSelect ddlDocumentType;
        protected global::System.Web.UI.HtmlControls.HtmlSelect ddl_AccType;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divBankDetails;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl dvFile;
        protected global::System.Web.UI.HtmlControls.HtmlInputFile fluplddoc;
        protected global::Telerik.Web.UI.RadGrid gridBankDetails;
        protected global::System.Web.UI.WebControls.HyperLink hlFile;
        protected global::System.Web.UI.WebControls.Label lblBankDetailsId;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl msg;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txtAccNo;
        protected global::System.Web.UI.HtmlControls.HtmlTextArea txtBankAddress;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txtBankName;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txtIFSCCode;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txtOthersType;
    }
}
