namespace GstRegistration
{
    public partial class WebForm7
    {
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl div_Goods;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl dvGoodsHeader;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl dvGoods;
        protected global::System.Web.UI.WebControls.TextBox txtSearch;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl dvServiceHeader;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl dvService;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl msg;
        protected global::System.Web.UI.WebControls.Button btnPrevious;
        protected global::System.Web.UI.WebControls.Button btnSaveContinue;
        protected global::Telerik.Web.UI.RadWindowManager RadWindowManager2;
    }
}
