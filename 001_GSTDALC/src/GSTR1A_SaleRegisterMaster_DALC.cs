/*
 * Builds query strings for the GSTR1A sale register and hands them to data-access helpers
 * inherited from BaseDALC. Each reading method fills the shared dicQuery field with keyed query
 * texts and passes it to GetDataSetfromMasterProc in one call. IfInvoiceExist1A then finds its
 * result table by the same key it used in the dictionary. Every method catches its own exceptions
 * and records them through clsGlobal.SetException and ConstructBrasatiaException. It then returns
 * false or whatever DataSet it holds rather than throwing, and calls IntializeException when no
 * exception occurred.
 */
using System;
using System.Collections.Generic;
using System.Data;
using MySql.Data.MySqlClient;
using BrasatiaException;

namespace GSTDALC
{
    public class GSTR1A_SaleRegisterMaster_DALC : BaseDALC
    {
        #region "Variables"
        /// <summary>
        /// Replaced with a new dictionary at the start of each query method, so it only ever holds
        /// the keys of the latest call; IfInvoiceExist1A relies on those keys to find its table in
        /// the returned DataSet.
        /// </summary>
        private Dictionary<string, string> dicQuery = null;
        #endregion

        public GSTR1A_SaleRegisterMaster_DALC()
        {
        }

        /// <summary>
        /// Runs the SQL text held in clsGlobal.SaleRegisterProcDelete through
        /// ExecuteNonQueryUsingSQLString and passes its boolean straight back; nothing from the
        /// caller goes into the command, so the rows affected are whatever that text selects.
        /// </summary>
        public bool DeleteSaleRegister1A(ref BrasatiaException.BrasatiaException webexception)
        {            
            bool blnRes = false;
            try
            {
                String strSel = GSTUtility.clsGlobal.SaleRegisterProcDelete;
                blnRes = ExecuteNonQueryUsingSQLString(strSel, ref webexception);

                GSTUtility.clsGlobal.IntializeException(webex);
            }
            catch (Exception Ex)
            {
                // Any exception gives false and stores its message, so callers check the result
                // and the exception object instead of catching.
                blnRes = false;
                GSTUtility.clsGlobal.SetException(webex, "0");
                webex.ConstructBrasatiaException(Ex.Message);
            }            
            return blnRes;
        }
       
        /// <summary>
        /// Collects three keyed queries for one invoice (header call, item details, additional cess
        /// details) and fetches them together in a single GetDataSetfromMasterProc call.
        /// </summary>
        public DataSet GetInvoiceData1A(long InvoiceId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet dstInvoiceData = new DataSet();
            dicQuery = new Dictionary<string, string>();

            try
            {
                // The header call depends on the party master type: Normal uses
                // GetInvoiceDataCallStart, every other type uses the WithTPDId variant; both put
                // the numeric id before strProcedureEndQuote.
                if (ApplicationRegistration_DALC.GlobalPartyMasterType == GSTUtility.PartyMasterType.Normal)
                {
                    dicQuery.Add(GSTUtility.clsGlobal.prms_Select_list,
                                 string.Concat(GSTUtility.clsGlobal.GetInvoiceDataCallStart,
                                               InvoiceId,
                                               GSTUtility.clsGlobal.strProcedureEndQuote));
                }
                else
                {
                    dicQuery.Add(GSTUtility.clsGlobal.prms_Select_list,
                                 string.Concat(GSTUtility.clsGlobal.GetInvoiceDataCallStartWithTPDId,
                                               InvoiceId,
                                               GSTUtility.clsGlobal.strProcedureEndQuote));
                }

                dicQuery.Add(GSTUtility.clsGlobal.Inv_Details,
                             string.Format(GSTUtility.clsGlobalComponents.FillInvoiceDetailsCallFormat, InvoiceId));

                // Example: InvoiceId 42 gives the text GST1A_FillAddCessInvoiceDetails(42), stored
                // under the prmsAddCessInvoiceDetails key.
                dicQuery.Add(GSTUtility.clsGlobal.prmsAddCessInvoiceDetails,
                             string.Format("GST1A_FillAddCessInvoiceDetails({0})", InvoiceId));

                dstInvoiceData = GetDataSetfromMasterProc(dicQuery, ref webexception);

                GSTUtility.clsGlobal.IntializeException(webex);
            }
            catch (Exception Ex)
            {
                // On failure the method still returns dstInvoiceData, which is the empty DataSet
                // created above unless the fetch had already completed.
                GSTUtility.clsGlobal.SetException(webex, "0");
                webex.ConstructBrasatiaException(Ex.Message);
            }

            return dstInvoiceData;
        }
       
        /// <summary>
        /// Reports whether another row of gst1a_salesregistermaster already carries InvoiceNo; the
        /// id &lt;&gt; Id condition leaves out the row with the given Id, so a record does not
        /// match itself.
        /// </summary>
        public bool IfInvoiceExist1A(long Id, string InvoiceNo, ref BrasatiaException.BrasatiaException webexception)
        {
            bool blnRes = false;
            DataSet dstResult = new DataSet();
            dicQuery = new Dictionary<string, string>();
            try
            {
                // The invoice number goes through MySqlHelper.EscapeString and sits inside single
                // quotes; a null number becomes an empty string in string.Concat. Example: Id 5
                // and InvoiceNo INV01 give "Select * from gst1a_salesregistermaster where
                // invoiceno = 'INV01' and id <> 5".
                dicQuery.Add(GSTUtility.clsGlobal.prms_Select_list,
                             string.Concat("Select * from gst1a_salesregistermaster where invoiceno = '",
                                           InvoiceNo == null ? null : MySqlHelper.EscapeString(InvoiceNo),
                                           "' and id <> ",
                                           Id));

                dstResult = GetDataSetfromMasterProc(dicQuery, ref webexception);

                // True only when a table keyed prms_Select_list exists and has at least one row;
                // an empty DataSet or a caught error leaves false, the same answer as no matching
                // invoice.
                if (dstResult.Tables.Count > 0)
                {
                    if (dstResult.Tables[GSTUtility.clsGlobal.prms_Select_list].Rows.Count > 0)
                    {
                        blnRes = true;
                    }
                }

                GSTUtility.clsGlobal.IntializeException(webex);
            }
            catch (Exception Ex)
            {
                GSTUtility.clsGlobal.SetException(webex, "0");
                webex.ConstructBrasatiaException(Ex.Message);
            }
            return blnRes;
        }


        /// <summary>
        /// Fetches an invoice list and its details for one assessee, premise, Fyear and MonthId as
        /// two keyed procedure calls that take the same four arguments in the same order.
        /// </summary>
        public DataSet GST1A_GetInvoiceDataForCompare(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet dstInvoiceData = new DataSet();
            dicQuery = new Dictionary<string, string>();

            try
            {
                // The four numbers are written as text by string.Concat, joined with strComma and
                // closed with strProcedureEndQuote; the two doubles are formatted with the current
                // culture's number settings.
                dicQuery.Add(GSTUtility.clsGlobal.prms_Select_list,
                             string.Concat("GST1A_GetInvoiceDataForCompare(", 
                                           AssesseeId, 
                                           GSTUtility.clsGlobal.strComma,
                                           PremiseId, 
                                           GSTUtility.clsGlobal.strComma, 
                                           Fyear,
                                           GSTUtility.clsGlobal.strComma, 
                                           MonthId,
                                           GSTUtility.clsGlobal.strProcedureEndQuote));

                dicQuery.Add(GSTUtility.clsGlobal.Inv_Details,
                             string.Concat("GST1A_GetInvoiceDetailsForCompare(", 
                                           AssesseeId,
                                           GSTUtility.clsGlobal.strComma, 
                                           PremiseId, 
                                           GSTUtility.clsGlobal.strComma, 
                                           Fyear, 
                                           GSTUtility.clsGlobal.strComma, 
                                           MonthId, 
                                           GSTUtility.clsGlobal.strProcedureEndQuote));
                dstInvoiceData = GetDataSetfromMasterProc(dicQuery, ref webexception);

                GSTUtility.clsGlobal.IntializeException(webex);
            }
            catch (Exception Ex)
            {
                GSTUtility.clsGlobal.SetException(webex, "0");
                webex.ConstructBrasatiaException(Ex.Message);
            }
            return dstInvoiceData;
        }
    }
}
