namespace GstRegistration {
    
    
    public partial class postTest {
        
        /// <summary>
        /// captchaImg control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlImage captchaImg;
        
        /// <summary>
        /// txtCaptcha control.
        /// </summary>
        protected global::System.Web.UI.WebControls.TextBox txtCaptcha;
        
        /// <summary>
        /// btnPost control.
        /// </summary>
        protected global::System.Web.UI.WebControls.Button btnPost;
        
        /// <summary>
        /// lblMsg control.
        /// </summary>
        protected global::System.Web.UI.WebControls.Label lblMsg;
    }
}
