// The controls of the page's markup that its code uses (the designer declarations no file held).
namespace GstRegistration
{
    public partial class WebForm9
    {
        protected global::System.Web.UI.WebControls.FileUpload FileUpload1;
        protected global::System.Web.UI.WebControls.Image Image1;
        protected global::Telerik.Web.UI.RadGrid RadGrid1;
        protected global::Telerik.Web.UI.RadPanelBar RadPanelBar1;
        protected global::System.Web.UI.WebControls.Button btnAdd;
        protected global::System.Web.UI.WebControls.Button btnNext;
        protected global::System.Web.UI.WebControls.Button btnPrevious;
        protected global::System.Web.UI.WebControls.Button btnShowList;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl div_Add;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl div_image;
        protected global::System.Web.UI.HtmlControls.HtmlSelect drp_Dis;
        protected global::System.Web.UI.HtmlControls.HtmlSelect drp_state;
        protected global::System.Web.UI.WebControls.Label lbl_ImagePath;
        protected global::System.Web.UI.WebControls.Label lbl_KMPID;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl msg;
        protected global::System.Web.UI.HtmlControls.HtmlInputRadioButton rdo_Authorized_No;
        protected global::System.Web.UI.HtmlControls.HtmlInputRadioButton rdo_Authorized_Yes;
        protected global::System.Web.UI.HtmlControls.HtmlInputRadioButton rdo_FeMale;
        protected global::System.Web.UI.HtmlControls.HtmlInputRadioButton rdo_Male;
        protected global::System.Web.UI.HtmlControls.HtmlInputRadioButton rdo_No;
        protected global::System.Web.UI.HtmlControls.HtmlInputRadioButton rdo_Other;
        protected global::System.Web.UI.HtmlControls.HtmlInputRadioButton rdo_Yes;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txt_Aadhar;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txt_Building;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txt_DIN;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txt_DOB;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txt_Designation;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txt_Email;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txt_FH_FN;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txt_FH_LN;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txt_FH_MN;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txt_FirstName;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txt_Flat;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txt_Floor;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txt_LastName;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txt_MiddleName;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txt_Mobile;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txt_PAN;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txt_Passport;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txt_Pincode;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txt_Road;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txt_Telephone;
        protected global::System.Web.UI.HtmlControls.HtmlInputText txt_Village;
    }
}
