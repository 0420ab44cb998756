/*
 * Fetches master data for one assessee and premise from the remote proxy, repeating the attempt
 * after a socket error while UtilFun.HandlingSocketException answers Retry.
 */
using System;
using System.Xml.Serialization;
using System.Net.Sockets;
using System.Data;
using BrasatiaException;
using GSTUtility;
using GSTDALC;
using GSTEntity;
using System.Windows.Forms;

namespace GSTBLL
{
   public class ImportTallyData_BLL : bll_UtilFunction
    {
       private BrasatiaException.BrasatiaException brasatiaException;
       private DialogResult m_DialogResult;

       public ImportTallyData_BLL()
           : base()
        {

        }

       /// <summary>
       /// Returns the proxy's DataSet, or the empty DataSet created at the start if the user
       /// cancels or another exception is logged. webexception is replaced with a new instance
       /// before the call fills it.
       /// </summary>
       public DataSet GetMasterData(Double Assesseeid, Double PremiseId, ref BrasatiaException.BrasatiaException webexception)
       {
           DataSet ds = new DataSet();
           webexception = new BrasatiaException.BrasatiaException();
           do
           {
               try
               {
                   remoteProxy = new clsCommon();
                   ds = remoteProxy.ImportTallyData_DALC_GetMasterData(Assesseeid, PremiseId, ref webexception);
                   UtilFun.ReleaseObj(remoteProxy);
                   break;
               }
               catch (SocketException ex)
               {
                   m_DialogResult = UtilFun.HandlingSocketException(this);
                   if (m_DialogResult == DialogResult.Cancel)
                   {
                       m_DialogResult = DialogResult.OK;
                       break;
                   }
                   else
                       UtilFun.Wait(this);
               }
               catch (Exception ex)
               {
                   DialogResult dlgresult = UtilFun.DisplayAndLogException(this, ex, "GetMasterData");
                   break;
               }
           }
           while (m_DialogResult == DialogResult.Retry);
           return ds;
       }
    }
}
