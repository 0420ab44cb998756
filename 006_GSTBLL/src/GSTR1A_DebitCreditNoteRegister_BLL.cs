/*
 * Builds GSTR-1A debit/credit note records on the client and sends them to the remote data layer;
 * it also deletes, fetches and checks notes there. A record is assembled in order. First attach
 * the filled master to the current entity, then attach each filled details object, then append the
 * entity to the list, which starts a new one. Each step swaps in a fresh object so the caller
 * fills the next one from scratch. InsertDebitCreditRegister1A serialises the whole list to bytes
 * and sends it in one call. The server calls share one retry pattern: socket failures prompt for a
 * retry, and other failures are reported and return the initial value.
 */
using System;
using System.Data;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Net.Sockets;
using BrasatiaException;
using GSTEntity;

/*Start : Class is  used to handle the Bll functions related to GSTR-1A DebitCredit Note register */
namespace GSTBLL
{
    public class GSTR1A_DebitCreditNoteRegister_BLL : bll_UtilFunction
    {
        #region ⦠Global Variable Declaration ⦠

        #region  - .Net Controls Variable -
        DialogResult dr;
        #endregion  - .Net Controls Variable -

        #region  - BrasatiaException Variable -
        BrasatiaException.BrasatiaException webex;
        #endregion  - BrasatiaException Variable -

        #region  - SuperType Variable -
        /// <summary>
        /// Records waiting to be sent. Entries are added by AddDebitCreditNoteRegisterRecord1A and
        /// no method here removes them, so a second insert on the same instance sends the earlier
        /// records again.
        /// </summary>
        List<EntityPChild> DebitCreditNoteRegisterList;
        /// <summary>
        /// The record being built. Masters and details attach to it until it is appended to the
        /// list.
        /// </summary>
        EntityPChild dcnrEntity;
        /// <summary>
        /// Public so the caller can fill its fields before calling the matching Add method. After
        /// that call the field holds a new, empty object.
        /// </summary>
        public GSTR1A_DebitCreditNoteMaster DataGSTR1A_DebitCreditNoteMaster;
        public GSTR1A_DebitCreditNoteDetails DataGSTR1A_DebitCreditNoteDetails;
        #endregion  - SuperType Variable -

        #endregion ⦠Global Variable Declaration ⦠

        #region ⦠Constructor ⦠

        /// <summary>
        /// this is constructor of Debit Credit Note.
        /// </summary>
        public GSTR1A_DebitCreditNoteRegister_BLL()
        {
            // All four fields start non-null, so the Add methods can be called right after
            // construction.
            DebitCreditNoteRegisterList = new List<EntityPChild>();
            dcnrEntity = new EntityPChild();
            DataGSTR1A_DebitCreditNoteMaster = new GSTR1A_DebitCreditNoteMaster();
            DataGSTR1A_DebitCreditNoteDetails = new GSTR1A_DebitCreditNoteDetails();
        }
        #endregion Constructor

        #region Call AddGSTR1A_DebitCreditNoteRegisterMaster Function
        /// <summary>
        /// This is a Function to Call AddGSTR1A_DebitCreditNoteRegisterMaster.
        /// </summary>
        public void AddGSTR1A_DebitCreditNoteRegisterMaster()
        {
            // Attaches the current master to dcnrEntity before the field is replaced, so the
            // master's fields must be filled before this call.
            AssocEntityPChildDETAILPMaster<EntityPChild, GSTR1A_DebitCreditNoteMaster>.Add(dcnrEntity, DataGSTR1A_DebitCreditNoteMaster);
            DataGSTR1A_DebitCreditNoteMaster = new GSTR1A_DebitCreditNoteMaster();
        }
        #endregion Call AddGSTR1A_DebitCreditNoteRegisterMaster Function

        #region Call AddGSTR1A_DebitCreditNoteDetails Function
        /// <summary>
        /// This is a Function to Call AddGSTR1A_DebitCreditNoteDetails.
        /// </summary>
        public void AddGSTR1A_DebitCreditNoteDetails()
        {
            // Details go through EntityPChild.GetEntityPChild(dcnrEntity) and belong to the record
            // being built. Any added before AddDebitCreditNoteRegisterRecord1A are part of that
            // record.
            AssocEntityPChildDETAILPChild<EntityPChild, GSTR1A_DebitCreditNoteDetails>.Add(EntityPChild.GetEntityPChild(dcnrEntity), DataGSTR1A_DebitCreditNoteDetails);
            DataGSTR1A_DebitCreditNoteDetails = new GSTR1A_DebitCreditNoteDetails();
        }
        #endregion Call AddGSTR1A_DebitCreditNoteDetails Function

        #region Call AddDebitCreditNoteRegisterRecord1A Function
        /// <summary>
        /// This is a Function to Call AddDebitCreditNoteRegisterRecord1A.
        /// </summary>
        public void AddDebitCreditNoteRegisterRecord1A()
        {
            // Appending before replacing keeps the finished entity, with its master and details,
            // in the list. Anything added after this goes to the new entity.
            ListManipulation<EntityPChild>.Add(DebitCreditNoteRegisterList, dcnrEntity);
            dcnrEntity = new EntityPChild();
        }
        #endregion Call AddDebitCreditNoteRegisterRecord1A Function

        #region Call InsertDebitCreditRegister1A Function
        /// <summary>
        /// this function is to add the Debit Credit Note
        /// </summary>
        /// <returns>true if the note register is saved</returns>
        public bool InsertDebitCreditRegister1A(out BrasatiaException.BrasatiaException webexception)
        {

            bool isSuccess = false;
            webexception = new BrasatiaException.BrasatiaException();

            do
            {

                try
                {
                    // Serialised inside the try, so a serialisation failure is reported through
                    // SetException and returns false. Each retry serialises the list again.
                    byte[] buffer = ListManipulation<EntityPChild>.EntityToByte(DebitCreditNoteRegisterList);

                    remoteProxy = new GSTDALC.GetRemotClassObject();

                    // True only when the data layer reports success. webexception is passed by ref
                    // and may come back replaced.
                    isSuccess = remoteProxy.CreditDebitMaster_DALC_InsertCreditDebitNote1A(buffer, ref webexception);

                    UtilityBLL.ReleaseComObject(remoteProxy);

                    break;
                }
                catch (SocketException se)
                {
                    dr = ShowMessageSrvConn();
                    if (dr == DialogResult.Retry)
                        dr = DialogResult.Retry;
                    else
                        ExitApplication();
                }
                catch (Exception ex)
                {
                    // Only socket failures prompt for a retry. Other failures are reported, and
                    // the loop stops.
                    DialogResult dialogResult = UtilityBLL.SetException(this, ex, _BLLConstants.cst_AddGSTR1A_DebitCreditNoteDetails);
                    dr = DialogResult.None;
                    continue;
                }

            } while (dr == DialogResult.Retry);

            return isSuccess;

        }
        #endregion Call InsertDebitCreditRegister1A Function

        #region Call DeleteCreditDebitNoteRegister1A Function
        /// <summary>
        /// this function is to delete the Debit Credit Note register
        /// </summary>
        /// <returns>true if the note register is deleted</returns>
        public bool DeleteCreditDebitNoteRegister1A(out BrasatiaException.BrasatiaException webexception)
        {

            bool isSuccess = false;

            webexception = new BrasatiaException.BrasatiaException();

            do
            {

                try
                {
                    remoteProxy = new GSTDALC.GetRemotClassObject();

                    // No id is passed from this class; the call sends only the error object.
                    isSuccess = remoteProxy.DALC_DeleteCreditDebitRegisterMaster1A(ref webexception);

                    UtilityBLL.ReleaseComObject(remoteProxy);

                    break;
                }
                catch (SocketException se)
                {
                    dr = ShowMessageSrvConn();
                    if (dr == DialogResult.Retry)
                        dr = DialogResult.Retry;
                    else
                        ExitApplication();
                }
                catch (Exception ex)
                {
                    DialogResult dialogResult = UtilityBLL.SetException(this, ex, _BLLConstants.cst_Delete);
                    dr = DialogResult.None;
                    continue;
                }

            } while (dr == DialogResult.Retry);

            return isSuccess;

        }
        #endregion Call DeleteCreditDebitNoteRegister1A Function

        #region Call GetDrCrData1A Function
        /// <summary>
        /// get the Information for debit and credit note register.
        /// </summary>
        public DataSet GetDrCrData1A(long InvoiceId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet DataSet_BAL = UtilityBLL.SetDataSetAsNull();
            webexception = new BrasatiaException.BrasatiaException();

            do
            {
                try
                {
                    remoteProxy = new GSTDALC.GetRemotClassObject();

                    // InvoiceId is passed through unchanged to the data layer.
                    DataSet_BAL = remoteProxy.DALC_GetDrCrData1A(InvoiceId, ref webexception);

                    UtilityBLL.ReleaseComObject(remoteProxy);

                    break;
                }
                catch (SocketException se)
                {
                    dr = ShowMessageSrvConn();
                    if (dr == DialogResult.Retry)
                        dr = DialogResult.Retry;
                    else
                        ExitApplication();
                }
                catch (Exception ex)
                {
                    UtilityBLL.SetException(this, ex, _BLLConstants.cst_GetDrCrData1A);
                    dr = DialogResult.None;
                    continue;
                }

            } while (dr == DialogResult.Retry);

            // On failure this is the value from SetDataSetAsNull.
            return DataSet_BAL;

        }
        #endregion Call GetDrCrData1A Function

        #region Call IfNoteExist1A Function
        /// <summary>
        /// this fuction is used to check the already exist from Debit and Credit Note..
        /// </summary>
        public bool IfNoteExist1A(long NoteId, string NoteNo, double PartyId, double AssesseeId, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {

            bool isSuccess = false;            
            webexception = new BrasatiaException.BrasatiaException();

            do
            {

                try
                {
                    remoteProxy = new GSTDALC.GetRemotClassObject();

                    // NoteNo and the ids go to the data layer unchanged. A reported failure also
                    // gives false, so false alone does not prove the note is absent.
                    isSuccess = remoteProxy.GST_CreditDebitRegisterMaster_DALC_IfNoteExist1A(NoteId, NoteNo, PartyId, AssesseeId, PremiseId, ref webexception);

                    UtilityBLL.ReleaseComObject(remoteProxy);

                    break;
                }
                catch (SocketException se)
                {
                    dr = ShowMessageSrvConn();
                    if (dr == DialogResult.Retry)
                        dr = DialogResult.Retry;
                    else
                        ExitApplication();
                }
                catch (Exception ex)
                {
                    DialogResult dialogResult = UtilityBLL.SetException(this, ex, _BLLConstants.cst_ErrAssDegnExist);
                    dr = DialogResult.None;
                    continue;
                }

            } while (dr == DialogResult.Retry);

            return isSuccess;
        }
        #endregion Call IfNoteExist1A Function
    }
}

/*End : Class is  used to handle the Bll functions related to GSTR-1A DebitCredit Note register */
