namespace GstRegistration
{
    public partial class MainIris
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.WebControls.LinkButton LinkButton1;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl lblUserName;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl aside;
        protected global::System.Web.UI.HtmlControls.HtmlImage img_Taxpayer;
        protected global::System.Web.UI.HtmlControls.HtmlImage img_Principal;
        protected global::System.Web.UI.HtmlControls.HtmlImage img_Additional;
        protected global::System.Web.UI.HtmlControls.HtmlImage img_Goods;
        protected global::System.Web.UI.HtmlControls.HtmlImage img_Bank;
        protected global::System.Web.UI.HtmlControls.HtmlImage img_Proprietor;
        protected global::System.Web.UI.HtmlControls.HtmlImage img_Primary;
        protected global::System.Web.UI.HtmlControls.HtmlImage img_Varification;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl fourteen;
        protected global::System.Web.UI.WebControls.ContentPlaceHolder ContentPlaceHolder1;
    }
}
