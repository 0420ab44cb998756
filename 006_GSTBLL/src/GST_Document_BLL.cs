/*
 * Collects document records and inserts them, or lists them by assessee and premise, through a
 * remote service via clsGST_Document. Callers fill DataGST_Document and call AddGST_GST_Document
 * to attach it to the current EntityPChild, then AddDocumentRecord to move that record into
 * ToEntityPChildEntity; InsertDocument serializes the list and sends it. Both remote methods share
 * the DR field and the same loop and dialog handling, so a stored Retry makes later calls return
 * false or an empty DataSet.
 */
using GSTEntity;
using GSTDALC;
using GSTUtility;
using System;
using System.Collections.Generic;
using System.Net.Sockets;
using System.Data;
using BrasatiaException;
using System.Windows.Forms;
namespace GSTBLL
{
    public class GST_Document_BLL : bll_UtilFunction
    {
        BrasatiaException.BrasatiaException webexception;
        DialogResult DR = new DialogResult();

        public GSTEntity.GST_Document DataGST_Document;

        /// <summary>
        /// Finished records waiting for InsertDocument; nothing in this class clears the list after
        /// a send.
        /// </summary>
        List<GSTEntity.EntityPChild> ToEntityPChildEntity = new List<EntityPChild>();
        GSTEntity.EntityPChild EntityPChildEntity = new EntityPChild();

        public GST_Document_BLL()
        {
            DataGST_Document = new GST_Document();
        }

        public void AddGST_GST_Document()
        {
            // The document goes into the current record and the field is given a new empty
            // document for the next fill.
            EntityPChild.AddEntityKey(EntityPChildEntity, DataGST_Document);
            DataGST_Document = new GST_Document();
        }
        public void AddDocumentRecord()
        {
            // Several documents added before this call end up in one record; calling it after each
            // AddGST_GST_Document gives one record per document.
            clsUtility.AddChildEntityInList(ToEntityPChildEntity, EntityPChildEntity);
            EntityPChildEntity = new EntityPChild();
        }
        /// <summary>
        /// This function is to Insert New Document
        /// </summary>
        /// <param name="webexception"></param>
        /// <returns>bool</returns>
        public bool InsertDocument(out BrasatiaException.BrasatiaException webexception)
        {
            bool flg = false;
            webexception = new BrasatiaException.BrasatiaException();
            while (DR != System.Windows.Forms.DialogResult.Retry)
            {
                try
                {

                    // Serialization happens inside the try, so a failure here is reported by the
                    // generic catch and the insert returns false.
                    byte[] Childentitybyte = clsUtility.getbytes(ToEntityPChildEntity);

                    remoteProxy = GetRemotClassObjectFunction.GetRemotClassObject();

                    flg = clsGST_Document.InsertDocument(remoteProxy, Childentitybyte, ref webexception);
                    GetRemotClassObjectFunction.CloseConnectionObject(remoteProxy);

                    break;
                }
                catch (SocketException socketException)
                {
                    // No returns false; any other answer calls CloseApplication and, if that
                    // returns, the insert is tried again unless the answer was Retry.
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
            return flg;
        }
        /// <summary>
        /// This function is to Get Data
        /// </summary>
        /// <param name="AssesseeId"></param>
        /// <param name="PremiseId"></param>
        /// <param name="webexception"></param>
        /// <returns>Dataset</returns>
        public DataSet GetDocumentByAssesseeIdPremiseId(double AssesseeId, double PremiseId,ref BrasatiaException.BrasatiaException webexception)
        {
            // Returned empty, not null, when the lookup does not complete.
            DataSet ds = new DataSet();
            // The ref holder from the caller is replaced by a new one before the remote call.
            webexception = new BrasatiaException.BrasatiaException();
            while (DR != System.Windows.Forms.DialogResult.Retry)
            {
                try
                {
                    remoteProxy = GetRemotClassObjectFunction.GetRemotClassObject();

                    ds = clsGST_Document.GetDocumentByAssesseeIdPremiseId(remoteProxy, AssesseeId,PremiseId, ref webexception);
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
            return ds;
        }
    
    }
}
