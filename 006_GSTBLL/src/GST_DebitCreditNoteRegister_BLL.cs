/*
 * Builds debit and credit note records, including a parallel _dup master and details form, and
 * sends or queries them through remote classes. Callers fill the public entity fields and call the
 * matching Add methods to attach master and details to the current EntityPChild, then call
 * AddDebitCreditNoteRegisterRecord to move it into ToEntityPChildEntity. InsertDebitCreditRegister
 * and UpdateDebitCreditRegister serialize that list to bytes and pass it on. The other methods
 * pass ids, party, period or year filters straight to the remote classes and return a bool or
 * DataSet. Every remote call uses the same loop and dialogs, and the shared DR field means a
 * stored Retry makes later calls return false or an empty DataSet.
 */
using GSTEntity;
using GSTDALC;
using GSTUtility;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net.Sockets;
using System.Data;
using BrasatiaException;
using System.Windows.Forms;

namespace GSTBLL
{
    /// <summary>
    /// remoteProxy, the dialog helpers, CloseApplication and TracingLocationName are inherited
    /// through bll_UtilFunction.
    /// </summary>
    public class GST_DebitCreditNoteRegister_BLL : bll_UtilFunction
    {
        BrasatiaException.BrasatiaException webexception;
        /// <summary>
        /// Starts as DialogResult.None; every remote method here tests and writes this one field.
        /// </summary>
        DialogResult DR = new DialogResult();

        /// <summary>
        /// Callers set values on these plain entities and hand them over with
        /// AddGST_DebitCreditNoteRegisterMaster and AddGST_DebitCreditNoteDetails.
        /// </summary>
        public GSTEntity.GST_DebitCreditNoteMaster DataGST_DebitCreditNoteRegisterMaster;
        public GSTEntity.GST_DebitCreditNoteDetails DataGST_DebitCreditNoteRegisterDetails;

        /// <summary>
        /// The _dup entities have Add methods of their own and go into the same current record as
        /// the plain ones.
        /// </summary>
        public GSTEntity.GST_DebitCreditNoteMaster_dup DataGST_DebitCreditNoteRegisterMaster_dup;
        public GSTEntity.GST_DebitCreditNoteDetails_dup DataGST_DebitCreditNoteRegisterDetails_dup;

        /// <summary>
        /// Holds the finished records for both Insert and Update; nothing in this class empties it,
        /// so a second send on the same instance includes earlier records too.
        /// </summary>
        List<GSTEntity.EntityPChild> ToEntityPChildEntity = new List<EntityPChild>();
        /// <summary>
        /// The record being built; every Add method, plain or _dup, attaches to this object until
        /// AddDebitCreditNoteRegisterRecord replaces it.
        /// </summary>
        GSTEntity.EntityPChild EntityPChildEntity = new EntityPChild();
        public GST_DebitCreditNoteRegister_BLL()
        {
            DataGST_DebitCreditNoteRegisterMaster = new GST_DebitCreditNoteMaster();
            DataGST_DebitCreditNoteRegisterDetails = new GST_DebitCreditNoteDetails();

            DataGST_DebitCreditNoteRegisterMaster_dup = new GST_DebitCreditNoteMaster_dup();
            DataGST_DebitCreditNoteRegisterDetails_dup = new GST_DebitCreditNoteDetails_dup();
        }
        public void AddGST_DebitCreditNoteRegisterMaster()
        {
            // The master goes into the current record and the field is pointed at a new empty
            // master, so the next fill cannot change the one just added.
            EntityPChild.AddEntityKey(EntityPChildEntity, DataGST_DebitCreditNoteRegisterMaster);
            DataGST_DebitCreditNoteRegisterMaster = new GST_DebitCreditNoteMaster();
        }
        public void AddGST_DebitCreditNoteDetails()
        {
            // Details are tied to the key the current record holds now, so they belong to that
            // record only if added before AddDebitCreditNoteRegisterRecord runs.
            GST_DebitCreditNoteDetails.AddEntityKey(EntityPChildEntity.GetEntityKey(), DataGST_DebitCreditNoteRegisterDetails);
            DataGST_DebitCreditNoteRegisterDetails = new GST_DebitCreditNoteDetails();
        }
        public void AddDebitCreditNoteRegisterRecord()
        {
            // Moves the finished record into the list and starts a new one; with one master and
            // three details added before this call, the list gains one record carrying all four.
            clsUtility.AddChildEntityInList(ToEntityPChildEntity, EntityPChildEntity);
            EntityPChildEntity = new EntityPChild();
        }

        public void AddGST_DebitCreditNoteRegisterMaster_dup()
        {
            // The _dup master is attached to the same current record a plain master would use, so
            // one record can carry both forms.
            EntityPChild.AddEntityKey(EntityPChildEntity, DataGST_DebitCreditNoteRegisterMaster_dup);
            DataGST_DebitCreditNoteRegisterMaster_dup = new GST_DebitCreditNoteMaster_dup();
        }
        public void AddGST_DebitCreditNoteDetails_dup()
        {
            // The _dup details are passed to GST_DebitCreditNoteDetails.AddEntityKey with the
            // current record's key, then replaced by a new empty object.
            GST_DebitCreditNoteDetails.AddEntityKey(EntityPChildEntity.GetEntityKey(), DataGST_DebitCreditNoteRegisterDetails_dup);
            DataGST_DebitCreditNoteRegisterDetails_dup = new GST_DebitCreditNoteDetails_dup();
        }
        /// <summary>
        /// This function is to create the new debit credit note and stores in the table
        /// </summary>
        /// <param name="webexception"></param>
        /// <returns>bool</returns>
        public bool InsertDebitCreditRegister(out BrasatiaException.BrasatiaException webexception)
        {
            bool flg = false;
            // Out parameters must be set before returning; this holder is then passed by ref to
            // the remote insert.
            webexception = new BrasatiaException.BrasatiaException();
            while (DR != System.Windows.Forms.DialogResult.Retry)
            {
                try
                {
                    // Every record in the list at this moment is sent; records added after this
                    // point wait for the next send.
                    byte[] Childentitybyte = clsUtility.getbytes(ToEntityPChildEntity);

                    remoteProxy = GetRemotClassObjectFunction.GetRemotClassObject();

                    flg = clsGST_Credit_Debit_Note_Register.InsertDebitCreditRegister(remoteProxy, Childentitybyte, ref webexception);
                    GetRemotClassObjectFunction.CloseConnectionObject(remoteProxy);
                    break;
                }
                catch (SocketException socketException)
                {
                    // Socket failure path: No returns false at once; any other answer calls
                    // CloseApplication, and if that returns the insert is tried again unless the
                    // answer was Retry.
                    DR = ShowCloseApplicationDialogBox();
                    if (DR == System.Windows.Forms.DialogResult.No)
                    {
                        break;
                    }
                    else
                    {
                        CloseApplication();
                    }
                }
                catch (Exception exception)
                {
                    // The error is shown once and the insert stops.
                    ShowNormalDialogBox(exception, this.TracingLocationName + "#1");
                    break;
                }
            }
            // false when the remote insert reports failure, when a dialog ends the loop, or when
            // DR was already Retry on entry.
            return flg;
        }

        /// <summary>
        /// This function is for deletion of Credit Debit Note Register
        /// </summary>
        /// <param name="webexception"></param>
        /// <returns>bool</returns>
        public bool DeleteCreditDebitNoteRegister(out BrasatiaException.BrasatiaException webexception)
        {
            bool flg = false;
            webexception = new BrasatiaException.BrasatiaException();
            while (DR != System.Windows.Forms.DialogResult.Retry)
            {
                try
                {
                    remoteProxy = GetRemotClassObjectFunction.GetRemotClassObject();

                    // Only the proxy and the error holder are passed; this method supplies no id
                    // or record of its own to the remote delete.
                    flg = clsGST_Credit_Debit_Note_Register.DeleteCreditDebitNoteRegister(remoteProxy, ref webexception);
                    GetRemotClassObjectFunction.CloseConnectionObject(remoteProxy);
                    break;
                }
                catch (SocketException socketException)
                {
                    DR = ShowCloseApplicationDialogBox();
                    if (DR == System.Windows.Forms.DialogResult.No)
                    {
                        break;
                    }
                    else
                    {
                        CloseApplication();
                    }
                }
                catch (Exception exception)
                {
                    ShowNormalDialogBox(exception, this.TracingLocationName + "#2");
                    break;
                }
            }
            return flg;
        }

        /// <summary>
        /// This function is to Getting Data for the Report
        /// </summary>
        /// <param name="InvoiceId"></param>
        /// <param name="webexception"></param>
        /// <returns>Dataset</returns>
        public DataSet GetDrCrData(long InvoiceId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Stays empty when the fetch does not complete, so the caller gets a DataSet with no
            // tables instead of null.
            DataSet ds = new DataSet();
            // The parameter is ref, so the caller's previous holder is discarded and a new one
            // goes to the remote call.
            webexception = new BrasatiaException.BrasatiaException();
            while (DR != System.Windows.Forms.DialogResult.Retry)
            {
                try
                {
                    remoteProxy = GetRemotClassObjectFunction.GetRemotClassObject();

                    ds = clsGST_Credit_Debit_Note_Register.GetDrCrData(remoteProxy, InvoiceId, ref webexception);
                    GetRemotClassObjectFunction.CloseConnectionObject(remoteProxy);
                    break;
                }
                catch (SocketException socketException)
                {
                    DR = ShowCloseApplicationDialogBox();
                    if (DR == System.Windows.Forms.DialogResult.No)
                    {
                        break;
                    }
                    else
                    {
                        CloseApplication();
                    }
                }
                catch (Exception exception)
                {
                    ShowNormalDialogBox(exception, this.TracingLocationName + "#3");
                    break;
                }
            }
            return ds;
        }

				/// <summary>
        /// This function is to check if Credit Debit note already exist in the register or conresponding any other 
        /// transaction has been happened using it 
        /// </summary>
        /// <param name="NoteId"></param>
        /// <param name="NoteNo"></param>
        /// <param name="PartyId"></param>
        /// <param name="AssesseeId"></param>
        /// <param name="PremiseId"></param>
        /// <param name="NoteType"></param>
        /// <param name="Fyear"></param>
        /// <param name="webexception"></param>
        /// <returns>bool</returns>
        public bool IfNoteExist(long NoteId, string NoteNo, double PartyId, double AssesseeId, double PremiseId, string NoteType, int Fyear, ref BrasatiaException.BrasatiaException webexception)
        {
            // false is also the result when the remote check never runs or fails, so false on its
            // own does not show that the note is absent.
            bool flg = false;
            webexception = new BrasatiaException.BrasatiaException();
            while (DR != System.Windows.Forms.DialogResult.Retry)
            {
                try
                {
                    remoteProxy = GetRemotClassObjectFunction.GetRemotClassObject();

                    // All seven filters, NoteId through Fyear, go to the remote check unchanged;
                    // nothing is validated here.
                    flg = clsGST_Credit_DebitNoteRegisterMaster.IfNoteExist(remoteProxy, NoteId, NoteNo, PartyId, AssesseeId, PremiseId, NoteType, Fyear, ref webexception);
                    GetRemotClassObjectFunction.CloseConnectionObject(remoteProxy);
                    break;
                }
                catch (SocketException socketException)
                {
                    DR = ShowCloseApplicationDialogBox();
                    if (DR == System.Windows.Forms.DialogResult.No)
                    {
                        break;
                    }
                    else
                    {
                        CloseApplication();
                    }
                }
                catch (Exception exception)
                {
                    ShowNormalDialogBox(exception, this.TracingLocationName + "#4");
                    break;
                }
            }
            return flg;
        }


        /// <summary>
        /// This function is to delete the Debit Credit Note by ID
        /// </summary>
        /// <param name="NoteId"></param>
        /// <param name="webexception"></param>
        /// <returns>bool</returns>
        public bool DeleteNoteById(long NoteId, out BrasatiaException.BrasatiaException webexception)
        {
            // Assigned before the loop because an out parameter must be set even when DR already
            // holds Retry and the loop is skipped.
            bool flg = false;
            webexception = new BrasatiaException.BrasatiaException();
            while (DR != System.Windows.Forms.DialogResult.Retry)
            {
                try
                {
                    remoteProxy = GetRemotClassObjectFunction.GetRemotClassObject();

                    // The id goes to clsGST_CreditDebitNoteRegisterMaster and its bool is returned
                    // as is.
                    flg = clsGST_CreditDebitNoteRegisterMaster.DeleteNoteById(remoteProxy, NoteId, ref webexception);
                    GetRemotClassObjectFunction.CloseConnectionObject(remoteProxy);
                    break;
                }
                catch (SocketException socketException)
                {
                    DR = ShowCloseApplicationDialogBox();
                    if (DR == System.Windows.Forms.DialogResult.No)
                    {
                        break;
                    }
                    else
                    {
                        CloseApplication();
                    }
                }
                catch (Exception exception)
                {
                    ShowNormalDialogBox(exception, this.TracingLocationName + "#5");
                    break;
                }
            }
            return flg;
        }
        /// <summary>
        /// This function is to Get the Debit Credit Note details from the table
        /// </summary>
        /// <param name="AssesseeId"></param>
        /// <param name="PremiseId"></param>
        /// <param name="Fyear"></param>
        /// <param name="MonthId"></param>
        /// <param name="webexception"></param>
        /// <returns>Dataset</returns>
        public DataSet GetDrCrList(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Stays empty if the list is not fetched, so a caller cannot tell a failed call from a
            // month with no notes by this value alone.
            DataSet ds = new DataSet();
            webexception = new BrasatiaException.BrasatiaException();
            while (DR != System.Windows.Forms.DialogResult.Retry)
            {
                try
                {
                    remoteProxy = GetRemotClassObjectFunction.GetRemotClassObject();

                    // Passes the same assessee, premise and year filters as GetDrCrListYearly plus
                    // MonthId.
                    ds = clsGST_DebitCreditNoteRegisterMaster.GetDrCrList(remoteProxy,AssesseeId,PremiseId, Fyear, MonthId, ref webexception);
                    GetRemotClassObjectFunction.CloseConnectionObject(remoteProxy);
                    break;
                }
                catch (SocketException socketException)
                {
                    DR = ShowCloseApplicationDialogBox();
                    if (DR == System.Windows.Forms.DialogResult.No)
                    {
                        break;
                    }
                    else
                    {
                        CloseApplication();
                    }
                }
                catch (Exception exception)
                {
                    ShowNormalDialogBox(exception, this.TracingLocationName + "#6");
                    break;
                }
            }
            return ds;
        }

        /// <summary>
        /// This function is to Get the Debit Credit Note details of the year from the table
        /// </summary>
        /// <param name="AssesseeId"></param>
        /// <param name="PremiseId"></param>
        /// <param name="Fyear"></param>
        /// <param name="webexception"></param>
        /// <returns>Dataset</returns>
        public DataSet GetDrCrListYearly(double AssesseeId, double PremiseId, int Fyear,  ref BrasatiaException.BrasatiaException webexception)
        {
            // Empty when the call does not complete; otherwise it is exactly the DataSet the
            // remote method returned.
            DataSet ds = new DataSet();
            webexception = new BrasatiaException.BrasatiaException();
            while (DR != System.Windows.Forms.DialogResult.Retry)
            {
                try
                {
                    remoteProxy = GetRemotClassObjectFunction.GetRemotClassObject();

                    // Same filters as GetDrCrList without MonthId.
                    ds = clsGST_DebitCreditNoteRegisterMaster.GetDrCrListYearly(remoteProxy, AssesseeId, PremiseId, Fyear, ref webexception);
                    GetRemotClassObjectFunction.CloseConnectionObject(remoteProxy);
                    break;
                }
                catch (SocketException socketException)
                {
                    DR = ShowCloseApplicationDialogBox();
                    if (DR == System.Windows.Forms.DialogResult.No)
                    {
                        break;
                    }
                    else
                    {
                        CloseApplication();
                    }
                }
                catch (Exception exception)
                {
                    ShowNormalDialogBox(exception, this.TracingLocationName + "#7");
                    break;
                }
            }
            return ds;
        }


        /// <summary>
        /// This function is for Updation of Debit Credit Note
        /// </summary>
        /// <param name="webexception"></param>
        /// <returns></returns>
        public bool UpdateDebitCreditRegister(out BrasatiaException.BrasatiaException webexception)
        {
            // Sends the same serialized list as InsertDebitCreditRegister, so records to update
            // are built with the same Add methods first.
            bool flg = false;
            webexception = new BrasatiaException.BrasatiaException();
            while (DR != System.Windows.Forms.DialogResult.Retry)
            {
                try
                {

                    // Serialized inside the try, so a failure here ends the update with false
                    // through the generic catch.
                    byte[] Childentitybyte = clsUtility.getbytes(ToEntityPChildEntity);

                    remoteProxy = GetRemotClassObjectFunction.GetRemotClassObject();

                    flg = clsGST_Credit_Debit_Note_Register.UpdateDebitCreditRegister(remoteProxy, Childentitybyte, ref webexception);

                    GetRemotClassObjectFunction.CloseConnectionObject(remoteProxy);

                    break;
                }
                catch (SocketException socketException)
                {
                    // No returns false; any other answer calls CloseApplication and, if that
                    // returns, the update is tried again unless the answer was Retry.
                    DR = ShowCloseApplicationDialogBox();
                    if (DR == System.Windows.Forms.DialogResult.No)
                    {
                        break;
                    }
                    else
                    {
                        CloseApplication();
                    }
                }
                catch (Exception exception)
                {
                    ShowNormalDialogBox(exception, this.TracingLocationName + "#8");
                    break;
                }
            }
            return flg;
        }

        /// <summary>
        /// This function is to Getting Data for the Scrutiny Report
        /// </summary>
        /// <param name="AssesseeId"></param>
        /// <param name="PremiseId"></param>
        /// <param name="Fyear"></param>
        /// <param name="MonthId"></param>
        /// <param name="webexception"></param>
        /// <returns>Dataset</returns>
        public DataSet GetDrCrData_dup(double AssesseeId,double PremiseId, int Fyear,int MonthId,out BrasatiaException.BrasatiaException webexception)
        {
            // Returned empty when the loop ends without a result.
            DataSet ds = new DataSet();
            // Set first because the parameter is out; the remote call then receives it by ref.
            webexception = new BrasatiaException.BrasatiaException();
            while (DR != System.Windows.Forms.DialogResult.Retry)
            {
                try
                {
                    remoteProxy = GetRemotClassObjectFunction.GetRemotClassObject();

                    // Filters by assessee, premise, year and month through
                    // clsGST_Credit_Debit_Note_Register.
                    ds = clsGST_Credit_Debit_Note_Register.GetDrCrData_dup(remoteProxy, AssesseeId, PremiseId, Fyear, MonthId, ref webexception);
                    GetRemotClassObjectFunction.CloseConnectionObject(remoteProxy);
                    break;
                }
                catch (SocketException socketException)
                {
                    DR = ShowCloseApplicationDialogBox();
                    if (DR == System.Windows.Forms.DialogResult.No)
                    {
                        break;
                    }
                    else
                    {
                        CloseApplication();
                    }
                }
                catch (Exception exception)
                {
                    ShowNormalDialogBox(exception, this.TracingLocationName + "#9");
                    break;
                }
            }
            return ds;
        }

        /// <summary>
        /// This function is to Fetch current month data
        /// </summary>
        /// <param name="AssesseeId"></param>
        /// <param name="PremiseId"></param>
        /// <param name="Fyear"></param>
        /// <param name="MonthId"></param>
        /// <param name="webexception"></param>
        /// <returns></returns>
        public DataSet GetCurrentMonthData(double AssesseeId, double PremiseId, int Fyear, int MonthId, out BrasatiaException.BrasatiaException webexception)
        {
            // Returned empty when the loop ends without a result.
            DataSet ds = new DataSet();
            webexception = new BrasatiaException.BrasatiaException();
            while (DR != System.Windows.Forms.DialogResult.Retry)
            {
                try
                {
                    remoteProxy = GetRemotClassObjectFunction.GetRemotClassObject();

                    // Uses the same four filters as GetDrCrData_dup and returns the DataSet from
                    // GetCurrentMonthData.
                    ds = clsGST_Credit_Debit_Note_Register.GetCurrentMonthData(remoteProxy, AssesseeId,PremiseId , Fyear, MonthId, ref webexception);
                    GetRemotClassObjectFunction.CloseConnectionObject(remoteProxy);
                    break;
                }
                catch (SocketException socketException)
                {
                    DR = ShowCloseApplicationDialogBox();
                    if (DR == System.Windows.Forms.DialogResult.No)
                    {
                        break;
                    }
                    else
                    {
                        CloseApplication();
                    }
                }
                catch (Exception exception)
                {
                    // The report's answer is not stored, so the method returns after this one
                    // dialog and DR keeps its previous value.
                    ShowNormalDialogBox(exception, this.TracingLocationName + "#10");
                    break;
                }
            }
            return ds;
        }
    }
}
