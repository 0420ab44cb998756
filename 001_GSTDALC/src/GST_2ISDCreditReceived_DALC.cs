/*
 * Reads the ISD credit rows of GST_2ISDCredit for one assessee, premise, year and month into a
 * DataSet, either all of them or only those with IsCompared equal to 0. Each method puts a fresh
 * query dictionary in the shared lstQuery field, hands it to the inherited GetDataSet, and writes
 * Success, or Failed with the exception text, to the inherited webex object. On a caught exception
 * the method returns the empty DataSet it started with.
 */
using System;
using System.Collections.Generic;
using System.Data;
using BrasatiaException;
namespace GSTDALC
{
    internal class GST_2ISDCreditReceived_DALC : BaseDALC
    {
        /// <summary>
        /// Holds the table-name-to-SQL pairs of the current call; every method replaces it before
        /// adding, so no query from an earlier call is sent again.
        /// </summary>
        Dictionary<String, String> lstQuery;
        public GST_2ISDCreditReceived_DALC()
        {

        }
        public DataSet GetGSTR_2ISDList(double AsseseeId, double Premiseid, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet lstIsdData = new DataSet();
            lstQuery = new Dictionary<string, string>();
            try
            {
                // The ids are joined into the text as numbers: with AsseseeId 12, Premiseid 3,
                // Fyear 5 and Monthid 4 the filter reads Assesseeid=12 and PremiseForFyearid=3 and
                // Fyear=5 and MonthId=4.
                lstQuery.Add("GST_ISDCredit", "Select AssesseeId,PremiseForFyearId,Fyear,MonthId,Id, GSTIN_ISD, Invoice_No, Invoice_Dt,SAC,IGST,CGST,SGST, CESS,ITCIGST,ITCCGST,ITCSGST,ITCCESS, Type from GST_2ISDCredit where Assesseeid=" + AsseseeId + " and PremiseForFyearid=" + Premiseid + " and Fyear=" + Fyear + " and MonthId=" + Monthid + "");
                lstIsdData = GetDataSet(lstQuery, ref webexception);
                webex.Message = "Success";
            }
            catch (Exception ex)
            {
                webex.Message = "Failed";
                webex.DatabaseError = ex.Message;
            }
            return lstIsdData;
        }
        public DataSet GetGSTR_2ISDListForCompare(double AsseseeId, double Premiseid, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet lstIsdData = new DataSet();
            lstQuery = new Dictionary<string, string>();
            try
            {
                // Same columns and filter as GetGSTR_2ISDList plus IsCompared=0, so rows whose
                // IsCompared is anything else drop out.
                lstQuery.Add("GST_ISDCredit", "Select AssesseeId,PremiseForFyearId,Fyear,MonthId,Id, GSTIN_ISD, Invoice_No, Invoice_Dt,SAC,IGST,CGST,SGST, CESS,ITCIGST,ITCCGST,ITCSGST,ITCCESS, Type from GST_2ISDCredit where Assesseeid=" + AsseseeId + " and PremiseForFyearid=" + Premiseid + " and Fyear=" + Fyear + " and MonthId=" + Monthid + " and IsCompared=0");
                lstIsdData = GetDataSet(lstQuery, ref webexception);
                webex.Message = "Success";
            }
            catch (Exception ex)
            {
                webex.Message = "Failed";
                webex.DatabaseError = ex.Message;
            }
            return lstIsdData;
        }
    }
}
