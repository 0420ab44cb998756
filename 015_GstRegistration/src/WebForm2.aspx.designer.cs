namespace GstRegistration {
    
    
    public partial class WebForm2 {
        
        /// <summary>
        /// dvRow control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl dvRow;
        
        /// <summary>
        /// msg control.
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl msg;
        
        /// <summary>
        /// btnPrevious control.
        /// </summary>
        protected global::System.Web.UI.WebControls.Button btnPrevious;
        
        /// <summary>
        /// btnNext control.
        /// </summary>
        protected global::System.Web.UI.WebControls.Button btnNext;
    }
}
