using System;
using System.Windows.Forms;

namespace GSTBLL
{
    /// <summary>
    /// Base class for the BLL classes. It provides the shared proxy field, the standard message
    /// boxes, application exit and disposal.
    /// </summary>
    public partial class bll_UtilFunction : IDisposable
    {
        #region â¢ Private Variable Declaration â¢
        #region - Exit Variable -

        #region - .Net Control Variable -
        /// <summary>
        /// Not read by the members shown here. Each derived class declares its own dr.
        /// </summary>
        DialogResult dr;
        #endregion - .Net Control Variable -

        #region - String Variable -
        /// <summary>
        /// Server status message
        /// </summary>
        internal string serverStatusMessage = _BLLConstants.cst_AppSetting;
        /// <summary>
        /// Message Box Exit Message 
        /// </summary>
        private string MsgExit = _BLLConstants.cst_AppClosing;
        /// <summary>
        /// Message Box Server Message 
        /// </summary>
        private string MsgSrvConn = _BLLConstants.cst_AppSetting;
        /// <summary>
        /// Message Box Exit Title 
        /// </summary>
        private string ExitTitle = _BLLConstants.cst_Warning;
        /// <summary>
        /// Message Box Server Title 
        /// </summary>
        private string SrvConnTitle = _BLLConstants.cst_AppSetting;
        #endregion - String Variable -

        #region - .Net Control Variable -
        /// <summary>
        /// Message Box Server Button Type 
        /// </summary>
        private MessageBoxButtons SrvConnButton = MessageBoxButtons.RetryCancel;
        /// <summary>
        /// Message Box Exit Button Type 
        /// </summary>
        private MessageBoxButtons ExitButton = MessageBoxButtons.OKCancel;
        /// <summary>
        /// The retry/cancel prompt uses these settings, and subclasses test for DialogResult.Retry.
        /// </summary>
        private MessageBoxIcon SrvConnIcon = MessageBoxIcon.Asterisk;
        /// <summary>
        /// Message Box Exit Icon Type 
        /// </summary>
        private MessageBoxIcon ExitIcon = MessageBoxIcon.Warning;
        #endregion - .Net Control Variable -

        #endregion - Exit Variable -

        #region - Dispose Variable -
        #region - Boolean Variable -
        /// <summary>
        /// Makes Dispose idempotent, so repeated calls do nothing after the first.
        /// </summary>
        private bool disposed;
        #endregion - Boolean Variable -

        #endregion - Dispose Variable -

        #region - Data Base Variable -
        #region - Brasatia Connection Variable -
        /// <summary>
        /// Remote data layer object
        /// </summary>
        internal GSTDALC.GetRemotClassObject remoteProxy;
        #endregion - Brasatia Connection Variable -
        #endregion - Data Base Variable -

        #endregion â¢ Private Variable Declaration â¢

        #region ExitApplication
        ///<summary>
        /// Description :
        ///  this method are used to exit the application .
        ///</summary>
        /// <returns>
        /// No value.
        ///</returns>  
        public void ExitApplication()
        {
                // Closes the forms before the application exits.
                UtilityBLL.DisposeForm();
                UtilityBLL.ExitApplication();                                               
        }
        #endregion ExitApplication

        #region ShowMessageSrvConn
        /// <summary>
        /// Description :
        ///  this method are used to Show the MessageBox
        /// </summary>
        /// <returns>
        /// The button the user clicked.
        ///</returns>  
        public DialogResult ShowMessageSrvConn()
        {
           // Returns Retry or Cancel. The retry loops in the subclasses continue only on Retry.
           return UtilityBLL.ShowMessageBox(MsgSrvConn, SrvConnTitle, SrvConnButton, SrvConnIcon);
        }
        /// <summary>
        /// Change The Message As per the Requirment
        /// </summary>
        /// <param name="mMessage">String</param>
        /// <returns>
        /// The button the user clicked.
        ///</returns>  
        public DialogResult ShowMessageSrvConn(string mMessage)
        {
            // Same as the overload above, but with a caller-supplied message.
            return UtilityBLL.ShowMessageBox(mMessage, SrvConnTitle, SrvConnButton, SrvConnIcon);
        }
        #endregion ShowMessageSrvConn

        #region  ShowMessageExit
        /// <summary>
        /// this function are used to show the message while exiting the application.
        /// </summary>
        /// <returns></returns>
        public DialogResult ShowMessageExit()
        {
            return UtilityBLL.ShowMessageBox(MsgExit, ExitTitle, ExitButton, ExitIcon);
        }
        #endregion  ShowMessageExit

        /// <summary>
        /// Description :
        ///  this method are used to Show the Error MessageBox
        /// </summary>
        /// <returns>
        /// The button the user clicked.
        ///</returns>  
        public DialogResult ShowMessageError(System.Exception ex, string ErrorCaption)
        {
            // Uses the same error formatting as the log entries, and offers only OK.
            return UtilityBLL.ShowMessageBox(UtilityBLL.GetFormatedErrorMsg(ex), ErrorCaption, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }




        #region Dispose functions
        #region protected Dispose funcion

        /// <summary>
        /// Releases the remote object reference.
        /// </summary>
        /// <param name="disposing">true when called from Dispose()</param>
        protected virtual void Dispose(bool disposing)
        {
            // Only the proxy reference is released. There are no unmanaged resources here.
            if (!disposed)
            {
                if (disposing)
                {
                    if (remoteProxy != null)
                    {
                        remoteProxy = null;
                    }
                }
                disposed = true;
            }
        }
        #endregion protected Dispose funcion

        #region public Dispose funcion

        /// <summary>
        /// Releases the resources used by this object.
        /// </summary>
        public void Dispose()
        {
            // Calls the Dispose method on the class showing   
            //  that dispose has been called and no finalization needs to occur.   
            Dispose(true);

            // Tells GC not to call the object's Finalize method.   
            GC.SuppressFinalize(this);
        }
        #endregion public Dispose funcion
        #endregion Dispose functions


    }
}
