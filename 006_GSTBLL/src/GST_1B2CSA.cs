/*
 * Collects detail rows into a list of EntityPChild and sends that list, serialized to one byte
 * array, through a remote data proxy to insert or update. It can also ask the proxy for a DataSet
 * filtered by return type, month, year, assessee and premise. Each class keeps one pending entity
 * and one data holder. The first Add method passes both to utill.GetBaseEntityValue and replaces
 * the holder, and the second appends the pending entity to the list and replaces it. Every remote
 * call takes the proxy from Getdbobj, hands it back through utill.Setdbobj only after success, and
 * on socket errors shows a dialog whose Yes answer stops the call while any other answer exits the
 * application.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using GSTEntity;
using BrasatiaException;
using System.Net.Sockets;
using System.IO.Compression;
using GSTDALC;
using System.Security.Cryptography;
using System.Runtime.CompilerServices;
using System.Runtime.Serialization.Formatters;

namespace GSTBLL
{
    /// <summary>
    /// Posts B2CSA rows in one remote insert. A caller fills DataGST_1B2CSA, calls AddGST_1B2CSA
    /// and then AddB2CSARecord for each row, and calls InsertGST_1B2CSARegister once the list holds
    /// them all.
    /// </summary>
    public class GST_1B2CSA_BLL: bll_UtilFunction
    {
        BrasatiaException.BrasatiaException obj_BrasatiaException;
        /// <summary>
        /// Holds the last answer to the socket-error dialog; it lives on the instance, so it
        /// carries over between calls, and the do-while loops test it.
        /// </summary>
        DialogResult _ErrDialog;

        /// <summary>
        /// Public and never cleared here, so an insert after an earlier one sends the earlier rows
        /// again along with any new ones.
        /// </summary>
        public List<EntityPChild> B2CSAList;
        EntityPChild oB2CSA;
        public GST_1B2CSA DataGST_1B2CSA;
        public GST_1B2CSA_BLL()
        {
            B2CSAList = new List<EntityPChild>();
            oB2CSA = new EntityPChild();
            DataGST_1B2CSA = new GST_1B2CSA();
        }
        #region Add Property
        public void AddGST_1B2CSA()
        {
            // The pending entity and the filled holder go to the utility together; the holder is
            // then replaced with the one utill.GetGST_1B2CSA returns, so the next row is filled
            // into that object.
            utill.GetBaseEntityValue(oB2CSA, DataGST_1B2CSA);
            DataGST_1B2CSA = utill.GetGST_1B2CSA();

        }
        public void AddB2CSARecord()
        {
            utill.AddEntityPChildToList(B2CSAList, oB2CSA);
            // After the append the field points at the entity utill.GetEntityPChild returns, so
            // the next row is built on that object instead of the one just listed.
            oB2CSA = utill.GetEntityPChild();

        }
        #endregion

        #region Insert
        public bool InsertGST_1B2CSARegister(out BrasatiaException.BrasatiaException webexception)
        {//29/01/2018

            bool result = false;

            // An out parameter has to be assigned on every path, so it starts at NONE_ERROR before
            // being passed by ref for the remote call to set.
            webexception = Error.NONE_ERROR;

            do
            {
                try
                {
                    // All listed rows are serialized into one byte array and sent in a single
                    // call; no check for an empty list is made first.
                    byte[] param = utill.ListToByteArray(B2CSAList);
                    remoteProxy = Getdbobj();

                    result = remoteProxy.GST_1B2CSA_DALC_GST_B2CSARegister(param, ref webexception);

                    // Reached only when the remote call returns, so the proxy goes back through
                    // utill.Setdbobj only after success.
                    utill.Setdbobj(remoteProxy);
                    break;
                }
                catch (SocketException e)
                {
                    // Yes ends the loop with result still false; any other answer goes to ExitApp.
                    _ErrDialog = ShowSocketErrorMessage();
                    if (_ErrDialog == System.Windows.Forms.DialogResult.Yes)
                    {
                        break;

                    }
                    else
                    {
                        ExitApp();
                    }

                }
                catch (Exception e)
                {
                    DialogResult retrst = utill.ShowCommonErrorMessage(this, e, "GST_1B2CSA_BLL.cs" + " AT- ");
                }
            } while (_ErrDialog == System.Windows.Forms.DialogResult.Retry);



            return result;

        }
        #endregion
    }//Class End

    /// <summary>
    /// Uses the same collect-then-send flow for HSN summary rows, plus a fetch by return type,
    /// period, assessee and premise; lstEPC is private, so rows reach it only through
    /// AddObjEPC_TolstEPC.
    /// </summary>
    public class GST_1RHSNSummary_OutSup_BLL: bll_UtilFunction
    {
        BrasatiaException.BrasatiaException obj_BrasatiaException;
        DialogResult _ErrDialog;
        public EntityPChild ObjEPC;
        List<EntityPChild> lstEPC;
        public GST_1RHSNSummary_OutSup DataEntGST_1RHSNSummary_OutSup;
        public GST_1RHSNSummary_OutSup_BLL()
        {
            lstEPC = new List<EntityPChild>();
            ObjEPC = new EntityPChild();
            DataEntGST_1RHSNSummary_OutSup = new GST_1RHSNSummary_OutSup();

        }

        public void AddDataEntGST_1RHSNSummary_OutSup_ToObjEPC_Parent()
        {
            utill.GetBaseEntityValue(ObjEPC, DataEntGST_1RHSNSummary_OutSup);
            DataEntGST_1RHSNSummary_OutSup = utill.GetGST_1RHSNSummary_OutSup();

        }
        public void AddObjEPC_TolstEPC()
        {
            utill.AddEntityPChildToList(lstEPC, ObjEPC);
            ObjEPC = utill.GetEntityPChild();

        }

        public bool InsertGST_1RHSNSummary_OutSup(out BrasatiaException.BrasatiaException webexception)
        {
            bool result = false;

            webexception = Error.NONE_ERROR;

            do
            {
                try
                {
                    byte[] param = utill.ListToByteArray(lstEPC);
                    remoteProxy = Getdbobj();

                    result = remoteProxy.GST_1RHSNSummary_OutSup_DALC_InsertGST_1RHSNSummary_OutSup(param, ref webexception);

                    utill.Setdbobj(remoteProxy);
                    break;
                }
                catch (SocketException e)
                {
                    _ErrDialog = ShowSocketErrorMessage();
                    if (_ErrDialog == System.Windows.Forms.DialogResult.Yes)
                    {
                        break;

                    }
                    else
                    {
                        ExitApp();
                    }

                }
                catch (Exception e)
                {
                    DialogResult retrst = utill.ShowCommonErrorMessage(this, e, "GST_1RHSNSummary_OutSup_BLL.cs" + " AT- ");
                }
            } while (_ErrDialog == System.Windows.Forms.DialogResult.Retry);



            return result;

        }
        //methods are used to get the HSN records 
        public DataSet GetGST_1RHSNSummary_OutSuplist(int pm_ReturnType, int pm_Month, int pm_Fyear, double pm_AssesseeId, double pm_PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {//31/01/2018
            // Starts as an empty DataSet, which is what the caller gets when the socket dialog is
            // answered Yes or a general exception ends the loop.
            DataSet result = new DataSet();
            webexception = Error.NONE_ERROR;
            do
            {
                try
                {
                    remoteProxy = Getdbobj();

                    result = remoteProxy.GST_1RHSNSummary_OutSup_DALC_GetDataGST_1RHSNSummary_OutSupList(pm_ReturnType,pm_Month,  pm_Fyear,  pm_AssesseeId,pm_PremiseId,  ref webexception);

                    utill.Setdbobj(remoteProxy);
                    break;
                }
                catch (SocketException e)
                {
                    _ErrDialog = ShowSocketErrorMessage();

                    if (_ErrDialog == System.Windows.Forms.DialogResult.Yes)
                    {
                        break;
                    }
                    else
                    {
                        ExitApp();
                    }

                }
                catch (Exception e)
                {
                    DialogResult retrst = utill.ShowCommonErrorMessage(this, e, "GST_1RHSNSummary_OutSup_BLL.cs" + " AT- ");
                }
            }
            while (_ErrDialog == System.Windows.Forms.DialogResult.Retry);

            return result;
        }

        public bool UpdateHSNSummary( out BrasatiaException.BrasatiaException webexception)
        {

            bool result = false;

            webexception = Error.NONE_ERROR;

            do
            {
                try
                {
                    // Update serializes the same lstEPC that InsertGST_1RHSNSummary_OutSup sends,
                    // so both act on whatever rows were appended so far.
                    byte[] param = utill.ListToByteArray(lstEPC);
                    remoteProxy = Getdbobj();

                    result = remoteProxy.GST_1RHSNSummary_OutSup_DALC_UpdateHSNSummary(param, ref webexception);

                    utill.Setdbobj(remoteProxy);
                    break;
                }
                catch (SocketException e)
                {
                    _ErrDialog = ShowSocketErrorMessage();
                    if (_ErrDialog == System.Windows.Forms.DialogResult.Yes)
                    {
                        break;

                    }
                    else
                    {
                        ExitApp();
                    }

                }
                catch (Exception e)
                {
                    DialogResult retrst = utill.ShowCommonErrorMessage(this, e, "GST_1RHSNSummary_OutSup_BLL.cs" + " AT- ");
                }
            } while (_ErrDialog == System.Windows.Forms.DialogResult.Retry);



            return result;

        }
    }//Class End
}//Name Space End
