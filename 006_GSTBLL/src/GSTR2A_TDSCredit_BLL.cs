/*
 * Collects GSTR2A_TDSCredit records into a list and sends it to the server for insert or update,
 * and reads the stored data back as DataSets. A caller fills DataEntGSTR2A_TDSCredit and converts
 * it into ObjEPC with AddDataEntGSTR2A_TDSCredit_ToObjEPC_Parent. AddObjEPC_TolstEPC then lists
 * that record and starts a new one. Insert and Update serialize the whole list, and each remote
 * call opens and closes its own connection inside a retry loop driven by the dialog answer held in
 * Option.
 */
using System;
using System.Collections.Generic;
using GSTEntity;
using BrasatiaException;

using System.Data;

namespace GSTBLL
{
    public class GSTR2A_TDSCredit_BLL : bll_UtilFunction
    {
        BrasatiaException.BrasatiaException webexception;
        System.Windows.Forms.DialogResult Option;
        /// <summary>
        /// Public, so callers can reach the record being built. It is replaced by a new object
        /// after each AddObjEPC_TolstEPC.
        /// </summary>
        public EntityPChild ObjEPC;
        /// <summary>
        /// No method exposes this list and nothing removes entries, so Insert and Update both send
        /// every record listed since construction.
        /// </summary>
        private List<EntityPChild> lstEPC;
        public GSTR2A_TDSCredit DataEntGSTR2A_TDSCredit;
        /// <summary>
        /// All three fields start non-null, so the staging methods can be called straight after
        /// construction.
        /// </summary>
        public GSTR2A_TDSCredit_BLL()
        {
            this.lstEPC = new List<EntityPChild>();
            this.ObjEPC = new EntityPChild();
            this.DataEntGSTR2A_TDSCredit = new GSTR2A_TDSCredit();
        }
        /// <summary>
        /// Only the parent part of ObjEPC is filled here; this class has no child conversion. The
        /// entity field is then replaced by what GetDataEntGSTR2A_TDSCredit returns, so the next
        /// fill does not go into the object just converted.
        /// </summary>
        public void AddDataEntGSTR2A_TDSCredit_ToObjEPC_Parent()
        {
            ObjClassConversion.ConvertToEntityPChild(this.ObjEPC, this.DataEntGSTR2A_TDSCredit);
            DataEntGSTR2A_TDSCredit = ObjGSTR2A_TDSCreditDALC.GetDataEntGSTR2A_TDSCredit();
        }
        /// <summary>
        /// The current record is listed first and only then replaced. Reversing the two lines would
        /// list the new, unfilled object instead.
        /// </summary>
        public void AddObjEPC_TolstEPC()
        {
            clsListAdd.AddToList(this.lstEPC, this.ObjEPC);           
            this.ObjEPC = ObjClassConversion.CreateObjEPC();            
        }
        /// <summary>
        /// Returns the DALC's result, or false when no attempt succeeds. webexception is first set
        /// to a new object from createWeberrExc and is overwritten by the DALC call when that call
        /// is reached.
        /// </summary>
        public bool Insert(out BrasatiaException.BrasatiaException webexception)
        {
            bool Status = false;
            webexception = ObjClsCreateException.createWeberrExc();
            // Socket errors answered with Abort retry directly, and other answers call
            // startChildProcess and retry only on Retry. General errors retry only if error
            // returns Retry.
            do
            {
                try
                {
                    
                    byte[] Array = clsBinarySerializer.SerializeToArray(lstEPC);
                    remoteProxy = ObjConnectionString.OpenConnection();
                    Status = ObjGSTR2A_TDSCreditDALC.Insert(remoteProxy, Array, out webexception);
                    ObjConnectionString.CloseConnection(remoteProxy);
                    break;
                }
                catch (System.Net.Sockets.SocketException ex)
                {
                    Option = connSocketException();
                    if (Option == System.Windows.Forms.DialogResult.Abort)
                    {
                        Option = System.Windows.Forms.DialogResult.Retry;
                    }
                    else
                    {
                        startChildProcess();
                    }
                }
                catch (Exception ex)
                {
                    Option = error(ex, "Input Can Not Be Saved.");
                }
            }
            while (Option == System.Windows.Forms.DialogResult.Retry);
            return Status;
        }
        /// <summary>
        /// Sends the same list as Insert, so which records are updated depends only on the Add
        /// calls made on this instance.
        /// </summary>
        public bool Update(out BrasatiaException.BrasatiaException webexception)
        {
            bool Status = false;
            webexception = ObjClsCreateException.createWeberrExc();
            do
            {
                try
                {

                    byte[] Array = clsBinarySerializer.SerializeToArray(lstEPC);
                    remoteProxy = ObjConnectionString.OpenConnection();
                    Status = ObjGSTR2A_TDSCreditDALC.Update(remoteProxy, Array, out webexception);
                    ObjConnectionString.CloseConnection(remoteProxy);
                    break;
                }
                catch (System.Net.Sockets.SocketException ex)
                {
                    Option = connSocketException();
                    if (Option == System.Windows.Forms.DialogResult.Abort)
                    {
                        Option = System.Windows.Forms.DialogResult.Retry;
                    }
                    else
                    {
                        startChildProcess();
                    }
                }
                catch (Exception ex)
                {
                    // The loop repeats only when error returns Retry.
                    Option = error(ex, "Edit Can Not Saved.");
                }
            }
            while (Option == System.Windows.Forms.DialogResult.Retry);
            return Status;
        }

        /// <summary>
        /// The ref webexception passed in is overwritten before the first attempt. When no attempt
        /// succeeds, the DataSet from InitiateDatatable is returned.
        /// </summary>
        public DataSet GetGSTR2A_TDSCreditData(double AssesseeId, double PremiseId, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = ObjClsPublicDatatable.InitiateDatatable();
            webexception = ObjClsCreateException.createWeberrExc();
            do
            {
                try
                {
                    remoteProxy = ObjConnectionString.OpenConnection();
                    ds = ObjGSTR2A_TDSCreditDALC.GetGSTR2A_TDSCreditData(remoteProxy, AssesseeId, PremiseId, Fyear, Monthid, out webexception);
                    ObjConnectionString.CloseConnection(remoteProxy);
                    break;
                }
                catch (System.Net.Sockets.SocketException ex)
                {
                    Option = connSocketException();
                    if (Option == System.Windows.Forms.DialogResult.Abort)
                    {
                        Option = System.Windows.Forms.DialogResult.Retry;
                    }
                    else
                    {
                        startChildProcess();
                    }
                }
                catch (Exception ex)
                {
                    Option = error(ex, "Male Can Not Completed.");
                }
            }
            while (Option == System.Windows.Forms.DialogResult.Retry);
            return ds;
        }

        /// <summary>
        /// Same parameters, loop and failure result as GetGSTR2A_TDSCreditData, but calls the
        /// DALC's comparison query.
        /// </summary>
        public DataSet GetGSTR2A_TDSCreditDataForCompare(double AssesseeId, double PremiseId, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = ObjClsPublicDatatable.InitiateDatatable();
            webexception = ObjClsCreateException.createWeberrExc();
            do
            {
                try
                {
                    remoteProxy = ObjConnectionString.OpenConnection();

                    ds = ObjGSTR2A_TDSCreditDALC.GetGSTR2A_TDSCreditDataForCompare(remoteProxy, AssesseeId, PremiseId, Fyear, Monthid, out webexception);
                    ObjConnectionString.CloseConnection(remoteProxy);
                    break;
                }
                catch (System.Net.Sockets.SocketException ex)
                {
                    Option = connSocketException();
                    if (Option == System.Windows.Forms.DialogResult.Abort)
                    {
                        Option = System.Windows.Forms.DialogResult.Retry;
                    }
                    else
                    {
                        startChildProcess();
                    }
                }
                catch (Exception ex)
                {
                    Option = error(ex, "Male Can Not Completed.");
                }
            }
            while (Option == System.Windows.Forms.DialogResult.Retry);
            return ds;
        }




    }
}
