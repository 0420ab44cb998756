/*
 * Loads the tax-register figures for a computation list: the rate, invoice, tax and CGST/SGST/IGST
 * amounts for one assessee and premise in a fiscal year. Each row is joined to the state code of
 * its UID mapping. The single select runs through PerformDataOperation, and its result table is
 * keyed GetData.
 */
using System;
using System.Collections.Generic;
using System.Data;
using GSTUtility;
using BrasatiaException;

namespace GSTDALC
{
    public class GST_ComputationListData_DALC : BaseDALC
    {
        Dictionary<string, string> LstQuery;
        public GST_ComputationListData_DALC()
        {
        }
        public DataSet GetData(long AssesseeId, long PremiseId, int Fyear, int MonthId, DealerType _DealerType,ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = utilityobject.GetDataSet();
            // The integer value of the DealerType enum is compared with Itc_Flag, so the enum's
            // numbering must match the values stored in that column.
            int dealerTypeFlag = (int)_DealerType;
            // GetFromDate is called before the try block, so an exception it throws reaches the
            // caller instead of being recorded in webex.
            string fromDate = COLib.Utility.GetFromDate(Fyear, MonthId);
            LstQuery = objDALCQuery.GetObject();
            try
            {
                // Rows accumulate within the year because TaxPeriod <= MonthId is used. MonthId 3
                // takes periods 3, 2, 1 and any lower value, not just period 3.
                LstQuery["GetData"] = "SELECT m_gst_tax_register.TaxRegisterId, m_gst_tax_register.TaxRate, m_gst_company_uidmapping.StateCode, " +
                    " m_gst_tax_register.InvAmount, m_gst_tax_register.TaxAmnt, m_gst_tax_register.CgstAmt, m_gst_tax_register.SgstAmt, m_gst_tax_register.IgstAmt, ReturnType " +
                    " FROM m_gst_tax_register INNER JOIN " +
                    " m_gst_company_uidmapping ON m_gst_tax_register.UidMappingId = m_gst_company_uidmapping.Uidmappingid " +
                    " WHERE m_gst_tax_register.delflag = 'N' AND AssesseeId = " + AssesseeId + " and PremiseId =  " + PremiseId +
                    " AND m_gst_tax_register.FiscalYear =  " + Fyear + " AND m_gst_tax_register.TaxPeriod <= " + MonthId +
                    " and  m_gst_tax_register.Itc_Flag =" + dealerTypeFlag;

                ds = PerformDataOperation(LstQuery, ref webexception);
                Utilityobj.SetStatusMessage(webex, Constants.DALC_SUCCESS);
            }
            catch (Exception _ex)
            {
                Utilityobj.SetStatusMessage(webex, Constants.DALC_EXCEP);
                webex.expMessage = _ex.Message;
            }
            return ds;
        }
    }
}
