/*
 * Queues GST_API_Authentication entities and sends them, compressed, to da_API_Authentication; it
 * also fetches stored rows back as a DataSet. A caller fills DataAPI_Authentication and calls
 * AddAPI_Authentication to attach it to ObjEPC. It then calls AddAPI_AuthenticationRecord to move
 * ObjEPC into API_AuthenticationList, and finally InsertAPI_AuthenticationRegister to send the
 * list. Both remote calls open a new Context on each attempt and repeat while the user answers Yes
 * to the error dialog.
 */
using GSTDALC;
using GSTEntity;
using GSTUtility;
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;

namespace GSTBLL
{
    using BrasatiaException = BrasatiaException.BrasatiaException;

    public class GST_API_Authentication_BLL : bll_UtilFunction
    {
        #region Declaration

        BrasatiaException webexception;

        /// <summary>
        /// Both retry loops share this field. Every catch branch overwrites it, and a successful
        /// pass leaves by break, so a Yes left over from an earlier call never causes an extra
        /// attempt.
        /// </summary>
        DialogResult retDialog;

        public List<EntityPChild> API_AuthenticationList;
        EntityPChild ObjEPC;
        public GST_API_Authentication DataAPI_Authentication;
        #endregion
        #region Constructor
        public GST_API_Authentication_BLL()
        {
            API_AuthenticationList = new List<EntityPChild>();
            ObjEPC = new EntityPChild();
            DataAPI_Authentication = new GST_API_Authentication();
        }
        #endregion

        #region Insert, Update, Delete
        public void AddAPI_Authentication()
        {
            Create_EntityPC(ObjEPC, DataAPI_Authentication);
            // With a new instance here, the caller's next field writes land on a fresh object and
            // not on the one just given to Create_EntityPC.
            DataAPI_Authentication = new GST_API_Authentication();
        }
        public void AddAPI_AuthenticationRecord()
        {
            AddtoLstEPC(API_AuthenticationList, ObjEPC);
            ObjEPC = new EntityPChild();
        }

        public bool InsertAPI_AuthenticationRegister(out BrasatiaException webexception)
        {
            bool retValue = false;

            webexception = new BrasatiaException();
            do
            {
                try
                {
                    // The list is compressed inside the try on every attempt. A retry therefore
                    // sends its contents as they are at that moment, and a compression error also
                    // reaches the retry dialog.
                    byte[] gzipData = CompressString(API_AuthenticationList);
                    remoteProxy = new Context();
                    retValue = new da_API_Authentication(remoteProxy).InsertRegisterData(gzipData, out webexception);
                    context.CloseConnection(remoteProxy);
                    break;
                }
                catch (System.Net.Sockets.SocketException se)
                {
                    // An OK answer is turned into Yes so the loop tries again. Any other answer
                    // shows the error message and keeps its value, which ends the loop unless that
                    // value is Yes.
                    retDialog = ConnectionFailed();
                    if (retDialog == DialogResult.OK)
                        retDialog = DialogResult.Yes;
                    else
                        DisplayErrorMessage();
                }
                catch (Exception ex)
                {
                    retDialog = CustomMessageBox("InsertAPI_AuthenticationRegister", ex.ToString(), MessageBoxButtons.YesNo, MessageBoxIcon.Information);
                }
            } while (retDialog == DialogResult.Yes);
            return retValue;
        }

        public DataSet GetData_API_Authentication(Int64 AssesseeID, Int64 PremiseID, string GSTIN, string UserID, out BrasatiaException webexception)
        {
            DataSet dsResults = new DataSet();
            webexception = new BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new Context();
                    dsResults = new da_API_Authentication(remoteProxy).GetData_API_Authentication(AssesseeID, PremiseID, GSTIN, UserID, out webexception);
                    context.CloseConnection(remoteProxy);
                    break;
                }
                catch (System.Net.Sockets.SocketException se)
                {
                    retDialog = ConnectionFailed();
                    if (retDialog == DialogResult.OK)
                        retDialog = DialogResult.Yes;
                    else
                        DisplayErrorMessage();
                }
                catch (Exception ex)
                {
                    retDialog = CustomMessageBox("GetData_API_Authentication", ex.ToString(), MessageBoxButtons.YesNo, MessageBoxIcon.Information);
                }
            } while (retDialog == DialogResult.Yes);
            return dsResults;
        }

        #endregion
    }
}
