/*
 * Reads one month's ISD credit rows for one assessee and premise from GST_2AISDCredit and returns
 * them under that table name. webex.Message is set to Success, or on an exception to Failed with
 * the exception text in webex.DatabaseError.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using GSTEntity;
using BrasatiaException;

namespace GSTDALC
{
    internal class GST_2AISDCreditReceived_DALC : BaseDALC
    {
        Dictionary<string, string> lstQuery;

        public GST_2AISDCreditReceived_DALC()
        {
            
        }

        public DataSet GetGSTR2AISDListForComp(double AsseseeId, double Premiseid, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            lstQuery = new Dictionary<string, string>();
            try
            {
                // Rows are limited to the period and to those whose ActionFlag equals ''. A NULL
                // ActionFlag fails that test.
                lstQuery.Add("GST_2AISDCredit", "Select AssesseeId,PremiseForFyearId,Fyear,MonthId,Id, GSTIN_ISD,  Invoice_No, Invoice_Dt,SAC,IGST,CGST,SGST from GST_2AISDCredit where Assesseeid=" +
                                AsseseeId + " and PremiseForFyearid=" + Premiseid + " and Fyear=" + Fyear + " and MonthId=" + Monthid + " and ActionFlag=''");
                                
                ds = GetDataSet(lstQuery, ref webexception);
                webex.Message = "Success";
            }
            catch (Exception ex)
            {
                webex.Message = "Failed";
                webex.DatabaseError = ex.Message;
            }
            return ds;
        }
    }
}
