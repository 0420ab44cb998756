namespace GstRegistration {
    
    
    public partial class PartyRegistration {
        
        /// <summary>
        /// Form1 control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlForm Form1;
        
        /// <summary>
        /// header control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl header;
        
        /// <summary>
        /// req1 control.
        /// </summary>
        protected global::System.Web.UI.WebControls.RequiredFieldValidator req1;
        
        /// <summary>
        /// uid control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlInputText uid;
        
        /// <summary>
        /// Req2 control.
        /// </summary>
        protected global::System.Web.UI.WebControls.RequiredFieldValidator Req2;
        
        /// <summary>
        /// pwd control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlInputPassword pwd;
        
        /// <summary>
        /// req3 control.
        /// </summary>
        protected global::System.Web.UI.WebControls.RequiredFieldValidator req3;
        
        /// <summary>
        /// cmp1 control.
        /// </summary>
        protected global::System.Web.UI.WebControls.CompareValidator cmp1;
        
        /// <summary>
        /// pwd1 control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlInputPassword pwd1;
        
        /// <summary>
        /// btnLogin control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlInputSubmit btnLogin;
        
        /// <summary>
        /// msg control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl msg;
    }
}
