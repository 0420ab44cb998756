/*
 * Loads the business vertical settings of one assessee, premise and year from
 * gst_businessverticaldetails through the inherited GetDataSet, returning an empty DataSet if an
 * exception is caught.
 */
using System;
using System.Collections.Generic;
using System.Data;
using BrasatiaException;
namespace GSTDALC
{
    internal class GST_BusinessVerticalDetail_DALC : BaseDALC
    {
        Dictionary<String, String> lstQuery;
        public GST_BusinessVerticalDetail_DALC()
        {

        }
        public DataSet GetBusinessVerticalDetailsData(double AssesseeId, double PremiseId, int fyear, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet dsTB2 = new DataSet();
            lstQuery = new Dictionary<string, string>();
            try
            {
                // There is no month filter, so every row of the given year comes back in one table
                // named by the dictionary key.
                lstQuery.Add("gst_businessverticaldetails", "select Id, AssesseID, PremiseForFyearID, Fyear, TaxablePerson, PreviousTurnOver, FromDate, ToDate, DealerType, IsHSNRequired, SECMin, SECMax, HSNMin, HSNMax, GSTIN,TurnOver from gst_businessverticaldetails where AssesseID = " + AssesseeId + " and PremiseForFyearID =  " + PremiseId + " and Fyear =" + fyear + " ");
                // Unlike the other readers in these classes, a successful read leaves
                // webex.Message as it was; only the catch writes Failed and the exception text.
                dsTB2 = GetDataSet(lstQuery, ref webexception);

            }
            catch (Exception ex)
            {
                webex.Message = "Failed";
                webex.DatabaseError = ex.Message;
            }
            return dsTB2;
        }
    }

}
