/*
 * Forwards a fixed set of bool checks and actions to clsApplication, each through its own remote
 * object, and turns connection failures into user dialogs. Every public method runs the same loop:
 * fetch a remote object from GetRemotClassObjectFunction, pass it to the matching clsApplication
 * method, close it, keep the bool and leave the loop. A SocketException brings up a socket error
 * dialog and, if the answer is No, a close-application dialog. Any other exception is reported
 * once and ends the call. All methods read and write the one DR field, so a Retry answer stored
 * there by any method makes every later call on the same instance return false at once.
 */
using GSTDALC;
using GSTUtility;
using System;
using System.Net.Sockets;
using System.Windows.Forms;

namespace GSTBLL
{
    /// <summary>
    /// The dialog helpers, CloseApplication and TracingLocationName used below are not declared
    /// here and are inherited through bll_UtilFunction.
    /// </summary>
    public class GSTApplicatationClass : bll_UtilFunction
    {
        /// <summary>
        /// A new DialogResult equals DialogResult.None, so the first call on an instance enters its
        /// loop; after that the field keeps the last stored dialog answer across all methods.
        /// </summary>
        DialogResult DR = new DialogResult();
        /// <summary>
        /// Holds the remote object of the most recent call; each method assigns it before use, so
        /// nothing in it is needed from one call to the next.
        /// </summary>
        GSTDALC.GetRemotClassObject GetRemotClassObject;
        public GSTApplicatationClass()
        {
        }

        public bool CheckMySqlDatabase()
        {
            // False is what the caller gets whenever the remote check does not finish: the socket
            // dialog answered Retry, the close dialog answered Yes, the check itself threw, or DR
            // was already Retry from an earlier call.
            bool flag = false;

            // The loop comes round again only after a SocketException whose dialog answers neither
            // break out nor leave DR at Retry.
            while (DR != System.Windows.Forms.DialogResult.Retry)
            {
                try
                {
                    // A fresh remote object is fetched on every pass, so a repeat after a socket
                    // failure does not reuse the object that failed.
                    GetRemotClassObject = GetRemotClassObjectFunction.GetRemotClassObject();
                    flag = clsApplication.CheckMySqlDatabase(GetRemotClassObject);
                    GetRemotClassObjectFunction.CloseConnectionObject(GetRemotClassObject);
                    // A completed check leaves the loop at once, so the server is asked only once
                    // per successful call.
                    break;
                }
                catch (SocketException socketException)
                {
                    // Worked case: if this dialog returns Retry, DR becomes Retry, the while test
                    // fails and false is returned; if it returns any answer other than No or
                    // Retry, nothing breaks and the loop tries the check again.
                    DR = this.ShowSocketErrorDialogBox();
                    if (DR == System.Windows.Forms.DialogResult.No)
                    {
                        // Only a No to the socket dialog reaches this second question, and its
                        // answer overwrites DR as well.
                        DR = ShowCloseApplicationDialogBox();
                        if (DR == System.Windows.Forms.DialogResult.Yes)
                        {

                            // Yes here gives up on the check and returns false without calling
                            // CloseApplication.
                            break;
                        }
                        else
                        {
                            // If CloseApplication returns, the loop tests the close dialog's
                            // answer now held in DR and tries the check again unless that answer
                            // was Retry.
                            this.CloseApplication();
                        }
                    }

                }
                catch (Exception exception)
                {
                    // The error is reported and the loop ends, returning the current flag.
                    ShowNormalDialogBox(exception, this.TracingLocationName + "#1");
                    break;
                }
            }
            return flag;
        }

        /// <summary>
        /// Same loop and dialog flow as CheckMySqlDatabase, forwarding to
        /// clsApplication.CheckOrganisationMaster; because DR is shared, a Retry left by
        /// CheckMySqlDatabase on this instance makes this return false with no remote call.
        /// </summary>
        public bool CheckOrganisationMaster()
        {
            bool flag = false;

            while (DR != System.Windows.Forms.DialogResult.Retry)
            {
                try
                {
                    GetRemotClassObject = GetRemotClassObjectFunction.GetRemotClassObject();
                    flag = clsApplication.CheckOrganisationMaster(GetRemotClassObject);
                    GetRemotClassObjectFunction.CloseConnectionObject(GetRemotClassObject);
                    break;
                }
                catch (SocketException socketException)
                {
                    // This answer is stored in the shared field, so it also decides whether the
                    // next method called on this instance runs its loop at all.
                    DR = this.ShowSocketErrorDialogBox();
                    if (DR == System.Windows.Forms.DialogResult.No)
                    {
                        DR = ShowCloseApplicationDialogBox();
                        if (DR == System.Windows.Forms.DialogResult.Yes)
                        {

                            break;
                        }
                        else
                        {
                            this.CloseApplication();
                        }
                    }

                }
                catch (Exception exception)
                {
                    // The error is reported and the loop ends, returning the current flag.
                    ShowNormalDialogBox(exception, this.TracingLocationName + "#2");
                    break;
                }
            }
            return flag;
        }

        /// <summary>
        /// Returns the bool reported by clsApplication.CreateOrganisationMaster; false can mean
        /// that the remote call reported false or that it never completed, since both paths leave
        /// flag at false.
        /// </summary>
        public bool CreateOrganisationMaster()
        {
            bool flag = false;

            while (DR != System.Windows.Forms.DialogResult.Retry)
            {
                try
                {
                    GetRemotClassObject = GetRemotClassObjectFunction.GetRemotClassObject();
                    flag = clsApplication.CreateOrganisationMaster(GetRemotClassObject);
                    GetRemotClassObjectFunction.CloseConnectionObject(GetRemotClassObject);
                    break;
                }
                catch (SocketException socketException)
                {
                    DR = this.ShowSocketErrorDialogBox();
                    if (DR == System.Windows.Forms.DialogResult.No)
                    {
                        DR = ShowCloseApplicationDialogBox();
                        // Yes to the close question abandons the creation and returns false.
                        if (DR == System.Windows.Forms.DialogResult.Yes)
                        {

                            break;
                        }
                        else
                        {
                            this.CloseApplication();
                        }
                    }

                }
                catch (Exception exception)
                {
                    // The answer from this dialog is not stored, so the method ends after one
                    // report whatever the user chooses, and DR keeps its previous value.
                    ShowNormalDialogBox(exception, this.TracingLocationName + "#3");
                    break;
                }
            }
            return flag;
        }

        /// <summary>
        /// Forwards to clsApplication.RepairDatabase in the same loop; after a socket error the
        /// repair is started again from a new remote object when the user's answers keep the loop
        /// going.
        /// </summary>
        public bool RepairDatabase()
        {
            bool flag = false;

            while (DR != System.Windows.Forms.DialogResult.Retry)
            {
                try
                {
                    GetRemotClassObject = GetRemotClassObjectFunction.GetRemotClassObject();
                    flag = clsApplication.RepairDatabase(GetRemotClassObject);
                    GetRemotClassObjectFunction.CloseConnectionObject(GetRemotClassObject);
                    break;
                }
                catch (SocketException socketException)
                {
                    DR = this.ShowSocketErrorDialogBox();
                    if (DR == System.Windows.Forms.DialogResult.No)
                    {
                        DR = ShowCloseApplicationDialogBox();
                        if (DR == System.Windows.Forms.DialogResult.Yes)
                        {

                            break;
                        }
                        else
                        {
                            this.CloseApplication();
                        }
                    }

                }
                catch (Exception exception)
                {
                    // The report is tagged with the class's tracing name plus a suffix for this
                    // method's catch.
                    ShowNormalDialogBox(exception, this.TracingLocationName + "#4");
                    break;
                }
            }
            return flag;
        }

        /// <summary>
        /// Same pattern, asking clsApplication.CheckAssesseeExist; false is returned both for a
        /// negative answer and for a call that did not complete.
        /// </summary>
        public bool CheckAssesseeExist()
        {
            bool flag = false;

            while (DR != System.Windows.Forms.DialogResult.Retry)
            {
                try
                {
                    GetRemotClassObject = GetRemotClassObjectFunction.GetRemotClassObject();
                    flag = clsApplication.CheckAssesseeExist(GetRemotClassObject);
                    GetRemotClassObjectFunction.CloseConnectionObject(GetRemotClassObject);
                    break;
                }
                catch (SocketException socketException)
                {
                    DR = this.ShowSocketErrorDialogBox();
                    if (DR == System.Windows.Forms.DialogResult.No)
                    {
                        DR = ShowCloseApplicationDialogBox();
                        if (DR == System.Windows.Forms.DialogResult.Yes)
                        {

                            break;
                        }
                        else
                        {
                            this.CloseApplication();
                        }
                    }

                }
                catch (Exception exception)
                {
                    ShowNormalDialogBox(exception, this.TracingLocationName + "#6");
                    break;
                }
            }
            return flag;
        }

        /// <summary>
        /// Same pattern for clsApplication.CheckPremiseExist, with the same meaning of false as
        /// CheckAssesseeExist.
        /// </summary>
        public bool CheckPremiseExist()
        {
            bool flag = false;

            while (DR != System.Windows.Forms.DialogResult.Retry)
            {
                try
                {
                    GetRemotClassObject = GetRemotClassObjectFunction.GetRemotClassObject();
                    flag = clsApplication.CheckPremiseExist(GetRemotClassObject);
                    GetRemotClassObjectFunction.CloseConnectionObject(GetRemotClassObject);
                    break;
                }
                catch (SocketException socketException)
                {
                    DR = this.ShowSocketErrorDialogBox();
                    if (DR == System.Windows.Forms.DialogResult.No)
                    {
                        DR = ShowCloseApplicationDialogBox();
                        if (DR == System.Windows.Forms.DialogResult.Yes)
                        {

                            break;
                        }
                        else
                        {
                            this.CloseApplication();
                        }
                    }

                }
                catch (Exception exception)
                {
                    ShowNormalDialogBox(exception, this.TracingLocationName + "#7");
                    break;
                }
            }
            return flag;
        }

        /// <summary>
        /// Same pattern for clsApplication.CheckPremiseForAuditorVersion; a DR already at Retry
        /// skips the call and returns false.
        /// </summary>
        public bool CheckPremiseForAuditorVersion()
        {
            bool flag = false;

            while (DR != System.Windows.Forms.DialogResult.Retry)
            {
                try
                {
                    GetRemotClassObject = GetRemotClassObjectFunction.GetRemotClassObject();
                    flag = clsApplication.CheckPremiseForAuditorVersion(GetRemotClassObject);
                    GetRemotClassObjectFunction.CloseConnectionObject(GetRemotClassObject);
                    break;
                }
                catch (SocketException socketException)
                {
                    DR = this.ShowSocketErrorDialogBox();
                    if (DR == System.Windows.Forms.DialogResult.No)
                    {
                        DR = ShowCloseApplicationDialogBox();
                        if (DR == System.Windows.Forms.DialogResult.Yes)
                        {

                            break;
                        }
                        else
                        {
                            this.CloseApplication();
                        }
                    }

                }
                catch (Exception exception)
                {
                    ShowNormalDialogBox(exception, this.TracingLocationName + "#7");
                    break;
                }
            }
            return flag;
        }

    }
}
