namespace GstRegistration {
    
    
    public partial class PartyRegistrationIris {
        
        /// <summary>
        /// loginform control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlForm loginform;
        
        /// <summary>
        /// req1 control.
        /// </summary>
        protected global::System.Web.UI.WebControls.RequiredFieldValidator req1;
        
        /// <summary>
        /// uid control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlInputText uid;
        
        /// <summary>
        /// pwd control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlInputPassword pwd;
        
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
