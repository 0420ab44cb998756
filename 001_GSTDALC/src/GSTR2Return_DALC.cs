/*
 * Gathers every record a GSTR2 return needs for one month and returns them from one GetDataSet
 * call as tables named by the dictionary keys. The records are inward invoices and items, inward
 * debit/credit notes, advances paid and their adjustments, ISD credit, TCS and TDS credit, and ITC
 * reversals, each filtered by financial year, assessee, premise and month. Dates are stored in
 * yyyymmdd form, and several queries reformat them in SQL as dd-mm-yyyy text. Three tables carry
 * the originals that this period's amended invoices, notes and advances refer to. webex.Message
 * ends as Success, or as Failed with the exception text in webex.DatabaseError.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using BrasatiaException;


namespace GSTDALC
{
    internal class GSTR2Return_DALC : BaseDALC
    {
        /// <summary>
        /// The method assigns a new dictionary at the start of each call, because Add throws on a
        /// duplicate key.
        /// </summary>
        Dictionary<string, string> lstQuery;

        public GSTR2Return_DALC()
        {
            
        }

        public DataSet GetDataGSTR2Return(int Fyear, int MonthId, double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            lstQuery = new Dictionary<string, string>();
            try
            {


                // str_to_date reads the stored yyyymmdd value and date_format writes it out as
                // dd-mm-yyyy, so 20170815 becomes 15-08-2017. A value that does not parse yields
                // NULL. The result is aliased to the source column name, so callers read it under
                // the same name.
                lstQuery.Add("gst_2purchaseregistermaster", "Select Id, PremiseForFyearID, PartyMasterID, MonthID, InvoiceNo " +
                    ",date_format(str_to_date(`inviocedate`, '%Y%m%d'),'%d-%m-%Y') as inviocedate, POS, RevseCharge, ISMODIFIED, ASSESSEEID, FYEAR, " +
                   "ISAMMENDED, ISFILED, ISPARTYREGISTERED, PARTYSTATECODE, FLAG_STATUS, CHKSUM, Prov_Assessment, InvoiceValue, PartyGSTIN, ShippingBillDate, ShippingBillNo, InputType," +
                  "Org_InvoiceId,Org_InvoiceNo,Org_InvoiceDate"+
                   " from gst_2purchaseregistermaster where ISFILED in (0,1) and  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by InvioceDate Asc , InvoiceNo Asc ");

                // This party list covers every non-deleted party, not just this period's, and
                // unlike the GSTR1 load it has no UIN column.
                lstQuery.Add("gst_partymaster", "Select ID ,DealerName ,DisplayName ,TIN,Statecode from gst_partymaster Where DelFlag = 0 order by DisplayName");
                
                lstQuery.Add("gst_2itemwisepurchaseregister", "Select Id, PurchaseRegisterMasterID, HSNCode, ItemMasterID, IGSTRate, IGSTValue, CGSTRate, CGSTValue, SGSTRate, SGSTValue, ItemQuantity," +
                " ItemPrice, ITemDescrip, ItemName, ItemTotalAmount, ItemTaxableAmount, ItemType, Supply_Type, PremiseForFyearID, MonthID, AssesseeID, FYEAR, SerialNo," +
                " InvoiceStatus, PrvHSNCode, PrvItemMasterId, IsFiled, IsAmmended, IsModified, InputType, EligibilityofITC,TotalIGSTValue,TotalCGSTValue,TotalSGSTValue," +
                "IGSTAvailable,CGSTAvailable,SGSTAvailable" +
                " from gst_2itemwisepurchaseregister where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by HSNCode Asc");

                lstQuery.Add("gst_2dbcrpurchasemaster", "select Id,PartyMasterID,PartyGSTIN,PartyName,SupplyType,ReverseCharge,ISFILED,PremiseForFyearID,ASSESSEEID,MonthID,FYEAR,InputType," +
                "isAmmended,org_noteid" +
                " from gst_2dbcrpurchasemaster where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id");

                // The details are filtered on PremiseMasterId and the masters on
                // PremiseForFyearId, both against the same PremiseId value.
                lstQuery.Add("gst_2dbcrpurchasedetails", "select Id,DebitcreditNoteMasterId,PartyMasterId,NoteNum " +
                ",date_format(str_to_date(`CrDbDate`, '%Y%m%d'),'%d-%m-%Y') as CrDbDate,NoteType,ReasonCode,InvoiceNo,InvoiceDate," +
                "DifferVal,IGSTRate,IGSTValue,CGSTRate,CGSTValue,SGSTRate,SGSTValue,AssesseeID,PremisemasterID,MonthID,FYear,ACTIONFLAG,CHKSUM, EligibilityofITC,TotalIGSTValue,TotalCGSTValue,TotalSGSTValue," +
                "IGSTAvailable,CGSTAvailable,SGSTAvailable"+
                " from gst_2dbcrpurchasedetails where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseMasterId=" + PremiseId + " and MonthId=" + MonthId + "");

                //Advance Paid
                lstQuery.Add("gst_advtaxdatamasterr2", "select  id,PartyMasterId,PartyGSTIN,PartyName,PartyStateCode,Doc_num" +
                " ,date_format(str_to_date(`doc_dt`, '%Y%m%d'),'%d-%m-%Y') as doc_dt" +
                ",advamt,Isfiled,Org_AdvanceId,IsAmmended" +
                " from gst_advtaxdatamasterr2  where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id ");

                // Advance detail lines have their own period columns, so they are filtered
                // directly rather than through their master ids.
                lstQuery.Add("gst_advtaxdetailr2", "select id,AdvanceTaxMasterId,GoodServiceType ,HSNCode" +
                " ,Taxable_value, IGSTRate, IGSTValue, CGSTRate, CGSTValue, SGSTRate, SGSTValue from gst_advtaxdetailr2 where  Fyear= "
                 + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id ");

                lstQuery.Add("gst_advanceadjustmentmasterr2", "SELECT id,partymasterid,partygstin,partyname,partystatecode,doc_num" +
                ",date_format(str_to_date(`doc_dt`, '%Y%m%d'),'%d-%m-%Y') as doc_dt" +
                " from gst_advanceadjustmentmasterr2" +
                " where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id");

                // These rows have no period filter of their own. They are picked by adjustmasterid
                // from the ids of this period's adjustment masters, and the formatted invoice date
                // is returned as idt, not invoicedt.
                lstQuery.Add("gst_advanceadjustmentr2", "select adjustmasterid,invoiceno" +
                ",date_format(str_to_date(`invoicedt`, '%Y%m%d'),'%d-%m-%Y') as idt" +
                ",igstrate,igstvalue,cgstrate,cgstvalue,sgstrate,sgstvalue,adjustamount" +
                " from gst_advanceadjustmentr2 where adjustmasterid in " +
                "(SELECT id from gst_advanceadjustmentmasterr2 where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + ")");

                 // Returns the original invoices that this period's rows name in org_invoiceid.
                 // Because the lookup uses IN, an original named by several amendments appears
                 // only once, and it may sit in any month. The key differs from the table it
                 // reads, so callers find these rows under gst_2Apurchaseregistermaster.
                 lstQuery.Add("gst_2Apurchaseregistermaster", "Select Id, PartyMasterID, MonthID, InvoiceNo" +
",date_format(str_to_date(`inviocedate`, '%Y%m%d'),'%d-%m-%Y') as InvioceDate,InvoiceValue,IsFiled,IsAmmended from gst_2purchaseregistermaster where id in (select org_invoiceid from gst_2purchaseregistermaster where org_invoiceid<>0 and Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + ")");

                 // Returns the detail lines of original notes named by this period's non-zero
                 // Org_NoteId values, with the note date reformatted.
                 lstQuery.Add("gst_2Adbcrpurchasedetails", "select DebitcreditNoteMasterId,NoteNum" +
",date_format(str_to_date(`CrDbDate`, '%Y%m%d'),'%d-%m-%Y') as CrDbDate from gst_2dbcrpurchasedetails" +
" where DebitcreditNoteMasterId in (select Org_NoteId from gst_2dbcrpurchasemaster where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " and Org_NoteId<>0)");


                 // Rows that share action flag, checksum, ISD GSTIN, invoice number and invoice
                 // date collapse into one row with their taxes summed. For example, two rows of
                 // one invoice with IGST 100 and 50 give a single row with igst 150.
                 lstQuery.Add("gst_2isdcredit", "select  actionflag,chksum,gstin_isd,invoice_no" +
                ",date_format(str_to_date(`Invoice_dt`, '%Y%m%d'),'%d-%m-%Y') as idt" +
                      ",sum(igst) as igst,sum(cgst) as cgst,sum(sgst) as sgst FROM gst_2isdcredit where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " group by actionflag,chksum,gstin_isd,invoice_no,Invoice_dt");

                 lstQuery.Add("gst_2tcscredit", "SELECT actionflag,chksum,gstinecom,merchant_id,gross_value,taxable_value,igst_rate,igst_value,cgst_rate,cgst_value,sgst_rate,sgst_value" +
                 " FROM gst_2tcscredit where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + "");

                 // Returns the original advances named by this period's non-zero Org_AdvanceId
                 // values, together with the party GSTIN and name.
                 lstQuery.Add("gst_advtaxdatamasterr2A", "select id,doc_num,date_format(str_to_date(`doc_dt`, '%Y%m%d'),'%d-%m-%Y') as doc_dt,partygstin,partyname" +
                     " from gst_advtaxdatamasterr2 where id in" +
                     " (select Org_AdvanceId from gst_advtaxdatamasterr2  where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " and Org_AdvanceId<>0)");

                 // Both the invoice date and the payment date are reformatted and returned as idt
                 // and pay_dt.
                 lstQuery.Add("gstr2_tdscredit", "Select id,ActionFlag,chksum,partymasterid,partyname,gstin,partystatecode,invoice_no" +
",date_format(str_to_date(`invoice_dt`, '%Y%m%d'),'%d-%m-%Y') as idt" +
",invoice_value,date_format(str_to_date(`payment_date`, '%Y%m%d'),'%d-%m-%Y') as pay_dt,tds_value,igst_rate,igst_value,cgst_rate,cgst_value,sgst_rate,sgst_value,IsFiled from gstr2_tdscredit where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + "");

                 // ITC reversal rows come back as stored, with no sort order.
                 lstQuery.Add("gst_itc_reversalr2", "SELECT actionflag,chksum,reason,descrp,igst,igstinterest,cgst,cgstinterest,sgst,sgstinterest" +
                 " FROM gst_itc_reversalr2 where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + "");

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
