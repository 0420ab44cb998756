/*
 * Builds the monthly sale register report for one assessee and premise from
 * GSTStatAuswmSaleRegisterReport. GetInvoicelist puts four queries into one dictionary under the
 * keys Qry to Qry3 and runs them in a single ExecuteDataSetWithDictonary call. The queries fetch
 * the invoice lines for the month, their count and totals, the distinct GST rates used, and the
 * taxable and invoice totals for the year up to that month. Failures are audited and passed to
 * BrasatiaNotify, and the method then returns an empty DataSet.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.Data.SqlClient;
using BrasatiaException;
using Audit;

namespace GSTDALC
{
    /// <summary>
    /// Data Access Layer for GST_SaleRegister_Rep_DALC
    /// </summary>
    public class GST_SaleRegister_Rep_DALC : BaseDALC
    {
        // This method will allow us to create Dictionary object with values sent as parameters
        private Dictionary<string, string> sqlParam;
        /// <summary>
        /// This method is used to Get GST_SaleRegister_Rep_DALC data
        /// </summary>
         /// <param name="AsseseeId"></param>
        /// <param name="Premiseid"></param>
        /// <param name="Fyear"></param>
        /// <param name="Monthid"></param>
        /// <param name="webexception"></param>
        /// <returns></returns>
        public DataSet GetInvoicelist(long AsseseeId, long Premiseid, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            // Returned empty if the combined call throws.
            DataSet ds = new DataSet();

            try
            { 
                sqlParam = UTILITIES.Utility.CreateDictionary();
                // Qry and Qry1 bind the assessee and premise to T-SQL bigint variables declared in
                // the same batch and then filter on them. Invoice lines are ordered by year, month
                // and invoice number.
                sqlParam.Add("Qry", "declare @AssesseeId as bigint;set @AssesseeId=" + AsseseeId + "; declare @PremiseId as bigint;set @PremiseId=" + Premiseid + "; select InvoiceDate,InvoiceNo,GSTINOfTheBusinessRecipients,LedgerName,CSI,Description,taxableAmount,GSTRate,CalAmount,RateofCessOnAdValorem,CessAmountOnAdValorem,RateofCessOnValueOtherThanAdValorem,StateCessPer,StateCessAmount,OtherCharges,TotalInvoiceAmount from GSTStatAuswmSaleRegisterReport where AssesseeId = @AssesseeId and PremiseId = @PremiseId and FYear = " + Fyear + " and MonthId = " + Monthid + " order by FYear,MonthId,InvoiceNo;");
                sqlParam.Add("Qry1", "declare @AssesseeId as bigint;set @AssesseeId=" + AsseseeId + "; declare @PremiseId as bigint;set @PremiseId=" + Premiseid + "; select count(InvoiceNo) as TotalInvoices,sum(taxableAmount) as taxableAmount,sum(CalAmount) as CalAmount,sum(TotalInvoiceAmount) as TotalInvoiceAmount from GSTStatAuswmSaleRegisterReport where AssesseeId = @AssesseeId and PremiseId = @PremiseId and FYear = " + Fyear + " and MonthId = " + Monthid);
                // Qry2 and Qry3 concatenate the same IDs directly instead of declaring variables.
                sqlParam.Add("Qry2", "select distinct GSTRate from GSTStatAuswmSaleRegisterReport where AssesseeId = " + AsseseeId + " and PremiseId = " + Premiseid + " and FYear = " + Fyear + " and MonthId = " + Monthid);
                // MonthId <= Monthid makes this a running total for the year: with Monthid 4 it
                // sums every row of that FYear whose MonthId is 4 or lower.
                sqlParam.Add("Qry3", "select sum(taxableAmount) as taxableAmount,sum(TotalInvoiceAmount) as TotalInvoiceAmount from GSTStatAuswmSaleRegisterReport where AssesseeId = " + AsseseeId + " and PremiseId = " + Premiseid + " and FYear = " + Fyear + " and MonthId <= " + Monthid);
                ds = DBHelper.ExecuteDataSetWithDictonary(this, sqlParam, ref webexception);
                
                Audit.AuditWriter.AuditTrailLog(webex, UTILITIES.Constants.AuditTrailSuccess);
            }
            catch (Exception ex)
            {
                Audit.AuditWriter.AuditTrailLog(webex, UTILITIES.Constants.BrasatiaException);
                BrasatiaException.BrasatiaException.BrasatiaNotify(webex, DBHelper.getErrorMessage(ex));
            }
            return ds;
        }
    }
}
