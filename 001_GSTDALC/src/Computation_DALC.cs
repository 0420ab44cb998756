/*
 * Reads GST transaction data for one assessee, premise, financial year and month from a MySQL or
 * SQL Server database. Each public method builds a dictionary that maps a result name to a SELECT
 * string and hands it to the inherited GetDataSet in a single call. Callers then find each result
 * table in the returned DataSet under the same name as its dictionary key. IfRecordExist turns row
 * counts into flags, and the other methods return the raw DataSet. Errors are caught inside each
 * method, which then sets Failed and the exception text on the inherited webex object instead of
 * throwing.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using GSTUtility;
using MySql.Data.MySqlClient;
using BrasatiaException;
using GSTEntity;

namespace GSTDALC
{
    /// <summary>
    /// Data-access class built on BaseDALC, which supplies GetDataSet, AppDatabasetype and the
    /// webex status object used by every method here. The class has no state of its own except the
    /// query dictionary, which every method overwrites.
    /// </summary>
    class Computation_DALC : BaseDALC
    {
        /// <summary>
        /// Query batch for the current call, keyed by the name the result table is read back under.
        /// Each public method assigns a fresh dictionary before adding to it, so entries never
        /// carry over from one call to the next. Keys must be unique within a call, because
        /// Dictionary.Add throws on a duplicate key and the method's catch would then report
        /// Failed.
        /// </summary>
        Dictionary<string, string> lstQuery;

        /// <summary>
        /// Nothing to set up here, because each method creates its own dictionary and DataSet when
        /// it is called.
        /// </summary>
        public Computation_DALC()
        {

        }

        /// <summary>
        /// Reports, one flag per register, whether any rows exist for the given assessee, premise,
        /// month and year. FormType filters only the sale register master and the sale-side
        /// debit/credit note master, and the other four counts ignore it. With the default FormType
        /// 0, a call for AssesseeId 12, PremiseId 3, MonthId 4 gives sale SQL ending "ASSESSEEID
        /// =12 and PremiseForFyearID =3 and MonthID = 4 and FYEAR =F and FormType =0". The flag
        /// object is returned even on failure, in which case its flags keep whatever values
        /// GST_CheckRecord starts with.
        /// </summary>
        public GST_CheckRecord IfRecordExist(double AssesseeId, double PremiseId, int MonthId, int Fyear, ref BrasatiaException.BrasatiaException webexception, int FormType = 0)
        {
            // Created before the try block so the method can still return it if the query or the
            // table reads throw.
            GST_CheckRecord checkRecord = new GST_CheckRecord();
            DataSet transactionSet = new DataSet();

            // Every query below returns a single count(*) row, so each result table is expected to
            // hold exactly one row with one column.
            lstQuery = new Dictionary<string, string>();

            try
            {
                // The id parameters are doubles, and they are concatenated into the SQL text using
                // their default string form, so a whole value such as 12.0 appears as 12.
                lstQuery.Add("gst_SaleRegisterMaster", "select count(*) from gst_saleregistermaster where ASSESSEEID =" + AssesseeId + " and PremiseForFyearID =" + PremiseId + " and MonthID = " + MonthId + " and FYEAR =" + Fyear + " and FormType =" + FormType + "");

                // Unlike the sale register count, this purchase register count does not filter on
                // FormType.
                lstQuery.Add("gst_purchaseregistermaster", "select count(*) from gst_purchaseregistermaster where ASSESSEEID =" + AssesseeId + " and PremiseForFyearID =" + PremiseId + " and MonthID = " + MonthId + " and FYEAR =" + Fyear + " ");

                // The sale-side debit/credit note count does filter on FormType, like the sale
                // register count.
                lstQuery.Add("gst_debitcreditnotemaster", "select count(*) from gst_debitcreditnotemaster where AssesseeId =" + AssesseeId + " and PremiseForFyearID =" + PremiseId + " and MonthID = " + MonthId + " and Fyear =" + Fyear + " and FormType =" + FormType + "");

                lstQuery.Add("gst_dbcrpurchasemaster", "select count(*) from gst_dbcrpurchasemaster where AssesseeId =" + AssesseeId + " and PremiseForFyearID =" + PremiseId + " and MonthID = " + MonthId + " and Fyear =" + Fyear + "");

                lstQuery.Add("gst_2purchaseregistermaster", "select count(*) from gst_2purchaseregistermaster where ASSESSEEID =" + AssesseeId + " and PremiseForFyearID =" + PremiseId + " and MonthID = " + MonthId + " and FYEAR =" + Fyear + "");

                lstQuery.Add("gst_2dbcrpurchasemaster", "select count(*) from gst_2dbcrpurchasemaster where AssesseeId =" + AssesseeId + " and PremiseForFyearID =" + PremiseId + " and MonthID = " + MonthId + " and Fyear =" + Fyear + "");

                // All six counts go out in one batch. The reads below index Tables by these exact
                // key strings, so renaming a key means changing the matching Tables["..."] read as
                // well.
                transactionSet = this.GetDataSet(lstQuery, ref webexception);

                // If the batch produced no tables, for example after a failed fetch, every flag is
                // skipped and the caller gets the object in its starting state with Success set.
                if (transactionSet.Tables.Count > 0)
                {

                    // DataTableCollection's string indexer returns null for a name it does not
                    // hold. If any of the six tables is absent, the .Rows access throws, and
                    // control jumps to the catch with later flags left unset. An example of the
                    // count rule: a count of 3 sets the flag true, while 0 sets it false.
                    if (transactionSet.Tables["gst_SaleRegisterMaster"].Rows.Count > 0)
                    {
                        if (UtilityFunction.DBNullToint(transactionSet.Tables["gst_SaleRegisterMaster"].Rows[0][0]) > 0)
                        {
                            checkRecord.SaleRegister = true;
                        }
                        else
                        {
                            checkRecord.SaleRegister = false;
                        }
                    }

                    // The purchase register flag follows the same count-above-zero rule as the
                    // sale register flag.
                    if (transactionSet.Tables["gst_purchaseregistermaster"].Rows.Count > 0)
                    {
                        if (UtilityFunction.DBNullToint(transactionSet.Tables["gst_purchaseregistermaster"].Rows[0][0]) > 0)
                        {
                            checkRecord.PurchaseRegister = true;
                        }
                        else
                        {
                            checkRecord.PurchaseRegister = false;
                        }
                    }

                    // The note-master count here was filtered by FormType in the query, so a note
                    // saved under another FormType leaves this flag false.
                    if (transactionSet.Tables["gst_debitcreditnotemaster"].Rows.Count > 0)
                    {
                        if (UtilityFunction.DBNullToint(transactionSet.Tables["gst_debitcreditnotemaster"].Rows[0][0]) > 0)
                        {
                            checkRecord.DebitCreditNote = true;
                        }
                        else
                        {
                            checkRecord.DebitCreditNote = false;
                        }
                    }

                    // The purchase-side debit/credit note flag comes from gst_dbcrpurchasemaster
                    // and has no FormType filter.
                    if (transactionSet.Tables["gst_dbcrpurchasemaster"].Rows.Count > 0)
                    {
                        if (UtilityFunction.DBNullToint(transactionSet.Tables["gst_dbcrpurchasemaster"].Rows[0][0]) > 0)
                        {
                            checkRecord.DebitCreditPurchaseNote = true;
                        }
                        else
                        {
                            checkRecord.DebitCreditPurchaseNote = false;
                        }
                    }


                    // PurchaseRegister2 is read from gst_2purchaseregistermaster, a separate table
                    // from the one behind PurchaseRegister.
                    if (transactionSet.Tables["gst_2purchaseregistermaster"].Rows.Count > 0)
                    {
                        if (UtilityFunction.DBNullToint(transactionSet.Tables["gst_2purchaseregistermaster"].Rows[0][0]) > 0)
                        {
                            checkRecord.PurchaseRegister2 = true;
                        }
                        else
                        {
                            checkRecord.PurchaseRegister2 = false;
                        }
                    }

                    // The last flag comes from gst_2dbcrpurchasemaster and is kept apart from the
                    // gst_dbcrpurchasemaster flag above.
                    if (transactionSet.Tables["gst_2dbcrpurchasemaster"].Rows.Count > 0)
                    {
                        if (UtilityFunction.DBNullToint(transactionSet.Tables["gst_2dbcrpurchasemaster"].Rows[0][0]) > 0)
                        {
                            checkRecord.DebitCreditPurchaseNote2 = true;
                        }
                        else
                        {
                            checkRecord.DebitCreditPurchaseNote2 = false;
                        }
                    }


                }

                // Success is set only after every table read has finished without throwing.
                webex.Message = "Success";
            }
            catch (Exception ex)
            {
                // Any exception, whether from building the batch, from GetDataSet or from a
                // missing table, lands here. The exception text is kept in DatabaseError for the
                // caller to inspect.
                webex.Message = "Failed";
                webex.DatabaseError = ex.Message;
            }

            // This object is returned on both paths, so callers must check the webex status before
            // trusting the flags.
            return checkRecord;
        }

        /// <summary>
        /// Gathers every table needed to compute a monthly return for one assessee and premise in a
        /// single DataSet. The sets are current-period sale, purchase, note, advance, ISD, TDS/TCS
        /// and reversal rows; the originals that this month's amendments point to; challan
        /// payments; and opening advance rows from all earlier periods. Note the parameter order:
        /// Fyear, MonthId, Assesseeid, PremiseId, which differs from IfRecordExist.
        /// </summary>
        public DataSet GetDataComputation(int Fyear, int MonthId, double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Stays an empty DataSet if anything throws before GetDataSet returns, so on failure
            // the caller gets no tables rather than null.
            DataSet transactionSet = new DataSet();

            lstQuery = new Dictionary<string, string>();

            try
            {
                // Party master rows are not filtered by assessee or period. Every party with
                // DelFlag 0 is returned, ordered by DisplayName, for callers to match against
                // PartyMasterID in the other tables.
                lstQuery.Add("gst_partymaster", "Select ID ,DealerName ,DisplayName ,TIN,Statecode,UIN from gst_partymaster Where DelFlag = 0 order by DisplayName");
                // Current-period sale invoices, ordered by date and then number. POS and ECOMGSTIN
                // are included here but not in the dashboard version of this query.
                lstQuery.Add("gst_SaleRegisterMaster", "Select Id, PartyMasterID, MonthID, InvoiceNo, InvioceDate,InvoiceValue,IsFiled,IsAmmended,Org_InvoiceId,POS,ECOMGSTIN from gst_SaleRegisterMaster where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by InvioceDate Asc , InvoiceNo Asc ");
                // Item rows are filtered by period directly, not joined to the master rows. They
                // link back to invoices only through SaleRegisterMasterID.
                lstQuery.Add("gst_itemwisesaleregister", "Select Id, SaleRegisterMasterID, HSNCode, IGSTRate, IGSTValue, CGSTRate, CGSTValue, SGSTRate, SGSTValue, ItemTotalAmount, ItemTaxableAmount ,Supply_Type, Export_Type,CessRate,CessValue from gst_itemwisesaleregister where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by HSNCode Asc");
                // ReasonCode is aliased as POS, so any consumer reading a POS column from this
                // table actually gets the reason code.
                lstQuery.Add("gst_debitcreditnotemaster", "select Id,PartyMasterID,SupplyType,IsFiled,IsAmmended,Org_NoteId,MonthId,ReasonCode as POS,ECOMGSTIN,NoteType from gst_debitcreditnotemaster where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id");
                // The detail table is filtered on PremiseMasterId, whereas the master table above
                // is filtered on PremiseForFyearId, so both columns must carry the same premise
                // value for masters and details to line up.
                lstQuery.Add("gst_debitcreditnotedetails", "select Id,DebitcreditNoteMasterId,PartyMasterId,NoteNum,CrDbDate,NoteType,ReasonCode,InvoiceNo,InvoiceDate,DifferVal,IGSTRate,IGSTValue,CGSTRate,CGSTValue,SGSTRate,SGSTValue,CessRate,CessValue from gst_debitcreditnotedetails where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseMasterId=" + PremiseId + " and MonthId=" + MonthId + "");

                // Purchase invoices from the gst_2 tables. RevseCharge and POS are returned
                // alongside the invoice fields.
                lstQuery.Add("gst_2purchaseregistermaster", "Select Id, PartyMasterID, MonthID, InvoiceNo, InvioceDate,IsFiled,IsAmmended,Org_InvoiceId,InvoiceValue,RevseCharge,POS from gst_2purchaseregistermaster where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by InvioceDate Asc , InvoiceNo Asc ");
                // Available tax amounts are aliased to the IGSTValue, CGSTValue, SGSTValue and
                // CessValue names, so this table exposes the same column names as the sale item
                // table while carrying the available amounts.
                lstQuery.Add("gst_2itemwisepurchaseregister", "Select Id, PurchaseRegisterMasterID, HSNCode,ItemType, IGSTRate,IgstAvailable as IGSTValue,  CGSTRate,CgstAvailable as  CGSTValue, SGSTRate,SgstAvailable as SGSTValue, ItemTotalAmount, ItemTaxableAmount ,Supply_Type,CessRate,CessAvailable as CessValue from gst_2itemwisepurchaseregister where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by HSNCode Asc");
                lstQuery.Add("gst_2dbcrpurchasemaster", "select Id,PartyMasterID,SupplyType,IsFiled,IsAmmended,Org_NoteId,Fyear,MonthId,NoteType from gst_2dbcrpurchasemaster where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id");
                lstQuery.Add("gst_2dbcrpurchasedetails", "select Id,DebitcreditNoteMasterId,PartyMasterId,NoteNum,CrDbDate,NoteType,ReasonCode,InvoiceNo,InvoiceDate,DifferVal,IGSTRate,IgstAvailable as IGSTValue,CGSTRate,CgstAvailable as CGSTValue,SGSTRate,SgstAvailable as SGSTValue,CessRate,CessAvailable as  CessValue from gst_2dbcrpurchasedetails where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseMasterId=" + PremiseId + " and MonthId=" + MonthId + "");

                // Advance receipts for the current period, with their detail rows loaded by the
                // next query.
                lstQuery.Add("gst_advtaxdatamasimp", "select  id,PartyMasterId,PartyGSTIN,PartyName,PartyStateCode,Doc_num,doc_dt,advamt,IsFiled,IsAmmended,Org_AdvanceId,MonthId from gst_advtaxdatamasimp  where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id ");
                lstQuery.Add("gst_advtaxdetailimp", "select id,AdvanceTaxMasterId,GoodServiceType,HSNCode ,TaxableValue, IGSTRate, IGSTValue, CGSTRate, CGSTValue, SGSTRate, SGSTValue,CessRate,CessValue from gst_advtaxdetailimp where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id ");

                // Adjustments against advances in the current period. Each row carries both
                // AdvanceTaxMasterId and InvoiceId, which link the adjustment to the advance and
                // to the invoice.
                lstQuery.Add("gst_advanceadjustment", "SELECT Id,AdjustMasterId,Assesseeid,PremiseForFyearId,Fyear,MonthId,Partymasterid,PartyGSTIN,Partyname,PartyStateCode,InvoiceNo,IGSTRate,IGSTValue,CGSTRate,CGSTValue,SGSTRate,SGSTValue,AdvanceTaxMasterId,InvoiceId,doc_num,doc_dt,AdjustAmount,Invoicedt,CessRate,CessValue from gst_advanceadjustment where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id");
                lstQuery.Add("gst_advanceadjustmentmaster", "select id,assesseeid,premiseforfyearid,fyear,monthid,partymasterid,doc_num,doc_dt,adjustamount,IsFiled from gst_advanceadjustmentmaster where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id");

                // Loads the original invoices that this period's amendments point to. Row b is an
                // invoice in the requested period with a nonzero org_invoiceid, and row a is the
                // invoice that id names. The filter on b's columns removes every unmatched row, so
                // the left join behaves like an inner join. An original referenced by two
                // amendments appears twice.
                lstQuery.Add("gst_SaleRegisterMaster1A", "Select a.Id, a.PartyMasterID, a.MonthID, a.InvoiceNo, a.InvioceDate,a.InvoiceValue,a.IsFiled,a.IsAmmended from gst_SaleRegisterMaster a left join gst_saleregistermaster b on a.id=b.org_invoiceid where b.org_invoiceid<>0 and b.Fyear= " + Fyear + " and b.AssesseeId=" + Assesseeid + " and b.PremiseForFyearId=" + PremiseId + " and b.MonthId=" + MonthId + " order by a.InvioceDate Asc , a.InvoiceNo Asc");
                // Item rows of those same original invoices, matched through SaleRegisterMasterID
                // equal to an amendment's org_invoiceid. Like the master query, an original item
                // repeats once per amendment that points at its invoice.
                lstQuery.Add("gst_itemwisesaleregister1A", "Select a.Id, a.SaleRegisterMasterID, a.HSNCode, a.IGSTRate, a.IGSTValue, a.CGSTRate, a.CGSTValue, a.SGSTRate, a.SGSTValue, a.ItemTotalAmount, a.ItemTaxableAmount ,a.Supply_Type, a.Export_Type,a.CessRate,a.CessValue from gst_itemwisesaleregister a left join gst_saleregistermaster b on a.SaleRegisterMasterID=b.org_invoiceid where b.org_invoiceid<>0 and b.Fyear= " + Fyear + " and b.AssesseeId=" + Assesseeid + " and b.PremiseForFyearId=" + PremiseId + " and b.MonthId=" + MonthId + " order by a.HSNCode asc");

                // The same self-join pattern for debit/credit notes. Originals are found through a
                // nonzero Org_NoteId on a note in the requested period.
                lstQuery.Add("gst_debitcreditnotemaster1A", "select a.Id,a.PartyMasterID,a.SupplyType,a.IsFiled,a.IsAmmended,a.MonthId,a.NoteType from gst_debitcreditnotemaster a left join gst_debitcreditnotemaster b on a.id=b.Org_NoteId where b.Org_NoteId<>0 and  b.Fyear= " + Fyear + " and b.AssesseeId=" + Assesseeid + " and b.PremiseForFyearId=" + PremiseId + " and b.MonthId=" + MonthId + " order by a.Id");
                // Original note detail rows, found through the master rows of this period whose
                // Org_NoteId points at the detail's DebitcreditNoteMasterId.
                lstQuery.Add("gst_debitcreditnotedetails1A", "select a.Id,a.DebitcreditNoteMasterId,a.PartyMasterId,a.NoteNum,a.CrDbDate,a.NoteType,a.ReasonCode,a.InvoiceNo,a.InvoiceDate,a.DifferVal,a.IGSTRate,a.IGSTValue,a.CGSTRate,a.CGSTValue,a.SGSTRate,SGSTValue,a.CessRate,a.CessValue from gst_debitcreditnotedetails a left join gst_debitcreditnotemaster b on a.DebitcreditNoteMasterId = b.Org_NoteId where b.Org_NoteId<>0 and  b.Fyear= " + Fyear + " and b.AssesseeId=" + Assesseeid + " and b.PremiseForFyearId=" + PremiseId + " and b.MonthId=" + MonthId + "");

                // Original advance receipts referenced by this period's amended advances through
                // Org_AdvanceId, using the same self-join as for invoices.
                lstQuery.Add("gst_advtaxdatamasimp1A", "select  a.id,a.PartyMasterId,a.PartyGSTIN,a.PartyName,a.PartyStateCode,a.Doc_num,a.doc_dt,a.advamt,a.IsFiled,a.IsAmmended,a.Org_AdvanceId,a.MonthId from gst_advtaxdatamasimp a left join gst_advtaxdatamasimp b on a.id=b.Org_AdvanceId where b.org_advanceid<>0 and b.Fyear= " + Fyear + " and b.AssesseeId=" + Assesseeid + " and b.PremiseForFyearId=" + PremiseId + " and b.MonthId=" + MonthId + " order by a.Id ");
                // Detail rows of those original advances, joined through AdvanceTaxMasterId.
                lstQuery.Add("gst_advtaxdetailimp1A", "select a.id,a.AdvanceTaxMasterId,a.GoodServiceType,a.HSNCode , a.IGSTRate, a.IGSTValue, a.CGSTRate, a.CGSTValue, a.SGSTRate, a.SGSTValue,a.CessRate,a.CessValue from gst_advtaxdetailimp a left join gst_advtaxdatamasimp b on a.AdvanceTaxMasterId = b.Org_AdvanceId where b.org_advanceid<>0 and b.Fyear= " + Fyear + " and b.AssesseeId=" + Assesseeid + " and b.PremiseForFyearId=" + PremiseId + " and b.MonthId=" + MonthId + " order by a.Id ");


                // Advance tables ending in r2 are a separate purchase-side set. Their rows are
                // returned under their own keys, distinct from the gst_advtaxdatamasimp set.
                lstQuery.Add("gst_advtaxdatamasterr2", "select  id,PartyMasterId,PartyGSTIN,PartyName,PartyStateCode,Doc_num,doc_dt,advamt,IsFiled,IsAmmended,Org_AdvanceId,MonthId from gst_advtaxdatamasterr2  where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id ");
                // This table names its taxable column Taxable_Value, whereas the imp detail table
                // uses TaxableValue, so consumers must read the two under different names.
                lstQuery.Add("gst_advtaxdetailr2", "select id,AdvanceTaxMasterId,GoodServiceType,HSNCode ,Taxable_Value, IGSTRate, IGSTValue, CGSTRate, CGSTValue, SGSTRate, SGSTValue,CessRate,CessValue from gst_advtaxdetailr2 where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id ");

                // Current-period adjustments of the r2 advances, with the same columns as
                // gst_advanceadjustment except that Invoicedt is not selected.
                lstQuery.Add("gst_advanceadjustmentr2", "SELECT Id,AdjustMasterId,Assesseeid,PremiseForFyearId,Fyear,MonthId,Partymasterid,PartyGSTIN,Partyname,PartyStateCode,InvoiceNo,IGSTRate,IGSTValue,CGSTRate,CGSTValue,SGSTRate,SGSTValue,AdvanceTaxMasterId,InvoiceId,doc_num,doc_dt,AdjustAmount,CessRate,CessValue from gst_advanceadjustmentr2 where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id");
                lstQuery.Add("gst_advanceadjustmentmasterr2", "select id,assesseeid,premiseforfyearid,fyear,monthid,partymasterid,doc_num,doc_dt,adjustamount,IsFiled from gst_advanceadjustmentmasterr2 where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id");


                // Current-period ISD credit rows. Tax amounts arrive in flat IGST, CGST, SGST and
                // CESS columns rather than as rate and value pairs.
                lstQuery.Add("gst_2isdcredit", "SELECT Id,GSTIN_ISD,Invoice_no,Invoice_Dt,SAC,IGST,CGST,SGST,CESS FROM gst_2isdcredit where Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id");

                // TDS and TCS credits for the period. Both tables expose rate and value pairs per
                // tax, plus CessValue.
                lstQuery.Add("gstr2_tdscredit", "select Id,PartymasterId,Invoice_No,Invoice_Dt,Invoice_Value,TDS_Value,IGST_Rate,IGST_Value,CGST_Rate,CGST_Value,SGST_Rate,SGST_Value,CessValue FROM gstr2_tdscredit where Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id");
                lstQuery.Add("gst_2tcscredit", "select Id,GSTINECOM,Merchant_Id,Gross_Value,Taxable_Value,IGST_Rate,IGST_Value,CGST_Rate,CGST_Value,SGST_Rate,SGST_Value,CessValue FROM gst_2tcscredit where Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id");


                // ITC reversal rows carry only the three tax amounts, with no rate and no cess.
                lstQuery.Add("gst_itc_reversalr2", "select Id,IGST,CGST,SGST FROM gst_itc_reversalr2 where Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id");

                // Challan payments are filtered only by assessee and premise, with no year or
                // month condition, so every challan for that premise is returned on each call. The
                // filter column is spelled AsseesseeId, and the premise column used is
                // PremiseMasterId.
                lstQuery.Add("TaxPaid", "Select CPIN,DOP,MOP,CGST,SGST,IGST,UTGST,Cess from gst_challantaxpaid where AsseesseeId=" + Assesseeid + " and PremiseMasterId=" + PremiseId + "");

                // Original purchase invoices referenced by this period's amended purchase invoices
                // through org_invoiceid, using the same self-join as the sale-side 1A query.
                lstQuery.Add("gst_2purchaseregistermasterA", "Select a.Id, a.PartyMasterID, a.MonthID, a.InvoiceNo, a.InvioceDate,a.InvoiceValue,a.IsFiled,a.IsAmmended from gst_2purchaseregistermaster a left join gst_2purchaseregistermaster b on a.id=b.org_invoiceid where b.org_invoiceid<>0 and b.Fyear= " + Fyear + " and b.AssesseeId=" + Assesseeid + " and b.PremiseForFyearId=" + PremiseId + " and b.MonthId=" + MonthId + " order by a.InvioceDate Asc , a.InvoiceNo Asc ");
                // Items of those original purchase invoices, with the available amounts aliased to
                // the value names as in the current-period purchase items.
                lstQuery.Add("gst_2itemwisepurchaseregisterA", "Select a.Id, a.PurchaseRegisterMasterID, a.HSNCode, a.IGSTRate,a.IgstAvailable as  IGSTValue, a.CGSTRate, a.CgstAvailable as CGSTValue, a.SGSTRate, a.SgstAvailable as SGSTValue, a.ItemTotalAmount, a.ItemTaxableAmount ,a.Supply_Type,a.CessRate,a.CessAvailable as CessValue from gst_2itemwisepurchaseregister a left join gst_2purchaseregistermaster b on a.PurchaseRegisterMasterID = b.org_invoiceid where b.org_invoiceid<>0 and b.Fyear= " + Fyear + " and b.AssesseeId=" + Assesseeid + " and b.PremiseForFyearId=" + PremiseId + " and b.MonthId=" + MonthId + "  order by a.HSNCode asc");

                // Original purchase-side notes referenced through Org_NoteId by notes in the
                // requested period.
                lstQuery.Add("gst_2dbcrpurchasemasterA", "select a.Id,a.PartyMasterID,a.SupplyType,a.IsFiled,a.IsAmmended,a.MonthId,a.NoteType from gst_2dbcrpurchasemaster a left join gst_2dbcrpurchasemaster b on a.id=b.Org_NoteId where b.Org_NoteId<>0 and  b.Fyear= " + Fyear + " and b.AssesseeId=" + Assesseeid + " and b.PremiseForFyearId=" + PremiseId + " and b.MonthId=" + MonthId + " order by a.Id");
                // Detail rows of those original purchase notes, again with the available amounts
                // aliased to the value column names.
                lstQuery.Add("gst_2dbcrpurchasedetailsA", "select a.Id,a.DebitcreditNoteMasterId,a.PartyMasterId,a.NoteNum,a.CrDbDate,a.NoteType,a.ReasonCode,a.InvoiceNo,a.InvoiceDate,a.DifferVal,a.IGSTRate,a.IgstAvailable as IGSTValue,a.CGSTRate,a.CgstAvailable as CGSTValue,a.SGSTRate,a.SgstAvailable as SGSTValue,a.CessRate,a.CessAvailable as CessValue from gst_2dbcrpurchasedetails a left join gst_2dbcrpurchasemaster b on a.DebitcreditNoteMasterId = b.Org_NoteId where b.Org_NoteId<>0 and  b.Fyear= " + Fyear + " and b.AssesseeId=" + Assesseeid + " and b.PremiseForFyearId=" + PremiseId + " and b.MonthId=" + MonthId + "");


                // Original r2 advances referenced by this period's amended r2 advances through
                // Org_AdvanceId.
                lstQuery.Add("gst_advtaxdatamasterr2A", "select  a.id,a.PartyMasterId,a.PartyGSTIN,a.PartyName,a.PartyStateCode,a.Doc_num,a.doc_dt,a.advamt,a.IsFiled,a.IsAmmended,a.Org_AdvanceId,a.MonthId from gst_advtaxdatamasterr2 a left join gst_advtaxdatamasterr2 b on a.id= b.Org_AdvanceId where b.org_advanceid<>0 and b.Fyear= " + Fyear + " and b.AssesseeId=" + Assesseeid + " and b.PremiseForFyearId=" + PremiseId + " and b.MonthId=" + MonthId + " order by Id ");
                // Detail rows of those original r2 advances, joined through AdvanceTaxMasterId.
                lstQuery.Add("gst_advtaxdetailr2A", "select a.id,a.AdvanceTaxMasterId,a.GoodServiceType,a.HSNCode , a.IGSTRate, a.IGSTValue, a.CGSTRate, a.CGSTValue, a.SGSTRate, a.SGSTValue,a.CessRate,a.CessValue from gst_advtaxdetailr2 a left join gst_advtaxdatamasterr2 b on a.AdvanceTaxMasterId =b.Org_AdvanceId where b.org_advanceid<>0 and b.Fyear= " + Fyear + " and b.AssesseeId=" + Assesseeid + " and b.PremiseForFyearId=" + PremiseId + " and b.MonthId=" + MonthId + " order by a.Id");


                // The four OPN queries fetch advance and adjustment rows from every period
                // strictly before the requested one, across all years. Rows and the requested
                // period are both turned into year-then-two-digit-month text for the comparison.
                // Months below 10 need a padding 0 when the requested period is written, so for
                // MonthId 4 the literal becomes F followed by 04, while for MonthId 11 it is F
                // followed by 11.
                if (MonthId < 10)
                {
                    // Only MySql and MsSql2005 are handled. For any other AppDatabasetype none of
                    // the four OPN keys is added, and the result simply lacks those tables.
                    if (AppDatabasetype == DatabaseType.MySql)
                    {
                        // STR_TO_DATE reads the unquoted number, such as F04, with the year-month
                        // format, and each row's fyear and monthid are padded the same way before
                        // the less-than comparison. The filter has no Fyear condition, so rows
                        // from every earlier period qualify.
                        lstQuery.Add("gst_advtaxdatamasimpOPN", "select  id,PartyMasterId,PartyGSTIN,PartyName,PartyStateCode,Doc_num,doc_dt,advamt,IsFiled,IsAmmended,Org_AdvanceId,MonthId from gst_advtaxdatamasimp  where   AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and (case when monthid>9 then STR_TO_DATE(concat(fyear, monthid ),'%Y%m') else STR_TO_DATE(concat(fyear,0, monthid ),'%Y%m') end)<STR_TO_DATE(" + UtilityFunction.DBNullToStr(Fyear) + "0" + UtilityFunction.DBNullToStr(MonthId) + ",'%Y%m')  order by Id ");
                        // Detail rows of advances from earlier periods. TaxableValue is placed
                        // after the tax columns here, unlike the current-period detail query.
                        lstQuery.Add("gst_advtaxdetailimpOPN", "select id,AdvanceTaxMasterId,GoodServiceType,HSNCode , IGSTRate, IGSTValue, CGSTRate, CGSTValue, SGSTRate, SGSTValue,TaxableValue,CessRate,CessValue from gst_advtaxdetailimp where  AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and (case when monthid>9 then STR_TO_DATE(concat(fyear, monthid ),'%Y%m') else STR_TO_DATE(concat(fyear,0, monthid ),'%Y%m') end)<STR_TO_DATE(" + UtilityFunction.DBNullToStr(Fyear) + "0" + UtilityFunction.DBNullToStr(MonthId) + ",'%Y%m')  order by Id ");

                        // Earlier-period adjustments, which together with the OPN advances give
                        // the opening position of advances before the requested month.
                        lstQuery.Add("gst_advanceadjustmentOPN", "SELECT Id,AdjustMasterId,Assesseeid,PremiseForFyearId,Fyear,MonthId,Partymasterid,PartyGSTIN,Partyname,PartyStateCode,InvoiceNo,IGSTRate,IGSTValue,CGSTRate,CGSTValue,SGSTRate,SGSTValue,AdvanceTaxMasterId,InvoiceId,doc_num,doc_dt,AdjustAmount,CessRate,CessValue from gst_advanceadjustment where   AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and (case when monthid>9 then STR_TO_DATE(concat(fyear, monthid ),'%Y%m') else STR_TO_DATE(concat(fyear,0, monthid ),'%Y%m') end)<STR_TO_DATE(" + UtilityFunction.DBNullToStr(Fyear) + "0" + UtilityFunction.DBNullToStr(MonthId) + ",'%Y%m')  order by Id ");
                        // Adjustment masters from earlier periods, filtered by the same
                        // before-this-period test.
                        lstQuery.Add("gst_advanceadjustmentmasterOPN", "select id,assesseeid,premiseforfyearid,fyear,monthid,partymasterid,doc_num,doc_dt,adjustamount,IsFiled from gst_advanceadjustmentmaster where   AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and  (case when monthid>9 then STR_TO_DATE(concat(fyear, monthid ),'%Y%m') else STR_TO_DATE(concat(fyear,0, monthid ),'%Y%m') end)<STR_TO_DATE(" + UtilityFunction.DBNullToStr(Fyear) + "0" + UtilityFunction.DBNullToStr(MonthId) + ",'%Y%m')  order by Id ");
                    }
                    else if (AppDatabasetype == DatabaseType.MsSql2005)
                    {
                        // On SQL Server both sides are built as varchar year-then-month text and
                        // compared as strings. Because both are a four-digit year followed by a
                        // two-digit month, text order matches period order; for example F09 sorts
                        // before F10.
                        lstQuery.Add("gst_advtaxdatamasimpOPN", "select  id,PartyMasterId,PartyGSTIN,PartyName,PartyStateCode,Doc_num,doc_dt,advamt,IsFiled,IsAmmended,Org_AdvanceId,MonthId from gst_advtaxdatamasimp  where   AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and(case when monthid > 9 then convert(varchar, cast((cast(fyear as varchar) + cast(monthid as varchar)) as varchar), 105) else convert(varchar, cast((cast(fyear as varchar) + '0' + cast(monthid as varchar)) as varchar), 105)  end) < convert(varchar, cast((" + UtilityFunction.DBNullToStr(Fyear) + "0" + UtilityFunction.DBNullToStr(MonthId) + ") as varchar), 105)  order by Id");
                        // Earlier-period advance details using the same string comparison as the
                        // OPN advance master query just above.
                        lstQuery.Add("gst_advtaxdetailimpOPN", "select id,AdvanceTaxMasterId,GoodServiceType,HSNCode , IGSTRate, IGSTValue, CGSTRate, CGSTValue, SGSTRate, SGSTValue,TaxableValue,CessRate,CessValue from gst_advtaxdetailimp where  AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and (case when monthid>9 then convert(varchar, cast((cast(fyear as varchar) + cast(MonthID as varchar)) as varchar), 105) else convert(varchar, cast((cast(fyear as varchar) + '0' + cast(monthid as varchar)) as varchar), 105) end) < convert(varchar, cast((" + UtilityFunction.DBNullToStr(Fyear) + "0" + UtilityFunction.DBNullToStr(MonthId) + ") as varchar), 105)  order by Id ");

                        // Earlier-period adjustments, with the same zero padding on the row side
                        // for months 1 to 9.
                        lstQuery.Add("gst_advanceadjustmentOPN", "SELECT Id,AdjustMasterId,Assesseeid,PremiseForFyearId,Fyear,MonthId,Partymasterid,PartyGSTIN,Partyname,PartyStateCode,InvoiceNo,IGSTRate,IGSTValue,CGSTRate,CGSTValue,SGSTRate,SGSTValue,AdvanceTaxMasterId,InvoiceId,doc_num,doc_dt,AdjustAmount,CessRate,CessValue from gst_advanceadjustment where   AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and (case when monthid>9 then convert(varchar, cast((cast(fyear as varchar) + cast(monthid as varchar)) as varchar), 105) else convert(varchar, cast((cast(fyear as varchar) + '0' + cast(MonthID as varchar)) as varchar), 105) end)<convert(varchar, cast((" + UtilityFunction.DBNullToStr(Fyear) + "0" + UtilityFunction.DBNullToStr(MonthId) + ") as varchar), 105)  order by Id ");
                        // Adjustment masters from earlier periods, under the same
                        // before-this-period test.
                        lstQuery.Add("gst_advanceadjustmentmasterOPN", "select id,assesseeid,premiseforfyearid,fyear,monthid,partymasterid,doc_num,doc_dt,adjustamount,IsFiled from gst_advanceadjustmentmaster where   AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and  (case when monthid>9 then convert(varchar, cast((cast(fyear as varchar) + cast(monthid as varchar)) as varchar), 105) else convert(varchar, cast((cast(fyear as varchar) + '0' + cast(MonthID as varchar)) as varchar), 105)  end)<convert(varchar, cast((" + UtilityFunction.DBNullToStr(Fyear) + "0" + UtilityFunction.DBNullToStr(MonthId) + ") as varchar), 105)  order by Id ");
                    }


                }
                else
                {
                    // For MonthId 10 and above, the month already has two digits, so the requested
                    // period is written as year and month with no extra 0.
                    if (AppDatabasetype == DatabaseType.MySql)
                    {
                        // Same as the under-10 MySql query except the literal: MonthId 11 gives
                        // F11, so rows up to monthid 10 of year F and all earlier years qualify.
                        lstQuery.Add("gst_advtaxdatamasimpOPN", "select  id,PartyMasterId,PartyGSTIN,PartyName,PartyStateCode,Doc_num,doc_dt,advamt,IsFiled,IsAmmended,Org_AdvanceId,MonthId from gst_advtaxdatamasimp  where   AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and (case when monthid>9 then STR_TO_DATE(concat(fyear, monthid ),'%Y%m') else STR_TO_DATE(concat(fyear,0, monthid ),'%Y%m') end)<STR_TO_DATE(" + UtilityFunction.DBNullToStr(Fyear) + UtilityFunction.DBNullToStr(MonthId) + ",'%Y%m')  order by Id ");
                        lstQuery.Add("gst_advtaxdetailimpOPN", "select id,AdvanceTaxMasterId,GoodServiceType,HSNCode , IGSTRate, IGSTValue, CGSTRate, CGSTValue, SGSTRate, SGSTValue,TaxableValue,CessRate,CessValue from gst_advtaxdetailimp where  AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and (case when monthid>9 then STR_TO_DATE(concat(fyear, monthid ),'%Y%m') else STR_TO_DATE(concat(fyear,0, monthid ),'%Y%m') end)<STR_TO_DATE(" + UtilityFunction.DBNullToStr(Fyear) + UtilityFunction.DBNullToStr(MonthId) + ",'%Y%m')  order by Id ");

                        lstQuery.Add("gst_advanceadjustmentOPN", "SELECT Id,AdjustMasterId,Assesseeid,PremiseForFyearId,Fyear,MonthId,Partymasterid,PartyGSTIN,Partyname,PartyStateCode,InvoiceNo,IGSTRate,IGSTValue,CGSTRate,CGSTValue,SGSTRate,SGSTValue,AdvanceTaxMasterId,InvoiceId,doc_num,doc_dt,AdjustAmount,CessRate,CessValue from gst_advanceadjustment where   AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and (case when monthid>9 then STR_TO_DATE(concat(fyear, monthid ),'%Y%m') else STR_TO_DATE(concat(fyear,0, monthid ),'%Y%m') end)<STR_TO_DATE(" + UtilityFunction.DBNullToStr(Fyear) + UtilityFunction.DBNullToStr(MonthId) + ",'%Y%m')  order by Id ");
                        lstQuery.Add("gst_advanceadjustmentmasterOPN", "select id,assesseeid,premiseforfyearid,fyear,monthid,partymasterid,doc_num,doc_dt,adjustamount,IsFiled from gst_advanceadjustmentmaster where   AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and (case when monthid>9 then STR_TO_DATE(concat(fyear, monthid ),'%Y%m') else STR_TO_DATE(concat(fyear,0, monthid ),'%Y%m') end)<STR_TO_DATE(" + UtilityFunction.DBNullToStr(Fyear) + UtilityFunction.DBNullToStr(MonthId) + ",'%Y%m')  order by Id ");
                    }
                    else if (AppDatabasetype == DatabaseType.MsSql2005)
                    {
                        // SQL Server form for two-digit months. The row side is padded exactly as
                        // in the under-10 branch, and only the requested-period literal drops the
                        // 0.
                        lstQuery.Add("gst_advtaxdatamasimpOPN", "select  id,PartyMasterId,PartyGSTIN,PartyName,PartyStateCode,Doc_num,doc_dt,advamt,IsFiled,IsAmmended,Org_AdvanceId,MonthId from gst_advtaxdatamasimp  where   AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and(case when monthid > 9 then convert(varchar, cast((cast(fyear as varchar) + cast(monthid as varchar)) as varchar), 105) else convert(varchar, cast((cast(fyear as varchar) + '0' + cast(monthid as varchar)) as varchar), 105)  end) < convert(varchar, cast((" + UtilityFunction.DBNullToStr(Fyear) + UtilityFunction.DBNullToStr(MonthId) + ") as varchar), 105)  order by Id");
                        lstQuery.Add("gst_advtaxdetailimpOPN", "select id,AdvanceTaxMasterId,GoodServiceType,HSNCode , IGSTRate, IGSTValue, CGSTRate, CGSTValue, SGSTRate, SGSTValue,TaxableValue,CessRate,CessValue from gst_advtaxdetailimp where  AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and (case when monthid>9 then convert(varchar, cast((cast(fyear as varchar) + cast(monthid as varchar)) as varchar), 105) else convert(varchar, cast((cast(fyear as varchar) + '0' + cast(monthid as varchar)) as varchar), 105) end) < convert(varchar, cast((" + UtilityFunction.DBNullToStr(Fyear) + UtilityFunction.DBNullToStr(MonthId) + ") as varchar), 105)  order by Id ");

                        // Earlier-period adjustments on SQL Server for months 10 to 12.
                        lstQuery.Add("gst_advanceadjustmentOPN", "SELECT Id,AdjustMasterId,Assesseeid,PremiseForFyearId,Fyear,MonthId,Partymasterid,PartyGSTIN,Partyname,PartyStateCode,InvoiceNo,IGSTRate,IGSTValue,CGSTRate,CGSTValue,SGSTRate,SGSTValue,AdvanceTaxMasterId,InvoiceId,doc_num,doc_dt,AdjustAmount,CessRate,CessValue from gst_advanceadjustment where   AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and (case when monthid>9 then convert(varchar, cast((cast(fyear as varchar) + cast(monthid as varchar)) as varchar), 105) else convert(varchar, cast((cast(fyear as varchar) + '0' + cast(monthid as varchar)) as varchar), 105) end)<convert(varchar, cast((" + UtilityFunction.DBNullToStr(Fyear) + UtilityFunction.DBNullToStr(MonthId) + ") as varchar), 105)  order by Id ");
                        lstQuery.Add("gst_advanceadjustmentmasterOPN", "select id,assesseeid,premiseforfyearid,fyear,monthid,partymasterid,doc_num,doc_dt,adjustamount,IsFiled from gst_advanceadjustmentmaster where   AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and  (case when monthid>9 then convert(varchar, cast((cast(fyear as varchar) + cast(monthid as varchar)) as varchar), 105) else convert(varchar, cast((cast(fyear as varchar) + '0' + cast(monthid as varchar)) as varchar), 105)  end)<convert(varchar, cast((" + UtilityFunction.DBNullToStr(Fyear) + UtilityFunction.DBNullToStr(MonthId) + ") as varchar), 105)  order by Id ");
                    }
                }

                // ISD detail rows for the period, with every column selected. This table's premise
                // column is premiseId.
                lstQuery.Add("gst_6isddetails", "select * from gst_6isddetails where Assesseeid=" + Assesseeid + " and premiseId=" + PremiseId + " and Fyear=" + Fyear + " and monthid=" + MonthId + "");

                // One batch call fetches every query. The caller finds each table under its
                // dictionary key, including the OPN keys that exist only when one of the two
                // database branches ran.
                transactionSet = this.GetDataSet(lstQuery, ref webexception);

                // Success is set even when GetDataSet itself reported a problem through the ref
                // parameter without throwing; only an exception leads to Failed.
                webex.Message = "Success";

            }
            catch (Exception ex)
            {
                webex.Message = "Failed";
                webex.DatabaseError = ex.Message;
            }
            // If a key was added twice or anything else threw, this is still the empty DataSet
            // created at the top.
            return transactionSet;
        }

        /// <summary>
        /// Loads one sale invoice with its items and its party, all by the invoice's id. The party
        /// query takes the id through a subquery on the sale register, so it returns no party row
        /// if the invoice does not exist or its party has DelFlag set.
        /// </summary>
        public DataSet GetInvoiceData(long InvoiceId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet transactionSet = new DataSet();

            lstQuery = new Dictionary<string, string>();

            try
            {
                // Restricting the parties to the invoice's own partymasterid means the party table
                // holds at most one row here.
                lstQuery.Add("gst_partymaster", "Select ID ,DealerName ,DisplayName ,TIN,Statecode from gst_partymaster Where DelFlag = 0 and id in (select partymasterid from gst_saleregistermaster where id=" + InvoiceId + ")");
                lstQuery.Add("gst_SaleRegisterMaster", "Select Id, PartyMasterID, MonthID, InvoiceNo, InvioceDate from gst_SaleRegisterMaster where id=" + InvoiceId + "");
                // Items are matched only through SaleRegisterMasterID, so every item of the
                // invoice is returned whatever its period.
                lstQuery.Add("gst_itemwisesaleregister", "Select Id, SaleRegisterMasterID, HSNCode,ItemType, IGSTRate, IGSTValue, CGSTRate, CGSTValue, SGSTRate, SGSTValue, ItemTotalAmount, ItemTaxableAmount from gst_itemwisesaleregister where SaleRegisterMasterID = " + InvoiceId + "");

                transactionSet = this.GetDataSet(lstQuery, ref webexception);
                webex.Message = "Success";
            }
            catch (Exception ex)
            {
                webex.Message = "Failed";
                webex.DatabaseError = ex.Message;
            }
            return transactionSet;
        }

        /// <summary>
        /// Loads one sale-side debit/credit note master with its details and its party, by note id.
        /// NoteId is a double and is concatenated into the SQL text, so a whole value appears
        /// without a decimal part.
        /// </summary>
        public DataSet GetDbCrData(double NoteId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet transactionSet = new DataSet();

            lstQuery = new Dictionary<string, string>();

            try
            {
                // The party is found through the note master's partymasterid, giving at most one
                // row, and none if the party has DelFlag set.
                lstQuery.Add("gst_partymaster", "Select ID ,DealerName ,DisplayName ,TIN,Statecode from gst_partymaster Where DelFlag = 0 and id in (select partymasterid from gst_debitcreditnotemaster where id=" + NoteId + ")");
                lstQuery.Add("gst_debitcreditnotemaster", "Select Id, PartyMasterID, MonthID, SupplyType from gst_debitcreditnotemaster where id=" + NoteId + "");
                // Details link to the master through DebitCreditNoteMasterID. Cess columns are not
                // selected, unlike the computation query.
                lstQuery.Add("gst_debitcreditnotedetails", "Select Id, DebitCreditNoteMasterID, PartyMasterId, NoteNum, CrDbDate, NoteType, ReasonCode, InvoiceNo, InvoiceDate, Differval, IGSTRate, IGSTValue, CGSTRate, CGSTValue, SGSTRate, SGSTValue from gst_debitcreditnotedetails where DebitCreditNoteMasterID = " + NoteId + "");

                transactionSet = this.GetDataSet(lstQuery, ref webexception);
                webex.Message = "Success";
            }
            catch (Exception ex)
            {
                webex.Message = "Failed";
                webex.DatabaseError = ex.Message;
            }
            return transactionSet;
        }

        /// <summary>
        /// Returns the sale, purchase, note and advance rows marked IsInvalid=1 for one period,
        /// each master table paired with its children. Children are pulled through a join on their
        /// master, so only children of invalid masters are returned, whatever the child's own
        /// flags.
        /// </summary>
        public DataSet GetInvalidData(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet transactionSet = new DataSet();

            lstQuery = new Dictionary<string, string>();

            try
            {
                // Every column is selected, so the shape of this table follows the database schema
                // rather than a fixed column list.
                lstQuery.Add("gst_saleregistermaster", "Select * from gst_saleregistermaster where AssesseeId=" + AssesseeId + " and PremiseForFyearId=" + PremiseId + " and Fyear=" + Fyear + " and MonthId=" + MonthId + " and IsInvalid=1");
                // Child rows are matched on saleregistermasterid = m.id, and the period and
                // premise filters apply to the master row only.
                lstQuery.Add("gst_itemwisesaleregister", "Select c.* from gst_itemwisesaleregister c join gst_saleregistermaster m on c.saleregistermasterid=m.id where m.AssesseeId=" + AssesseeId + " and m.PremiseForFyearId=" + PremiseId + " and m.Fyear=" + Fyear + " and m.MonthId=" + MonthId + " and m.IsInvalid=1");

                // Purchase masters marked invalid in the same period.
                lstQuery.Add("gst_2purchaseregistermaster", "Select * from gst_2purchaseregistermaster where AssesseeId=" + AssesseeId + " and PremiseForFyearId=" + PremiseId + " and Fyear=" + Fyear + " and MonthId=" + MonthId + " and IsInvalid=1");
                // Items of the invalid purchase masters, joined through purchaseregistermasterid.
                lstQuery.Add("gst_2itemwisepurchaseregister", "Select c.* from gst_2itemwisepurchaseregister c join gst_2purchaseregistermaster m on c.purchaseregistermasterid=m.id where m.AssesseeId=" + AssesseeId + " and m.PremiseForFyearId=" + PremiseId + " and m.Fyear=" + Fyear + " and m.MonthId=" + MonthId + " and m.IsInvalid=1");

                // Sale-side note masters marked invalid for the period.
                lstQuery.Add("gst_debitcreditnotemaster", "Select * from gst_debitcreditnotemaster where AssesseeId=" + AssesseeId + " and PremiseForFyearId=" + PremiseId + " and Fyear=" + Fyear + " and MonthId=" + MonthId + " and IsInvalid=1");
                // Details of invalid note masters, matched on debitcreditnotemasterid against the
                // master id, not on the detail's own premise column.
                lstQuery.Add("gst_debitcreditnotedetails", "Select c.* from gst_debitcreditnotedetails c join gst_debitcreditnotemaster m on c.debitcreditnotemasterid=m.id where m.AssesseeId=" + AssesseeId + " and m.PremiseForFyearId=" + PremiseId + " and m.Fyear=" + Fyear + " and m.MonthId=" + MonthId + " and m.IsInvalid=1");

                // Advance receipts flagged invalid, again with every column selected.
                lstQuery.Add("gst_advtaxdatamasimp", "Select * from gst_advtaxdatamasimp where AssesseeId=" + AssesseeId + " and PremiseForFyearId=" + PremiseId + " and Fyear=" + Fyear + " and MonthId=" + MonthId + " and IsInvalid=1");
                // Advance details tied to invalid advance masters through advancetaxmasterid.
                lstQuery.Add("gst_advtaxdetailimp", "Select c.* from gst_advtaxdetailimp c join gst_advtaxdatamasimp m on c.advancetaxmasterid=m.id where m.AssesseeId=" + AssesseeId + " and m.PremiseForFyearId=" + PremiseId + " and m.Fyear=" + Fyear + " and m.MonthId=" + MonthId + " and m.IsInvalid=1");

                transactionSet = this.GetDataSet(lstQuery, ref webexception);
                webex.Message = "Success";
            }
            catch (Exception ex)
            {
                webex.Message = "Failed";
                webex.DatabaseError = ex.Message;
            }
            return transactionSet;
        }

        /// <summary>
        /// Supplies sale-side data for a dashboard view of one period: invoices, items, advances,
        /// notes and e-commerce sales. It mirrors the sale part of GetDataComputation but selects
        /// fewer columns, with no cess columns and no POS or ECOMGSTIN on invoices, and it adds
        /// RevseCharge and the e-commerce tables.
        /// </summary>
        public DataSet GetGSTR1DataForDashboard(int Fyear, int MonthId, double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet transactionSet = new DataSet();

            lstQuery = new Dictionary<string, string>();

            try
            {
                // This party query selects no UIN, unlike the computation query.
                lstQuery.Add("gst_partymaster", "Select ID ,DealerName ,DisplayName ,TIN,Statecode from gst_partymaster Where DelFlag = 0 order by DisplayName");
                // RevseCharge is selected here in place of the POS and ECOMGSTIN columns used by
                // the computation query.
                lstQuery.Add("gst_SaleRegisterMaster", "Select Id, PartyMasterID, MonthID, InvoiceNo, InvioceDate,InvoiceValue,IsFiled,IsAmmended,Org_InvoiceId,RevseCharge from gst_SaleRegisterMaster where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by InvioceDate Asc , InvoiceNo Asc ");
                // Item rows for the dashboard omit cess rate and value.
                lstQuery.Add("gst_itemwisesaleregister", "Select Id, SaleRegisterMasterID, HSNCode, IGSTRate, IGSTValue, CGSTRate, CGSTValue, SGSTRate, SGSTValue, ItemTotalAmount, ItemTaxableAmount ,Supply_Type, Export_Type from gst_itemwisesaleregister where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by HSNCode Asc");

                // Current-period advance receipts, with the same columns as the computation query.
                lstQuery.Add("gst_advtaxdatamasimp", "select  id,PartyMasterId,PartyGSTIN,PartyName,PartyStateCode,Doc_num,doc_dt,advamt,IsFiled,IsAmmended,Org_AdvanceId,MonthId from gst_advtaxdatamasimp  where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id ");
                // Advance details without cess columns.
                lstQuery.Add("gst_advtaxdetailimp", "select id,AdvanceTaxMasterId,GoodServiceType,HSNCode ,TaxableValue, IGSTRate, IGSTValue, CGSTRate, CGSTValue, SGSTRate, SGSTValue from gst_advtaxdetailimp where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id ");

                // Note masters without the POS alias, ECOMGSTIN or NoteType that the computation
                // query returns.
                lstQuery.Add("gst_debitcreditnotemaster", "select Id,PartyMasterID,SupplyType,IsFiled,IsAmmended,Org_NoteId,MonthId from gst_debitcreditnotemaster where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id");
                // Note details filtered by PremiseMasterId, as in the computation query.
                lstQuery.Add("gst_debitcreditnotedetails", "select Id,DebitcreditNoteMasterId,PartyMasterId,NoteNum,CrDbDate,NoteType,ReasonCode,InvoiceNo,InvoiceDate,DifferVal,IGSTRate,IGSTValue,CGSTRate,CGSTValue,SGSTRate,SGSTValue from gst_debitcreditnotedetails where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseMasterId=" + PremiseId + " and MonthId=" + MonthId + "");

                // The e-commerce sale master is filtered on the column AssesseId, written this way
                // in the SQL. Rows come back ordered by id with status, checksum and operator
                // fields.
                lstQuery.Add("gst_ecomsaleregmaster", "Select id,flag_Status,chksum,invoiceno,inviocedate,pos,merchantid,gstinecom,naturesupplytype,Isammended from gst_ecomsaleregmaster where Fyear= " + Fyear + " and AssesseId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id");
                // E-commerce items are filtered by period directly and link back through
                // Saleregistermasterid. ItemGrossAmount is selected in place of ItemTotalAmount.
                lstQuery.Add("gst_ecomitemwisesaleregister", "Select Id,Saleregistermasterid,itemtype,hsncode,itemtaxableamount,itemgrossamount,igstrate,igstvalue,cgstrate,cgstvalue,sgstrate,sgstvalue from gst_ecomitemwisesaleregister where Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id");

                // All dashboard tables are fetched in one batch under the keys above.
                transactionSet = this.GetDataSet(lstQuery, ref webexception);
                webex.Message = "Success";
            }
            catch (Exception ex)
            {
                webex.Message = "Failed";
                webex.DatabaseError = ex.Message;
            }
            return transactionSet;
        }

        /// <summary>
        /// Supplies purchase-side data for the dashboard for one period: gst_2 purchase invoices,
        /// items, notes, r2 advances, ISD, TDS, TCS and reversals. Unlike GetDataComputation, these
        /// purchase queries select the stored IGSTValue, CGSTValue and SGSTValue columns rather
        /// than the available amounts, and they return no cess columns.
        /// </summary>
        public DataSet GetGSTR2DataForDashboard(int Fyear, int MonthId, double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet transactionSet = new DataSet();

            lstQuery = new Dictionary<string, string>();

            try
            {
                lstQuery.Add("gst_partymaster", "Select ID ,DealerName ,DisplayName ,TIN,Statecode from gst_partymaster Where DelFlag = 0 order by DisplayName");
                // Same purchase invoice query as in the computation method, minus the POS column.
                lstQuery.Add("gst_2purchaseregistermaster", "Select Id, PartyMasterID, MonthID, InvoiceNo, InvioceDate,IsFiled,IsAmmended,Org_InvoiceId,InvoiceValue,RevseCharge from gst_2purchaseregistermaster where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by InvioceDate Asc , InvoiceNo Asc ");
                // Item values here are the table's own value columns, not the available columns
                // that the computation query aliases to these names.
                lstQuery.Add("gst_2itemwisepurchaseregister", "Select Id, PurchaseRegisterMasterID, HSNCode,ItemType, IGSTRate, IGSTValue, CGSTRate, CGSTValue, SGSTRate, SGSTValue, ItemTotalAmount, ItemTaxableAmount ,Supply_Type from gst_2itemwisepurchaseregister where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by HSNCode Asc");
                lstQuery.Add("gst_2dbcrpurchasemaster", "select Id,PartyMasterID,SupplyType,IsFiled,IsAmmended,Org_NoteId,Fyear,MonthId from gst_2dbcrpurchasemaster where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id");
                // Purchase note details filtered by PremiseMasterId, with the raw tax value
                // columns.
                lstQuery.Add("gst_2dbcrpurchasedetails", "select Id,DebitcreditNoteMasterId,PartyMasterId,NoteNum,CrDbDate,NoteType,ReasonCode,InvoiceNo,InvoiceDate,DifferVal,IGSTRate,IGSTValue,CGSTRate,CGSTValue,SGSTRate,SGSTValue from gst_2dbcrpurchasedetails where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseMasterId=" + PremiseId + " and MonthId=" + MonthId + "");

                lstQuery.Add("gst_advtaxdatamasterr2", "select  id,PartyMasterId,PartyGSTIN,PartyName,PartyStateCode,Doc_num,doc_dt,advamt,IsFiled,IsAmmended,Org_AdvanceId,MonthId from gst_advtaxdatamasterr2  where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id ");
                // The r2 detail table spells its taxable column Taxable_value; column name
                // matching in SQL is not case sensitive here.
                lstQuery.Add("gst_advtaxdetailr2", "select id,AdvanceTaxMasterId,GoodServiceType,HSNCode ,Taxable_value, IGSTRate, IGSTValue, CGSTRate, CGSTValue, SGSTRate, SGSTValue from gst_advtaxdetailr2 where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id ");

                // ISD credit without the CESS column that the computation query includes.
                lstQuery.Add("gst_2isdcredit", "SELECT Id,GSTIN_ISD,Invoice_no,Invoice_Dt,SAC,IGST,CGST,SGST FROM gst_2isdcredit where Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id");
                lstQuery.Add("gstr2_tdscredit", "select Id,PartymasterId,Invoice_No,Invoice_Dt,Invoice_Value,TDS_Value,IGST_Rate,IGST_Value,CGST_Rate,CGST_Value,SGST_Rate,SGST_Value FROM gstr2_tdscredit where Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id");
                // TCS credit without CessValue.
                lstQuery.Add("gst_2tcscredit", "select Id,GSTINECOM,Merchant_Id,Gross_Value,Taxable_Value,IGST_Rate,IGST_Value,CGST_Rate,CGST_Value,SGST_Rate,SGST_Value FROM gst_2tcscredit where Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id");
                // ITC reversal rows are the same as in the computation query.
                lstQuery.Add("gst_itc_reversalr2", "select Id,IGST,CGST,SGST FROM gst_itc_reversalr2 where Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id");

                transactionSet = this.GetDataSet(lstQuery, ref webexception);
                webex.Message = "Success";
            }
            catch (Exception ex)
            {
                webex.Message = "Failed";
                webex.DatabaseError = ex.Message;
            }
            // Empty DataSet on failure, otherwise whatever GetDataSet returned for the batch.
            return transactionSet;
        }

         
    }
}
