/*
 * Reads primary authorised signatory records through LoadData inherited from BaseDALC, either as
 * the whole list with query type "BIND" or as one record with the id appended straight onto
 * "BINDBYID". Both methods build a fresh parameter dictionary, log QUERY_COMPLETED or QUERY_FAILED
 * into the caller's webexception and pass failures to BoException.Throw, returning an empty
 * DataSet if that call returns.
 */
using System;
using System.Collections.Generic;
using System.Data;
using BrasatiaException;
using GSTUtility;
using GSTEntity;
namespace GSTDALC
{
    public class GST_PrimaryAuthorisedSignatory_DALC : BaseDALC
    {
        /// <summary>
        /// Recreated by the list method on every call, so no entries carry over.
        /// </summary>
        Dictionary<string, string> ht;
        /// <summary>
        /// Recreated by the by-id method on every call.
        /// </summary>
        Dictionary<string, string> htById;

        /// <summary>
        /// Created For - For get primary authorised signatory details
        /// </summary>
        /// <param name="webexception"></param>
        /// <returns>DataSet of primary authorised signatory details</returns>
        public DataSet GetDataGST_PrimaryAuthorisedSignatoryList(ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            ht = new Dictionary<string, string>();
            try
            {
                AddParameters.AddPara(ht, Common.P_TYPR, "BIND");
                ds = LoadData(ht, ref webexception);
                General.AddDebugMessageList(webexception, General.QUERY_COMPLETED);
            }
            catch (Exception exception)
            {
                General.AddDebugMessageList(webexception, General.QUERY_FAILED);
                BrasatiaException.BoException.Throw(webexception, exception);
            }
            return ds;
        }
        /// <summary>
        /// Created For - For get primary authorised signatory data using id
        /// </summary>
        /// <param name="prmId"></param>
        /// <param name="webexception"></param>
        /// <returns>Dataset of primary authorised signatory</returns>
        public DataSet GetDataGST_PrimaryAuthorisedSignatoryById(Double prmId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            htById = new Dictionary<string, string>();
            try
            {
                // prmId is appended with no separator, so an integral value such as 12 gives
                // "BINDBYID12".
                AddParameters.AddPara(htById, Common.P_TYPR, "BINDBYID" + prmId);
                ds = LoadData(htById, ref webexception);
                General.AddDebugMessageList(webexception, General.QUERY_COMPLETED);
            }
            catch (Exception exception)
            {
                General.AddDebugMessageList(webexception, General.QUERY_FAILED);
                BrasatiaException.BoException.Throw(webexception, exception);
            }
            return ds;
        }
    }
}
