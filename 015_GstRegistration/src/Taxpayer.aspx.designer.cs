namespace GstRegistration
{
    public partial class WebForm1
    {
        protected global::System.Web.UI.ScriptManager ScriptManager1;

        protected global::System.Web.UI.HtmlControls.HtmlInputText txt_legalname;

        protected global::System.Web.UI.HtmlControls.HtmlInputText txt_legalname1;

        protected global::System.Web.UI.HtmlControls.HtmlInputText txt_tradename;

        protected global::System.Web.UI.HtmlControls.HtmlInputText txt_pan;

        protected global::System.Web.UI.HtmlControls.HtmlSelect drp_constitution;

        protected global::System.Web.UI.HtmlControls.HtmlInputText txt_otherConst;

        protected global::System.Web.UI.HtmlControls.HtmlSelect drp_state;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl dvWard;

        protected global::System.Web.UI.HtmlControls.HtmlSelect drp_Ward;

        protected global::System.Web.UI.HtmlControls.HtmlInputText txt_jurisdiction;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl dvJuris;

        protected global::System.Web.UI.HtmlControls.HtmlSelect drp_CommCode;

        protected global::System.Web.UI.HtmlControls.HtmlSelect drp_Division;

        protected global::System.Web.UI.HtmlControls.HtmlSelect drp_Range;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl dvRow1;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl dvRow;

        protected global::System.Web.UI.HtmlControls.HtmlSelect drp_Proof;

        protected global::System.Web.UI.WebControls.FileUpload file_Proof;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl dvFile;

        protected global::System.Web.UI.WebControls.Label lbl_DocName;

        protected global::System.Web.UI.WebControls.HyperLink hlFile;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl msg;

        protected global::System.Web.UI.WebControls.Button btnNext;

        protected global::Telerik.Web.UI.RadWindowManager RadWindowManager2;
    }
}
