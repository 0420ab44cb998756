// The controls of the page's markup that its code uses (the designer declarations no file held).
namespace GstRegistration
{
    public partial class LiveStatus
    {
        protected global::System.Web.UI.HtmlControls.HtmlImage captchaImg;
        protected global::System.Web.UI.HtmlControls.HtmlInputHidden hdnPremiseId;
        protected global::System.Web.UI.HtmlControls.HtmlInputHidden hdnState;
        protected global::System.Web.UI.WebControls.Label lblMsg;
        protected global::System.Web.UI.WebControls.Label lblPan;
        protected global::System.Web.UI.WebControls.Label lblPartyName;
        protected global::System.Web.UI.WebControls.Label lblPremiseName;
        protected global::System.Web.UI.WebControls.Label lblProvisional;
        protected global::System.Web.UI.WebControls.TextBox txtCaptcha;
    }
}
