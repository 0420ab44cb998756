/*
 * Six classes each gather detail rows into a list of EntityPChild and send that list, serialized
 * to one byte array, to a remote data proxy for insert or update. Most of them also fetch a
 * DataSet by month and year and, for most fetches, by assessee and premise. Building rows needs a
 * fixed order: fill the public data holder, call its Add method to pass holder and pending entity
 * to utill.GetBaseEntityValue and replace the holder, then call the matching record method to
 * append the pending entity and replace it. Every remote call takes the proxy from Getdbobj, hands
 * it back through utill.Setdbobj after success, and on a socket error shows a dialog whose Yes
 * answer stops the call while any other answer exits the application.
 */
using System;
using System.Data;
using System.Collections.Generic;
using System.Net.Sockets;
using System.Windows.Forms;
using GSTEntity;
using BrasatiaException;
using System.IO.Compression;
using GSTDALC;
using System.Security.Cryptography;
using System.Runtime.CompilerServices;
using System.Runtime.Serialization.Formatters;


namespace GSTBLL
{
   /// <summary>
   /// Offers only insert and update; both send lstEPC, which is private, so rows get in solely
   /// through AddObjEPC_TolstEPC.
   /// </summary>
   public  class gstr2_tdscredit_BLL :bll_UtilFunction
    {
        BrasatiaException.BrasatiaException obj_BrasatiaException;
        /// <summary>
        /// Set only by the socket-error handlers below; the do-while conditions test it for Retry,
        /// and because it is a field its value outlives a single call.
        /// </summary>
        DialogResult _ErrDialog;

        public EntityPChild ObjEPC;
        /// <summary>
        /// Grows by one entity per AddObjEPC_TolstEPC call and is never emptied in this class.
        /// </summary>
        List<EntityPChild> lstEPC;
        public gstr2_tdscredit DataEntgstr2_tdscredit;
        public gstr2_tdscredit_BLL()
        {
            // Creating the list, pending entity and holder here lets a caller fill
            // DataEntgstr2_tdscredit straight after construction.
            lstEPC = new List<EntityPChild>();
            ObjEPC = new EntityPChild();
            DataEntgstr2_tdscredit = new gstr2_tdscredit();

        }
        public void AddDataEntgstr2_tdscredit_ToObjEPC_Parent()
        {
            utill.GetBaseEntityValue(ObjEPC, DataEntgstr2_tdscredit);
            // The holder just used is replaced by what utill.Getgstr2_tdscredit returns, so the
            // next row starts in that object; call this before AddObjEPC_TolstEPC for the same
            // row.
            DataEntgstr2_tdscredit = utill.Getgstr2_tdscredit();
        }
        public void AddObjEPC_TolstEPC()
        {
            utill.AddEntityPChildToList(lstEPC, ObjEPC);
            // Example: three rounds of fill, AddDataEntgstr2_tdscredit_ToObjEPC_Parent and this
            // call leave three entities in lstEPC, and Insert then sends all three in one byte
            // array.
            ObjEPC = utill.GetEntityPChild();

        }
        public bool Insert(out BrasatiaException.BrasatiaException webexception)
        {
            // Remains false unless the remote call returns; a socket error answered Yes or a
            // general exception leaves it false.
            bool result = false;

            webexception = Error.NONE_ERROR;

            do
            {
                try
                {
                    // Serialization happens inside the try, so a failure in utill.ListToByteArray
                    // is caught by the general handler rather than escaping to the caller.
                    byte[] param = utill.ListToByteArray(lstEPC);
                   remoteProxy = Getdbobj();

                    result = remoteProxy.gstr2_tdscredit_DALC_Insertgstr2_tdscredit(param, ref webexception);

                    // Skipped when the call throws, so a failed call never returns the proxy
                    // through utill.Setdbobj.
                    utill.Setdbobj(remoteProxy);
                    // A completed call leaves the loop at once, whatever _ErrDialog holds.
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
                        // Every answer other than Yes reaches ExitApp.
                        ExitApp();
                    }

                }
                catch (Exception e)
                {
                    // The dialog's answer is ignored; the loop repeats only if _ErrDialog still
                    // holds Retry from an earlier socket error, otherwise result stays false.
                    DialogResult retrst = utill.ShowCommonErrorMessage(this, e, "gstr2_tdscredit.cs" + " AT- ");
                }
            } while (_ErrDialog == System.Windows.Forms.DialogResult.Retry);



            return result;

        }

        public bool Update(out BrasatiaException.BrasatiaException webexception)
        {

            bool result = false;

            webexception = Error.NONE_ERROR;

            do
            {
                try
                {
                    // Update resends the whole accumulated list, the same bytes Insert would send
                    // for the same rows.
                    byte[] param = utill.ListToByteArray(lstEPC);
                    remoteProxy = Getdbobj();

                    result = remoteProxy.gstr2_tdscredit_DALC_Update(param, ref webexception);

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
                    DialogResult retrst = utill.ShowCommonErrorMessage(this, e, "gstr2_tdscredit.cs" + " AT- ");
                }
            } while (_ErrDialog == System.Windows.Forms.DialogResult.Retry);



            return result;





        }
    }//class

   /// <summary>
   /// Collects ITC received rows for one register insert and reads them back by month and year
   /// only.
   /// </summary>
   public class GST_2ITCReceived_BLL : bll_UtilFunction
    {
        BrasatiaException.BrasatiaException obj_BrasatiaException;
        DialogResult _ErrDialog;
        /// <summary>
        /// Public, so callers can also inspect or change the rows after they have been appended.
        /// </summary>
        public List<EntityPChild> ITCReceivedList;
        /// <summary>
        /// Private pending entity; AddGST_2ITCReceived passes it to utill.GetBaseEntityValue, and
        /// AddITCReceivedRecord moves it into ITCReceivedList.
        /// </summary>
        EntityPChild oITCReceived;

        public GST_2ITCReceived DataGST_2ITCReceived;

        public GST_2ITCReceived_BLL()
        {
            ITCReceivedList = new List<EntityPChild>();
            oITCReceived = new EntityPChild();
            DataGST_2ITCReceived = new GST_2ITCReceived();
        }
        #region 24/10/2017 
        public void AddGST_2ITCReceived()
        {
            utill.GetBaseEntityValue(oITCReceived, DataGST_2ITCReceived);
            // utill.GetGST_2ITCReceived supplies the next holder, so a reference kept to the old
            // DataGST_2ITCReceived no longer matches the field.
            DataGST_2ITCReceived = utill.GetGST_2ITCReceived();


        }
        public void AddITCReceivedRecord()
        {
            utill.AddEntityPChildToList(ITCReceivedList, oITCReceived);
            oITCReceived = utill.GetEntityPChild();

        }
        #endregion

        #region Insert, Update and Get
        //Insert
        public bool InsertGST2ITCReceivedRegister(out BrasatiaException.BrasatiaException webexception)
        {

            bool result = false;

            // Assigned first because an out parameter must be set before return; the remote call
            // may then overwrite it through ref.
            webexception = Error.NONE_ERROR;

            do
            {
                try
                {
                    byte[] param = utill.ListToByteArray(ITCReceivedList);
                    remoteProxy = Getdbobj();

                    // result carries the proxy's own true or false; after a socket error answered
                    // Yes the method returns false even though the call's outcome is unknown.
                    result = remoteProxy.GST2ITCReceived_DALC_ITCReceivedRegister(param, ref webexception);

                    utill.Setdbobj(remoteProxy);
                    break;
                }
                catch (SocketException e)
                {
                    _ErrDialog = ShowSocketErrorMessage();
                    if (_ErrDialog == System.Windows.Forms.DialogResult.Yes)
                    {
                        // Breaking here leaves result false and the list untouched, so the same
                        // rows can be sent again by a later call.
                        break;

                    }
                    else
                    {
                        ExitApp();
                    }

                }
                catch (Exception e)
                {
                    DialogResult retrst = utill.ShowCommonErrorMessage(this, e, "gst_2ITCReceived_BLL.cs" + " AT- ");
                }
            } while (_ErrDialog == System.Windows.Forms.DialogResult.Retry);



            return result;

        }



        //Get data
        public DataSet GetData(int MonthId, int Fyear,  ref BrasatiaException.BrasatiaException webexception)
        {
            // An empty DataSet rather than null is returned when no remote call completes, so
            // callers can read its Tables without a null check.
            DataSet  result = new DataSet();
            // Although webexception is passed by ref, the incoming value is overwritten here, so
            // only what the remote call sets comes back.
            webexception = Error.NONE_ERROR;
            do
            {
                try
                {
                    remoteProxy = Getdbobj();
                  
                    // Only MonthId and Fyear are forwarded, in that order; no assessee or premise
                    // is passed.
                    result = remoteProxy.DALC_GetITCReceivedData(MonthId,Fyear, ref webexception);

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
                    DialogResult retrst = utill.ShowCommonErrorMessage(this, e, "GST_2ITCReceived_BLL.cs" + " AT- ");
                }
            }
            while (_ErrDialog == System.Windows.Forms.DialogResult.Retry);

            return result;
        }




      
        #endregion

    }//Class End

   /// <summary>
   /// Collects AISDCreditReceived rows for insert or update and fetches a comparison list by
   /// assessee, premise, year and month.
   /// </summary>
   public class GST_2AISDCreditReceived_BLL : bll_UtilFunction
    {

        BrasatiaException.BrasatiaException obj_BrasatiaException;
        DialogResult _ErrDialog;
        /// <summary>
        /// Private and never cleared, so InsertISDCreditReceived and UpdateISDCreditReceived each
        /// send every row appended since construction.
        /// </summary>
        List<EntityPChild> AISDCreditReceivedList;
        EntityPChild oAISDCreditReceived;

        public GST_2AISDCreditReceived DataGST_2AISDCreditReceived;

        public GST_2AISDCreditReceived_BLL()
        {
            AISDCreditReceivedList = new List<EntityPChild>();
            oAISDCreditReceived = new EntityPChild();
            DataGST_2AISDCreditReceived = new GST_2AISDCreditReceived();
        }



        #region 26/10/2017
        public void AddGST_2AISDCreditReceived()
        {
            utill.GetBaseEntityValue(oAISDCreditReceived, DataGST_2AISDCreditReceived);
            // Replaced by the holder from utill.GetGST_2AISDCreditReceived; call
            // AddGST_2AISDCreditReceivedRecord afterwards to move the pending entity into the
            // list.
            DataGST_2AISDCreditReceived = utill.GetGST_2AISDCreditReceived();

        }
        public void AddGST_2AISDCreditReceivedRecord()
        {
            utill.AddEntityPChildToList(AISDCreditReceivedList, oAISDCreditReceived);
            oAISDCreditReceived = utill.GetEntityPChild();
        }

        //Insert
        public bool InsertISDCreditReceived(out BrasatiaException.BrasatiaException webexception)
        {
            bool result = false;

            webexception = Error.NONE_ERROR;

            do
            {
                try
                {
                    // Example: after two append rounds the byte array holds both entities, and a
                    // single remote insert receives them.
                    byte[] param = utill.ListToByteArray(AISDCreditReceivedList);
                    remoteProxy = Getdbobj();

                    result = remoteProxy.GST_2AISDCreditReceived_DALC_Insert(param, ref webexception);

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
                    DialogResult retrst = utill.ShowCommonErrorMessage(this, e, "GST_2ISDCreditReceived_BLL.cs" + " AT- ");
                }
            } while (_ErrDialog == System.Windows.Forms.DialogResult.Retry);



            return result;

        }


        //Update
        public bool UpdateISDCreditReceived(out BrasatiaException.BrasatiaException webexception)
        {

            bool result = false;

            webexception = Error.NONE_ERROR;

            do
            {
                try
                {
                    byte[] param = utill.ListToByteArray(AISDCreditReceivedList);
                    remoteProxy = Getdbobj();

                    // Update and insert build identical parameters, so the choice between them is
                    // made by the caller, not by the data.
                    result = remoteProxy.GST_2AISDCreditReceived_DALC_Update(param, ref webexception);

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
                    DialogResult retrst = utill.ShowCommonErrorMessage(this, e, "GST_2ISDCreditReceived_BLL.cs" + " AT- ");
                }
            } while (_ErrDialog == System.Windows.Forms.DialogResult.Retry);



            return result;

        }

        //Get data
        public DataSet GetGSTR_2AISDListForCompare(double AssesseeId,double PremiseId,int Fyear,int MonthId,ref BrasatiaException.BrasatiaException webexception)
        {
            // Stays an empty DataSet if the socket dialog is answered Yes or a general exception
            // ends the loop.
            DataSet result = new DataSet();
            webexception = Error.NONE_ERROR;
            do
            {
                try
                {
                    remoteProxy = Getdbobj();

                    // Argument order is AssesseeId, PremiseId, Fyear, MonthId, matching this
                    // method's signature; swapping the two ints would not be caught by the
                    // compiler.
                    result = remoteProxy.GST_2AISDCreditReceived_DALC_GetISDListForCompare(AssesseeId, PremiseId, Fyear,MonthId, ref webexception);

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
                    DialogResult retrst = utill.ShowCommonErrorMessage(this, e, "GST_2ISDCreditReceived_BLL.cs" + " AT- ");
                }
            }
            while (_ErrDialog == System.Windows.Forms.DialogResult.Retry);

            return result;
        }
        #endregion 26/10/2017


    }//class

    /// <summary>
    /// Uses the same flow for ISDCreditReceived rows, with two fetches, a list and a comparison
    /// list, that take the same four filters.
    /// </summary>
    public class GST_2ISDCreditReceived_BLL : bll_UtilFunction
    {

        BrasatiaException.BrasatiaException obj_BrasatiaException;
        DialogResult _ErrDialog;
        List<EntityPChild> ISDCreditReceivedList;
        /// <summary>
        /// Private pending entity, passed with DataGST_2ISDCreditReceived to
        /// utill.GetBaseEntityValue and then appended by AddISDCreditReceivedRecord.
        /// </summary>
        EntityPChild oISDCreditReceived;

        public GST_2ISDCreditReceived DataGST_2ISDCreditReceived;
        public GST_2ISDCreditReceived_BLL()
        {
            ISDCreditReceivedList = new List<EntityPChild>();
            oISDCreditReceived = new EntityPChild();
            DataGST_2ISDCreditReceived = new GST_2ISDCreditReceived();
        }

        #region 25/10/2017
        public void AddGST_2ISDCreditReceived()
        {
            utill.GetBaseEntityValue(oISDCreditReceived, DataGST_2ISDCreditReceived);
            // The next holder comes from utill.GetGST_2ISDCreditReceived, so the caller fills the
            // replaced object for the following row.
            DataGST_2ISDCreditReceived = utill.GetGST_2ISDCreditReceived();

        }
        public void AddISDCreditReceivedRecord()
        {
            utill.AddEntityPChildToList(ISDCreditReceivedList, oISDCreditReceived);
            oISDCreditReceived = utill.GetEntityPChild();
        }

        //Insert
        public bool InsertISDCreditReceived(out BrasatiaException.BrasatiaException webexception)
        {
            // Defaults to false, the value returned whenever the loop is left without a completed
            // call.
            bool result = false;

            webexception = Error.NONE_ERROR;

            do
            {
                try
                {
                    byte[] param = utill.ListToByteArray(ISDCreditReceivedList);
                    remoteProxy = Getdbobj();

                    // Insert and update call differently prefixed proxy methods:
                    // ISDCreditReceived_DALC_InsertISDCreditReceived here and
                    // GST_2ISDCreditReceived_DALC_Update below, with the same byte array.
                    result = remoteProxy.ISDCreditReceived_DALC_InsertISDCreditReceived(param, ref webexception);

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
                    DialogResult retrst = utill.ShowCommonErrorMessage(this, e, "GST_2ISDCreditReceived_BLL.cs" + " AT- ");
                }
            } while (_ErrDialog == System.Windows.Forms.DialogResult.Retry);



            return result;

        }


        //Update
        public bool UpdateISDCreditReceived(out BrasatiaException.BrasatiaException webexception)
        {

            bool result = false;

            webexception = Error.NONE_ERROR;

            do
            {
                try
                {
                    byte[] param = utill.ListToByteArray(ISDCreditReceivedList);
                    remoteProxy = Getdbobj();

                    result = remoteProxy.GST_2ISDCreditReceived_DALC_Update(param, ref webexception);

                    // Returning the proxy sits after the call inside the try, so it is skipped
                    // whenever the update throws.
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
                    DialogResult retrst = utill.ShowCommonErrorMessage(this, e, "GST_2ISDCreditReceived_BLL.cs" + " AT- ");
                }
            } while (_ErrDialog == System.Windows.Forms.DialogResult.Retry);



            return result;

        }

        //Get data


        public DataSet GetGSTR_2ISDList(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            // A fresh DataSet is made per call; nothing is cached between GetGSTR_2ISDList calls.
            DataSet result = new DataSet();
            webexception = Error.NONE_ERROR;
            do
            {
                try
                {
                    remoteProxy = Getdbobj();

                    // AssesseeId and PremiseId are doubles and are forwarded unchanged, followed
                    // by Fyear and MonthId.
                    result = remoteProxy.GST_2ISDCreditReceived_DALC_GetISDList(AssesseeId, PremiseId, Fyear, MonthId, ref webexception);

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
                    DialogResult retrst = utill.ShowCommonErrorMessage(this, e, "GST_2ISDCreditReceived_BLL.cs" + " AT- ");
                }
            }
            while (_ErrDialog == System.Windows.Forms.DialogResult.Retry);

            return result;
        }
        #endregion

        /// <summary>
        /// Differs from GetGSTR_2ISDList only in the proxy method it calls; the filters and error
        /// handling are the same.
        /// </summary>
        public DataSet GetGSTR_2ISDListForCompare(double AssesseeId, double PremiseId, int Fyear,int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet result = new DataSet();
            webexception = Error.NONE_ERROR;
            do
            {
                try
                {
                    remoteProxy = Getdbobj();

                    result = remoteProxy.GST_2ISDCreditReceived_DALC_GetISDListForCompare(AssesseeId, PremiseId, Fyear, MonthId, ref webexception);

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
                    DialogResult retrst = utill.ShowCommonErrorMessage(this, e, "GST_2ISDCreditReceived_BLL.cs" + " AT- ");
                }
            }
            while (_ErrDialog == System.Windows.Forms.DialogResult.Retry);

            return result;
        }
    }//class

    /// <summary>
    /// Collects Intermediate4ITCReceived rows, inserts them as one register, and reads them back by
    /// month and year.
    /// </summary>
    public class GST_2Intermediate4ITCReceived_BLL: bll_UtilFunction
    {
        BrasatiaException.BrasatiaException obj_BrasatiaException;
        DialogResult _ErrDialog;
        /// <summary>
        /// Public list, so rows can be added or removed outside AddIntermediateRecord before the
        /// insert serializes it.
        /// </summary>
        public List<EntityPChild> Intermediate4ITCReceivedList;
        EntityPChild oIntermediate4ITCReceived;

        public GST_2Intermediate4ITCReceived DataGST_2Intermediate4ITCReceived;

        public GST_2Intermediate4ITCReceived_BLL()
        {
            Intermediate4ITCReceivedList = new List<EntityPChild>();
            oIntermediate4ITCReceived = new EntityPChild();
            DataGST_2Intermediate4ITCReceived = new GST_2Intermediate4ITCReceived();
        }
        #region 24/10/2017 
        public void AddGST_2IntermediateTable()
        {
            utill.GetBaseEntityValue(oIntermediate4ITCReceived, DataGST_2Intermediate4ITCReceived);
            // The replacement holder comes from utill.GetGST_2Intermediate and is the object the
            // caller fills for the next row.
            DataGST_2Intermediate4ITCReceived = utill.GetGST_2Intermediate();


        }
        public void AddIntermediateRecord()
        {
            utill.AddEntityPChildToList(Intermediate4ITCReceivedList, oIntermediate4ITCReceived);
            // Order per row: fill DataGST_2Intermediate4ITCReceived, call
            // AddGST_2IntermediateTable, then this method.
            oIntermediate4ITCReceived = utill.GetEntityPChild();

        }
        #endregion

        #region Insert, Update and Get
        //Insert
        public bool InsertGST2IntermediateRegister(out BrasatiaException.BrasatiaException webexception)
        {

            bool result = false;

            webexception = Error.NONE_ERROR;

            do
            {
                try
                {
                    // Like the other inserts, the byte array covers the whole list, so a list of N
                    // entities becomes one remote call, not N.
                    byte[] param = utill.ListToByteArray(Intermediate4ITCReceivedList);
                    remoteProxy = Getdbobj();

                    result = remoteProxy.GST_2IntermediateData_DALC_IntermediateData4ITCReceivedRegister(param, ref webexception);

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
                    DialogResult retrst = utill.ShowCommonErrorMessage(this, e, "GST_2Intermediate4ITCReceived_BLL.cs" + " AT- ");
                }
            } while (_ErrDialog == System.Windows.Forms.DialogResult.Retry);



            return result;

        }



        //Get data
        public DataSet GetData(int MonthId, int Fyear, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet result = new DataSet();
            webexception = Error.NONE_ERROR;
            do
            {
                try
                {
                    // A fresh proxy is fetched on each pass of the loop, including a repeated
                    // pass.
                    remoteProxy = Getdbobj();

                    // Only MonthId and Fyear reach the proxy, so rows are not narrowed by assessee
                    // or premise here.
                    result = remoteProxy.DALC_GetIntermediateData4ITCReceived(MonthId, Fyear, ref webexception);

                    utill.Setdbobj(remoteProxy);
                    break;
                }
                catch (SocketException e)
                {
                    // Yes leaves result as the empty DataSet; every other answer calls ExitApp.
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
                    DialogResult retrst = utill.ShowCommonErrorMessage(this, e, "GST_2Intermediate4ITCReceived_BLL.cs" + " AT- ");
                }
            }
            while (_ErrDialog == System.Windows.Forms.DialogResult.Retry);

            return result;
        }




        #endregion

    }//Class End

    /// <summary>
    /// Collects ATCSCreditReceived rows for insert or update and reads TCS credit data, plain or
    /// for comparison, by assessee, premise, year and month.
    /// </summary>
    public class GST_2ATCSCreditReceived_BLL : bll_UtilFunction
    {
        BrasatiaException.BrasatiaException obj_BrasatiaException;
        DialogResult _ErrDialog;
        /// <summary>
        /// Private; filled only by AddGST2A_TCSCreditRecord and read by both the insert and the
        /// update.
        /// </summary>
        List<EntityPChild> ATCSCreditReceivedList;
        EntityPChild oATCSCreditReceived;
        public GST_2ATCSCreditReceived DataGST_2ATCSCreditReceived;
        public GST_2ATCSCreditReceived_BLL()
        {
            // All three objects exist from construction, so the Add methods and the insert can run
            // without prior setup.
            ATCSCreditReceivedList = new List<EntityPChild>();
            oATCSCreditReceived = new EntityPChild();
            DataGST_2ATCSCreditReceived = new GST_2ATCSCreditReceived();
        }

        #region 27/10/2017
        public void AddGST2A_TCSCredit()
        {
            utill.GetBaseEntityValue(oATCSCreditReceived, DataGST_2ATCSCreditReceived);
            // Swaps in the holder from utill.GetGST_2ATCSCredit after the pending entity and old
            // holder went to utill.GetBaseEntityValue.
            DataGST_2ATCSCreditReceived = utill.GetGST_2ATCSCredit();

        }
        public void AddGST2A_TCSCreditRecord()
        {
            utill.AddEntityPChildToList(ATCSCreditReceivedList, oATCSCreditReceived);
            // Example: running fill, AddGST2A_TCSCredit and AddGST2A_TCSCreditRecord twice gives a
            // two-entity list, and calling the update then sends both.
            oATCSCreditReceived = utill.GetEntityPChild();
        }

        //Insert
        public bool InsertGST2A_TCSCreditReceived(out BrasatiaException.BrasatiaException webexception)
        {
            bool result = false;

            webexception = Error.NONE_ERROR;

            do
            {
                try
                {
                    byte[] param = utill.ListToByteArray(ATCSCreditReceivedList);
                    remoteProxy = Getdbobj();

                    // The proxy's return value becomes the method's result unchanged.
                    result = remoteProxy.GST_2ATCSCreditReceived_DALC_InsertTCSCredit(param, ref webexception);

                    utill.Setdbobj(remoteProxy);
                    break;
                }
                catch (SocketException e)
                {
                    // The dialog result is stored in the field, so it also decides whether the
                    // do-while repeats.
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
                    DialogResult retrst = utill.ShowCommonErrorMessage(this, e, "GST_2ATCSCreditReceived_BLL.cs" + " AT- ");
                }
            } while (_ErrDialog == System.Windows.Forms.DialogResult.Retry);



            return result;

        }
        //Update
        public bool UpdateGST2ATCSCreditReceived(out BrasatiaException.BrasatiaException webexception)
        {

            bool result = false;

            webexception = Error.NONE_ERROR;

            do
            {
                try
                {
                    byte[] param = utill.ListToByteArray(ATCSCreditReceivedList);
                    remoteProxy = Getdbobj();

                    // The update sends the same serialized list as InsertGST2A_TCSCreditReceived;
                    // no row is marked here as new or changed.
                    result = remoteProxy.GST_2ATCSCreditReceived_DALC_UpdateTCSCredit(param, ref webexception);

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
                    DialogResult retrst = utill.ShowCommonErrorMessage(this, e, "GST_2ATCSCreditReceived_BLL.cs" + " AT- ");
                }
            } while (_ErrDialog == System.Windows.Forms.DialogResult.Retry);



            return result;

        }
        public DataSet GetGST2ATCSCreditData(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet result = new DataSet();
            webexception = Error.NONE_ERROR;
            do
            {
                try
                {
                    remoteProxy = Getdbobj();

                    // On success the DataSet from the proxy replaces the empty one created above;
                    // otherwise that empty one is returned.
                    result = remoteProxy.DALC_GSTR2AGetTCSCreditData(AssesseeId, PremiseId, Fyear, MonthId, ref webexception);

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
                    DialogResult retrst = utill.ShowCommonErrorMessage(this, e, "GST_2ATCSCreditReceived_BLL.cs" + " AT- ");
                }
            }
            while (_ErrDialog == System.Windows.Forms.DialogResult.Retry);

            // An empty DataSet can come from a call that found nothing or from one that never
            // completed.
            return result;
        }

        #endregion

        /// <summary>
        /// Takes the same parameters and handling as GetGST2ATCSCreditData, but calls the proxy's
        /// ForCompare variant.
        /// </summary>
        public DataSet GetGST2ATCSCreditDataForCompare(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet result = new DataSet();
            webexception = Error.NONE_ERROR;
            do
            {
                try
                {
                    remoteProxy = Getdbobj();

                    result = remoteProxy.DALC_GSTR2AGetTCSCreditDataForCompare(AssesseeId, PremiseId, Fyear, MonthId, ref webexception);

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
                    // The string passed identifies this class's file in the common error message;
                    // the returned answer is not used.
                    DialogResult retrst = utill.ShowCommonErrorMessage(this, e, "GST_2ATCSCreditReceived_BLL.cs" + " AT- ");
                }
            }
            while (_ErrDialog == System.Windows.Forms.DialogResult.Retry);

            return result;
        }

    }//Class End



} //Name Sapce end
