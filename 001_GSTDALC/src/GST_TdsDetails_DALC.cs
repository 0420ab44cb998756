/*
 * Builds SQL SELECT text for TDS detail rows and for the purchase invoices they draw from,
 * filtered by assessee, premise, financial year and month. The queries go to the base class's
 * GetDataSet as a dictionary keyed by name. Each public method replaces the shared LstQuery field,
 * adds one or two queries and calls GetDataSet once. It returns the resulting DataSet, or the
 * empty one it started with if that call throws, and records Success or Failed on webex. ToIdList
 * checks caller-supplied comma-separated id lists before they are pasted into NOT IN clauses.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using System.Globalization;
using GSTEntity;
using GSTUtility;
namespace GSTDALC
{
    class GST_TdsDetails_DALC : BaseDALC
    {
        /// <summary>
        /// Rebuilt as a new dictionary at the start of every method, so it only holds the queries
        /// of the call in progress; each key is the name passed with its query to GetDataSet.
        /// </summary>
        Dictionary<string, string> LstQuery;
        #region Constructor
        public GST_TdsDetails_DALC()
            : base()
        {
        }
        #endregion
        #region TdsDetails
        #region Function To Get Data Of TdsDetails For Deposit
        /// <summary>
        /// Lists TDS rows of the assessee and premise for the given month or any earlier month that
        /// no gst_tdsdepositdetails row points to through TDSDEDUCTEDID. Under gst_tdsdetailsA it
        /// also lists the rows named in Org_Id by those pending rows when they carry isammended=1.
        /// Only the MySql database type adds queries; for any other type the dictionary reaches
        /// GetDataSet empty.
        /// </summary>
        public DataSet GetDataGST_TDSDetailsForDeposit(int Fyear, int MonthId, double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            LstQuery = new Dictionary<string, string>();
            try
            {
                if (AppDatabasetype == DatabaseType.MySql)
                {
                    // STR_TO_DATE with '%Y%m' needs a two-digit month, so months below 10 get a
                    // literal 0 between year and month: Fyear 2023 and MonthId 4 give 202304. The
                    // CASE inside the query pads the stored monthid the same way, so both sides
                    // compare as dates.
                    if (MonthId < 10)
                    {
                        LstQuery.Add("gst_tdsdetails", "Select id,  AssesseeID,  PremiseForFyearID,   MonthID,  Fyear,  PartyMasterID,  PartyName,  PartyGSTIN,  PartyStateCode,  IsPartyRegistered,  Flag_Status,  Contract_No,  Contract_Date,  Contract_Value,  Invoice_No,  Invoice_Date,  Invoice_Value,  Payment_Date,  Taxable_Value,  IGST_Rate,  IGST_Value,  CGST_Rate,  CGST_Value,  SGST_Rate,  SGST_Value, Org_Id from gst_tdsdetails WHERE AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and (case when monthid>9 then STR_TO_DATE(concat(fyear, monthid ),'%Y%m') else STR_TO_DATE(concat(fyear,0, monthid ),'%Y%m') end)<=STR_TO_DATE(" + UtilityFunction.DBNullToStr(Fyear) + "0" + UtilityFunction.DBNullToStr(MonthId) + ",'%Y%m') and id NOT IN (SELECT TDSDEDUCTEDID FROM gst_tdsdepositdetails WHERE AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + ")");
                        // Reuses the pending-row filter as a subquery and returns the rows whose
                        // id is the Org_Id of a pending row with isammended=1; this query does not
                        // select Org_Id itself.
                        LstQuery.Add("gst_tdsdetailsA", "Select id,  AssesseeID,  PremiseForFyearID,   MonthID,  Fyear,  PartyMasterID,  PartyName,  PartyGSTIN,  PartyStateCode,  IsPartyRegistered,  Flag_Status,  Contract_No,  Contract_Date,  Contract_Value,  Invoice_No,  Invoice_Date,  Invoice_Value,  Payment_Date,  Taxable_Value,  IGST_Rate,  IGST_Value,  CGST_Rate,  CGST_Value,  SGST_Rate,  SGST_Value from gst_tdsdetails where id in(select org_id from gst_tdsdetails WHERE AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and (case when monthid>9 then STR_TO_DATE(concat(fyear, monthid ),'%Y%m') else STR_TO_DATE(concat(fyear,0, monthid ),'%Y%m') end)<=STR_TO_DATE(" + UtilityFunction.DBNullToStr(Fyear) + "0" + UtilityFunction.DBNullToStr(MonthId) + ",'%Y%m') and id NOT IN (SELECT TDSDEDUCTEDID FROM gst_tdsdepositdetails WHERE AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + ") and isammended=1)");
                    }
                    else
                    {
                        // Months of 10 and above already have two digits, so year and month are
                        // joined directly: 2023 and 11 give 202311.
                        LstQuery.Add("gst_tdsdetails", "Select id,  AssesseeID,  PremiseForFyearID,   MonthID,  Fyear,  PartyMasterID,  PartyName,  PartyGSTIN,  PartyStateCode,  IsPartyRegistered,  Flag_Status,  Contract_No,  Contract_Date,  Contract_Value,  Invoice_No,  Invoice_Date,  Invoice_Value,  Payment_Date,  Taxable_Value,  IGST_Rate,  IGST_Value,  CGST_Rate,  CGST_Value,  SGST_Rate,  SGST_Value, Org_Id from gst_tdsdetails WHERE AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and (case when monthid>9 then STR_TO_DATE(concat(fyear, monthid ),'%Y%m') else STR_TO_DATE(concat(fyear,0, monthid ),'%Y%m') end)<=STR_TO_DATE(" + UtilityFunction.DBNullToStr(Fyear) + UtilityFunction.DBNullToStr(MonthId) + ",'%Y%m') and id NOT IN (SELECT TDSDEDUCTEDID FROM gst_tdsdepositdetails WHERE AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + ")");
                        LstQuery.Add("gst_tdsdetailsA", "Select id,  AssesseeID,  PremiseForFyearID,   MonthID,  Fyear,  PartyMasterID,  PartyName,  PartyGSTIN,  PartyStateCode,  IsPartyRegistered,  Flag_Status,  Contract_No,  Contract_Date,  Contract_Value,  Invoice_No,  Invoice_Date,  Invoice_Value,  Payment_Date,  Taxable_Value,  IGST_Rate,  IGST_Value,  CGST_Rate,  CGST_Value,  SGST_Rate,  SGST_Value from gst_tdsdetails where id in(select org_id from gst_tdsdetails WHERE AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and (case when monthid>9 then STR_TO_DATE(concat(fyear, monthid ),'%Y%m') else STR_TO_DATE(concat(fyear,0, monthid ),'%Y%m') end)<=STR_TO_DATE(" + UtilityFunction.DBNullToStr(Fyear) + UtilityFunction.DBNullToStr(MonthId) + ",'%Y%m') and id NOT IN (SELECT TDSDEDUCTEDID FROM gst_tdsdepositdetails WHERE AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + ") and isammended=1)");
                    }
                }
                ds = GetDataSet(LstQuery, ref webexception);
                webex.Message = "Success";
            }
            catch (Exception e)
            {
                // Reached only if GetDataSet throws; ds then stays the empty DataSet created
                // above, so callers get no tables rather than null.
                webex.Message = "Failed";
                webex.DatabaseError = e.Message;
            }
            return ds;
        }
        #endregion
        #region Function To Get Details Of Purchase list
        /// <summary>
        /// Builds two queries: the purchase register invoices of one party for one year and month
        /// that are still free for a TDS entry, and the matching party master rows for the assessee
        /// and premise.
        /// </summary>
        public DataSet GetDataPurchaselist(double Assesseeid, double PremiseId, double PartyId, int Fyear, int MonthId, string InvList, ref BrasatiaException.BrasatiaException webexception)
        {

            DataSet ds = new DataSet();
            LstQuery = new Dictionary<string, string>();
           
            // The month filter applies only here; the gst_tdsdetails exclusion added below checks
            // the whole Fyear.
            string s = "select m.id,m.assesseeid,m.premiseforfyearid,m.partymasterid,m.partyname,m.partystatecode," +
                       "m.partyGSTIN,m.fyear,m.monthid,m.invoiceno,m.inviocedate,m.InvoiceValue " +
                       "from gst_2purchaseregistermaster m " +
                       "where m.assesseeid=" + Assesseeid + " and m.premiseforfyearid=" + PremiseId + " and m.partymasterid=" + PartyId + " " +
                       "and m.Fyear=" + Fyear + " and m.MonthId=" + MonthId + "";
            // InvList holds ids already chosen on screen; an empty or null list adds no filter.
            if (!string.IsNullOrEmpty(InvList))
            {
                // ToIdList runs before the try block, so a malformed InvList throws
                // FormatException to the caller instead of setting webex to Failed.
                s = s + " and m.id not in (" + ToIdList(InvList) + ")";
            }
            // Drops invoices already used as Invoice_Id by any TDS row of the same assessee,
            // premise, year and party, whatever its month, so such an invoice is not offered again
            // that year.
            s = s + " and m.id not in (select Invoice_Id from gst_tdsdetails where assesseeid=" + Assesseeid + " and premiseforfyearid=" + PremiseId + " and Fyear=" + Fyear + " and partymasterid=" + PartyId + ")";
            // Oldest invoice date first; id decides the order between invoices of the same date.
            s = s + " order by m.inviocedate,m.id";
            LstQuery.Add("gst_PurchageRegisterMaster", s);
            s = "select id,displayname,tin,statecode from gst_partymaster where AssesseeId=" + Assesseeid + " and PremiseId=" + PremiseId;

            // A PartyId of zero or less returns every party of the assessee and premise, while the
            // invoice query above still filters on partymasterid=PartyId.
            if (PartyId > 0)
            {
                s = s + " and id=" + PartyId;
            }
            LstQuery.Add("gst_PartyMaster", s);
            try
            {
                ds = GetDataSet(LstQuery, ref webexception);
                webex.Message = "Success";
            }
            catch (Exception e)
            {
                webex.Message = "Failed";
                webex.DatabaseError = e.Message;
            }
            return ds;
        }

        #endregion
        #region Function To Get Data Of Tds Details By Contract No
        /// <summary>
        /// Matches TDS rows of one party, year and month by exact contract number, leaving out any
        /// ids listed in InvList.
        /// </summary>
        public DataSet GetDataGST_TDSDetailsByContractNo(double Assesseeid, double PremiseId, double PartyMasterId, int Fyear, int MonthId, String Contract_No, string InvList, ref BrasatiaException.BrasatiaException webexception)
        {
            
            DataSet ds = new DataSet();
            LstQuery = new Dictionary<string, string>();
            // The try also covers query building, so a FormatException from ToIdList ends as
            // Failed with an empty DataSet instead of reaching the caller.
            try
            {
                // EscapeString escapes quotes and similar characters so the contract number stays
                // inside its quoted literal; a null contract number becomes an empty string first.
                string safeContractNo = MySql.Data.MySqlClient.MySqlHelper.EscapeString(Contract_No ?? "");
                // An empty InvList adds no id filter.
                LstQuery.Add("gst_tdsdetails", "Select id,  AssesseeID,  PremiseForFyearID,   MonthID,  Fyear,  PartyMasterID,  PartyName,  PartyGSTIN,  PartyStateCode,  IsPartyRegistered,  Flag_Status,  Contract_No,  Contract_Date,  Contract_Value,  Invoice_No,  Invoice_Date,Invoice_Id,  Invoice_Value,  Payment_Date,  Taxable_Value,  IGST_Rate,  IGST_Value,  CGST_Rate,  CGST_Value,  SGST_Rate,  SGST_Value from gst_tdsdetails WHERE AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and Fyear=" + Fyear + " and MonthId=" + MonthId + " and PartyMasterId=" + PartyMasterId + " and Contract_no='" + safeContractNo + "'" + (string.IsNullOrEmpty(InvList) ? "" : " and id not in (" + ToIdList(InvList) + ")"));
                ds = GetDataSet(LstQuery, ref webexception);
                webex.Message = "Success";
            }
            catch (Exception e)
            {
                webex.Message = "Failed";
                webex.DatabaseError = e.Message;
            }
            return ds;
        }

        #endregion
        #region Function To Get Data Of Tds Details By ID
        /// <summary>
        /// Reads one TDS row by Id; Fyear and MonthId must also match, so an id from another month
        /// gives an empty table.
        /// </summary>
        public DataSet GetDataGST_TDSDetailsById(double Assesseeid, double PremiseId, int Fyear, int MonthId, Double Id, ref BrasatiaException.BrasatiaException webexception)
        {
            
            DataSet ds = new DataSet();
            LstQuery = new Dictionary<string, string>();
            try
            {
                LstQuery.Add("gst_tdsdetails", "Select id,  AssesseeID,  PremiseForFyearID,   MonthID,  Fyear,  PartyMasterID,  PartyName,  PartyGSTIN,  PartyStateCode,  IsPartyRegistered,  Flag_Status,  Contract_No,  Contract_Date,  Contract_Value,  Invoice_No,  Invoice_Date,Invoice_Id,  Invoice_Value,  Payment_Date,  Taxable_Value,  IGST_Rate,  IGST_Value,  CGST_Rate,  CGST_Value,  SGST_Rate,  SGST_Value from gst_tdsdetails WHERE AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and Fyear=" + Fyear + " and MonthId=" + MonthId + " and Id=" + Id + "");
                ds = GetDataSet(LstQuery, ref webexception);
                webex.Message = "Success";
            }
            catch (Exception e)
            {
                webex.Message = "Failed";
                webex.DatabaseError = e.Message;
            }
            return ds;
        }

        #endregion
        #region Function To Get List of Data Of Tds Details
        /// <summary>
        /// Returns every TDS row of the assessee, premise, year and month except those whose
        /// Isammended equals 2.
        /// </summary>
        public DataSet GetDataGST_TDSDetailsList(double Assesseeid, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            
            DataSet ds = new DataSet();
            LstQuery = new Dictionary<string, string>();
            try
            {
                LstQuery.Add("gst_tdsdetails", "Select id,  AssesseeID,  PremiseForFyearID,   MonthID,  Fyear,  PartyMasterID,  PartyName,  PartyGSTIN,  PartyStateCode,  IsPartyRegistered,  Flag_Status,  Contract_No,  Contract_Date,  Contract_Value,  Invoice_No,  Invoice_Date,Invoice_Id,  Invoice_Value,  Payment_Date,  Taxable_Value,IGST_Rate, IGST_Value ,CGST_Rate, CGST_Value ,SGST_Rate, SGST_Value from gst_tdsdetails WHERE AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and Fyear=" + Fyear + " and MonthId=" + MonthId + " and Isammended<>2");
                ds = GetDataSet(LstQuery, ref webexception);
                webex.Message = "Success";
            }
            catch (Exception e)
            {
                webex.Message = "Failed";
                webex.DatabaseError = e.Message;
            }
            return ds;
        }

        #endregion
        #endregion
        /// <summary>
        /// Checks that every comma-separated item is a plain number and rejoins the trimmed items,
        /// so only numeric text reaches a NOT IN list: ' 5, 12 ' becomes '5,12'.
        /// </summary>
        private static string ToIdList(string list)
        {
            // GetDataPurchaselist and GetDataGST_TDSDetailsByContractNo already skip an empty list
            // before calling, so this branch only guards other input.
            if (string.IsNullOrEmpty(list))
                return string.Empty;
            string[] items = list.Split(',');
            for (int i = 0; i < items.Length; i++)
            {
                string item = items[i].Trim();
                double value;
                // Only a leading sign and a decimal point are accepted, read with the invariant
                // culture. So '-3' and '4.5' pass, while '1e3', '0x10' and an empty item from
                // '5,,7' or a trailing comma throw on the first bad item.
                if (!double.TryParse(item, NumberStyles.AllowLeadingSign | NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, out value))
                    throw new FormatException("Invalid id in list: " + item);
                // The trimmed text is kept rather than the parsed double, so an id goes into the
                // SQL as written: '007' stays '007'.
                items[i] = item;
            }
            return string.Join(",", items);
        }
    }
}
