/*
 * Handles sale register and invoice data for an assessee's premise: party lists, one invoice with
 * its charges and status lists, a duplicate invoice-number check, monthly, yearly, comparison and
 * API lookups, and deletes. Reads fill a parameter dictionary from GetDictionaryObject and call
 * SelectData; deletes pass a statement string to ExecuteSQL. The static
 * ApplicationRegistration_DALC.GlobalPartyMasterType, read here but not set, picks between IGST
 * and CGST/SGST procedure names in the party and invoice reads, so it must hold the intended type
 * before those calls. Each method catches exceptions into the caller's BrasatiaException instead
 * of throwing.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using BrasatiaException;

namespace GSTDALC
{
    public class SaleRegisterMaster_DALC : BaseDALC
    {
       #region " Private Variable "
        /// <summary>
        /// Reassigned through GetDictionaryObject at the start of each read; the two delete methods
        /// do not use it.
        /// </summary>
        Dictionary<string, string> dbParams;

        #endregion

        public SaleRegisterMaster_DALC()
        {
        }

        #region " Query Select "

        /// <summary>
        /// Selects the party list by procedure name under "mode"; this method adds no assessee or
        /// premise condition of its own.
        /// </summary>
        public DataSet GetDataPartylist(ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet resultDs = new DataSet();
            dbParams = GetDictionaryObject();

            try
            {
                // Any value other than IGST selects the CGST/SGST procedure in the else branch.
                if (ApplicationRegistration_DALC.GlobalPartyMasterType == GSTUtility.PartyMasterType.IGST)
                {
                    SetDictionaryValue(dbParams, "mode", "P.GetDataPartylistBy1AssesseeIdAndPemiseId");
                }
                else
                {
                    SetDictionaryValue(dbParams, "mode", "P.GetDataPartylistBy1AssesseeIdAndPemiseIdFor_CGST_SGST");
                }

                resultDs = SelectData(dbParams, ref webexception);
                SetStatusMessage(webex, "DALC: SQL Query formation completed successfully");
            }
            catch (Exception e)
            {
                SetStatusMessage(webexception, "DALC: Database exception...Operation failed");
                populateExceptionDetails(webexception, ExceptionCategory.DATAACCESS, e);
            }
            return resultDs;
        }

        #endregion

        #region " Query Insert "

        /// <returns>bool</returns>
        public bool DeleteSaleRegister(ref BrasatiaException.BrasatiaException webexception)
        {
            bool retVal = false;

            try
            {
                // ExecuteSQL receives only this name; the method adds no assessee, premise or
                // invoice condition that could narrow what is deleted.
                string deleteStatement = "P.DeleteSaleRegister";

                // retVal takes ExecuteSQL's own result; if anything throws, the catch sets it to
                // false.
                retVal = ExecuteSQL(deleteStatement, ref webexception);
                SetStatusMessage(webexception, "DALC: SQL Query formation completed successfully");
            }
            catch (Exception e)
            {
                retVal = false;
                SetStatusMessage(webexception, "DALC: Database exception...Operation failed");
                populateExceptionDetails(webexception, ExceptionCategory.DATAACCESS, e);
            }
            return retVal;
        }

        /// <returns>DataSet</returns>
        public DataSet GetInvoiceData(long InvoiceId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet resultDs = new DataSet();
            dbParams = GetDictionaryObject();

            try
            {
                // Under IGST, InvoiceId 99 gives the fields text "P.GetDataSaleInvoiceById 99 as
                // InvoiceId  "; otherwise the CGST/SGST by-id procedure receives the same id and
                // alias.
                if (ApplicationRegistration_DALC.GlobalPartyMasterType == GSTUtility.PartyMasterType.IGST)
                {
                    SetDictionaryValue(dbParams, "fields", "P.GetDataSaleInvoiceById " + InvoiceId + " as InvoiceId  ");
                }
                else
                {
                    SetDictionaryValue(dbParams, "fields", "P.GetGST_TransactionMasterDataById_CGST_SGST " + InvoiceId + " as InvoiceId  ");
                }
                // The charges and status lists use the same procedures whichever party master type
                // is active, each under its own col key with the invoice id appended.
                SetDictionaryValue(dbParams, "colcharges", " P.GetGST_TransactionChargesList " + InvoiceId);
                SetDictionaryValue(dbParams, "coltransactionstatus", " P.GetGST_TransactionSalestatusList  " + InvoiceId);

                resultDs = SelectData(dbParams, ref webexception);
                SetStatusMessage(webex, "DALC: SQL Query formation completed successfully");
            }
            catch (Exception e)
            {
                SetStatusMessage(webexception, "DALC: Database exception...Operation failed");
                populateExceptionDetails(webexception, ExceptionCategory.DATAACCESS, e);
            }
            return resultDs;
        }

        /// <returns>bool</returns>
        public bool IfInvoiceExist(long AssesseeId, long PremiseId, int Fyear, long Id, string InvoiceNo, ref BrasatiaException.BrasatiaException webexception)
        {
            // Stays false unless the lookup finds a row, so a thrown exception also reads as no
            // duplicate; webexception is the only way to tell those cases apart.
            bool retVal = false;
            DataSet resultDs = new DataSet();
            dbParams = GetDictionaryObject();
            
            try
            {
                // InvoiceNo goes through MySqlHelper.EscapeString before being wrapped in quotes;
                // a null InvoiceNo concatenates as nothing, giving the empty literal '' in the
                // condition.
                SetDictionaryValue(dbParams, "mode", "P.IfInvoicenoExist");
                // The same number in the assessee's premise and year counts; the invoice of Id
                // itself (the one being edited) does not.
                SetDictionaryValue(dbParams, "where", "F_get_querystring_rxv('assesseeid',@assesseeid) = " + AssesseeId + " and F_get_querystring_rxv('premiseid',@assesseeid) = " + PremiseId + " and F_get_querystring_rxv('financialyear',@assesseeid) = " + Fyear + " and F_get_querystring_rxv('InvoiceNo',@assesseeid) = '" + (InvoiceNo == null ? null : MySql.Data.MySqlClient.MySqlHelper.EscapeString(InvoiceNo)) + "' and F_get_querystring_rxv('Id',@assesseeid) <> " + Id + "");
                
                resultDs = SelectData(dbParams, ref webexception);
                // A duplicate is reported when the first row of the formatted result holds a
                // GST_TransactionMaster table with at least one row; FormartDS is applied again to
                // reach that row.
                if (ApplicationRegistration_DALC.FormartDS(resultDs).Rows.Count > 0)
                {
                    if (ApplicationRegistration_DALC.FormartDT(ApplicationRegistration_DALC.FormartDS(resultDs).Rows[0]["GST_TransactionMaster"]).Rows.Count > 0)
                    {
                        retVal = true;
                    }
                }

                // The success message is written whether or not a duplicate was found.
                SetStatusMessage(webexception, "DALC: SQL Query formation completed successfully");
            }
            catch (Exception e)
            {
                SetStatusMessage(webexception, "DALC: Database exception...Operation failed");
                populateExceptionDetails(webexception, ExceptionCategory.DATAACCESS, e);
            }
            return retVal;
        }

        /// <returns>DataSet</returns>
        public DataSet GetInvoicelist(double AsseseeId, double Premiseid, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet resultDs = new DataSet();
            dbParams = GetDictionaryObject();

            try
            {
                // AsseseeId 12, Premiseid 3, Fyear 1 and Monthid 4 give "... = 12 and ... = 3 and
                // ... = 1 and ... = 4", stored under "where" and again under
                // "wherecolinvoicelist", so SelectData receives the same condition for both keys.
                SetDictionaryValue(dbParams, "where", "F_get_querystring_rxv('assesseeid',@assesseeid.Value) = " + AsseseeId + " and F_get_querystring_rxv('premiseid' ,@assesseeid) = " + Premiseid + " and F_get_querystring_rxv('financialyear',@assesseeid) = " + Fyear + " and F_get_querystring_rxv('monthid',@assesseeid) = " + Monthid + "");
                SetDictionaryValue(dbParams, "wherecolinvoicelist", "F_get_querystring_rxv('assesseeid',@assesseeid.Value) = " + AsseseeId + " and F_get_querystring_rxv('premiseid' ,@assesseeid) = " + Premiseid + " and F_get_querystring_rxv('financialyear',@assesseeid) = " + Fyear + " and F_get_querystring_rxv('monthid',@assesseeid) = " + Monthid + "");

                resultDs = SelectData(dbParams, ref webexception);
                SetStatusMessage(webex, "DALC: SQL Query formation completed successfully");
            }
            catch (Exception e)
            {
                SetStatusMessage(webexception, "DALC: Database exception...Operation failed");
                // If SelectData throws, the empty DataSet from the top of the method is returned.
                populateExceptionDetails(webexception, ExceptionCategory.DATAACCESS, e);
            }

            return resultDs;
        }

        /// <returns>bool</returns>
        public bool DeleteSaleByInvoiceId(long InvoiceId, ref BrasatiaException.BrasatiaException webexception)
        {
            bool retVal = false;

            try
            {
                // InvoiceId 99 gives two statements in one string, deleting the master row with id
                // 99 and then the charge rows whose transactionMasterId is 99; ExecuteSQL's single
                // bool is the only result reported for both.
                string deleteStatement = "delete from GST_TransactionMaster where id=" + InvoiceId + "; delete from GST_TransCharges where transactionMasterId=" + InvoiceId + "";

                retVal = ExecuteSQL(deleteStatement, ref webexception);
                SetStatusMessage(webexception, "DALC: SQL Query formation completed successfully");
            }
            catch (Exception e)
            {
                retVal = false;
                SetStatusMessage(webexception, "DALC: Database exception...Operation failed");
                populateExceptionDetails(webexception, ExceptionCategory.DATAACCESS, e);
            }
            return retVal;
        }

        public DataSet GetInvoicelistForCompare(double AsseseeId, double Premiseid, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet resultDs = new DataSet();
            dbParams = GetDictionaryObject();

            try
            {
                // Same month filter as GetInvoicelist plus a condition that the '147' value equals
                // the literal 'Retained', applied under both keys.
                SetDictionaryValue(dbParams, "where", "F_get_querystring_rxv('assesseeid',@assesseeid.Value) = " + AsseseeId + " and F_get_querystring_rxv('premiseid' ,@assesseeid) = " + Premiseid + " and F_get_querystring_rxv('financialyear',@assesseeid) = " + Fyear + " and F_get_querystring_rxv('monthid',@assesseeid) = " + Monthid + " and F_get_querystring_rxv('147',@assesseeid) = 'Retained'");
                SetDictionaryValue(dbParams, "wherecolinvoicelist", "F_get_querystring_rxv('assesseeid',@assesseeid.Value) = " + AsseseeId + " and F_get_querystring_rxv('premiseid' ,@assesseeid) = " + Premiseid + " and F_get_querystring_rxv('financialyear',@assesseeid) = " + Fyear + " and F_get_querystring_rxv('monthid',@assesseeid) = " + Monthid + " and F_get_querystring_rxv('147',@assesseeid) = 'Retained'");

                resultDs = SelectData(dbParams, ref webexception);
                SetStatusMessage(webex, "DALC: SQL Query formation completed successfully");
            }
            catch (Exception e)
            {
                SetStatusMessage(webexception, "DALC: Database exception...Operation failed");
                populateExceptionDetails(webexception, ExceptionCategory.DATAACCESS, e);
            }

            return resultDs;
        }


        /// <returns>DataSet</returns>
        public DataSet GetInvoicelistYearly(double AsseseeId, double Premiseid, int Fyear, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet resultDs = new DataSet();
            dbParams = GetDictionaryObject();

            try
            {
                // With no month condition, every invoice of the financial year for the premise
                // matches.
                SetDictionaryValue(dbParams, "where", "F_get_querystring_rxv('assesseeid',@assesseeid.Value) = " + AsseseeId + " and F_get_querystring_rxv('premiseid' ,@assesseeid) = " + Premiseid + " and F_get_querystring_rxv('financialyear',@assesseeid) = " + Fyear + "");
                SetDictionaryValue(dbParams, "wherecolinvoicelist", "F_get_querystring_rxv('assesseeid',@assesseeid.Value) = " + AsseseeId + " and F_get_querystring_rxv('premiseid' ,@assesseeid) = " + Premiseid + " and F_get_querystring_rxv('financialyear',@assesseeid) = " + Fyear + "");

                resultDs = SelectData(dbParams, ref webexception);
                SetStatusMessage(webex, "DALC: SQL Query formation completed successfully");
            }
            catch (Exception e)
            {
                SetStatusMessage(webexception, "DALC: Database exception...Operation failed");
                populateExceptionDetails(webexception, ExceptionCategory.DATAACCESS, e);
            }

            return resultDs;
        }

        public DataSet GetCurrentMonthData(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet resultDs = new DataSet();
            dbParams = GetDictionaryObject();

            try
            {
                // Builds the four-part assessee, premise, year and month filter under "where" and
                // "wherecolinvoicelist", as GetInvoicelist does.
                SetDictionaryValue(dbParams, "where", "F_get_querystring_rxv('assesseeid',@assesseeid) = " + AssesseeId + " and F_get_querystring_rxv('premiseid' ,@assesseeid) = " + PremiseId + "  and F_get_querystring_rxv('financialyear',@assesseeid) = " + Fyear + " and F_get_querystring_rxv('monthid',@assesseeid) = " + MonthId + "");
                SetDictionaryValue(dbParams, "wherecolinvoicelist", "F_get_querystring_rxv('assesseeid',@assesseeid) = " + AssesseeId + " and F_get_querystring_rxv('premiseid' ,@assesseeid) = " + PremiseId + " and F_get_querystring_rxv('financialyear',@assesseeid) = " + Fyear + " and F_get_querystring_rxv('monthid',@assesseeid) = " + MonthId + "");

                resultDs = SelectData(dbParams, ref webexception);
                SetStatusMessage(webex, "DALC: SQL Query formation completed successfully");
            }
            catch (Exception e)
            {
                SetStatusMessage(webexception, "DALC: Database exception...Operation failed");
                populateExceptionDetails(webexception, ExceptionCategory.DATAACCESS, e);
            }

            return resultDs;
        }

        /// <returns>DataSet</returns>
        public DataSet GetInvoicelist_API(double AsseseeId, double Premiseid, int Fyear, int Monthid, string invoiceNo, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet resultDs = new DataSet();
            dbParams = GetDictionaryObject();

            try
            {
                // Null becomes empty, then backslashes and single quotes are doubled, so 12'A
                // becomes 12''A inside the quoted literal.
                string safeInvoiceNo = (invoiceNo ?? "").Replace("\\", "\\\\").Replace("'", "''");
                // IFNULL(is_active,8)=1 keeps only rows whose is_active is 1, since a null
                // is_active becomes 8 and fails the test; only "where" is set here, while the
                // other invoice lists also fill "wherecolinvoicelist".
                SetDictionaryValue(dbParams, "where", "F_get_querystring_rxv('assesseeid',@assesseeid.Value) = " + AsseseeId + " and F_get_querystring_rxv('premiseid' ,@assesseeid) = " + Premiseid + " and F_get_querystring_rxv('financialyear',@assesseeid) = " + Fyear + " and F_get_querystring_rxv('monthid',@assesseeid) = " + Monthid + " and F_get_querystring_rxv('147',@assesseeid) = '" + safeInvoiceNo + "' AND IFNULL(is_active,8)=1" + "");

                resultDs = SelectData(dbParams, ref webexception);
                SetStatusMessage(webex, "DALC: SQL Query formation completed successfully");
            }
            catch (Exception e)
            {
                SetStatusMessage(webexception, "DALC: Database exception...Operation failed");
                populateExceptionDetails(webexception, ExceptionCategory.DATAACCESS, e);
            }

            // Holds SelectData's result, or the empty DataSet from the top if SelectData threw.
            return resultDs;
        }
       #endregion  

    }
}
