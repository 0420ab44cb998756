/*
 * Gathers every record a GSTR1 return needs for one month, with each query filtered by the same
 * financial year, assessee, premise and month, and passes them all to GetDataSet in one call.
 * Sales invoices and their item lines, outward debit/credit notes, purchase invoices and notes,
 * advance receipts and advance adjustments come back as separate tables named by their dictionary
 * keys. Three further tables hold the original invoices, notes and advances that this period's
 * rows point to through Org_InvoiceId, Org_NoteId and Org_AdvanceId. On an exception, webex
 * records the failure and the DataSet built so far is returned; it may be empty.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using BrasatiaException;


namespace GSTDALC
{
   internal class GSTR1Return_DALC : BaseDALC
   {
       /// <summary>
       /// The method assigns a new dictionary at the start of each call, because Add throws when a
       /// key is added twice.
       /// </summary>
       Dictionary<string, string> lstQuery;

       public GSTR1Return_DALC()
        {
            
        }

        public DataSet GetDataGSTR1Return(int Fyear, int MonthId, double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            lstQuery = new Dictionary<string, string>();
            try
            {
                // Only sale invoices with ISFILED 0 or 1 are taken. They are sorted by invoice
                // date and then by invoice number.
                lstQuery.Add("gst_SaleRegisterMaster", "Select Id, PremiseForFyearID, PartyMasterID, MonthID, InvoiceNo, InvioceDate, POS, RevseCharge, ISMODIFIED, ASSESSEEID, FYEAR, " +
                   "ISAMMENDED, ISFILED, ISPARTYREGISTERED, PARTYSTATECODE, FLAG_STATUS, CHKSUM, Prov_Assessment, InvoiceValue, PartyGSTIN, ShippingBillDate, ShippingBillNo, InputType," +
                   "IsAmmended,Org_InvoiceId,Org_InvoiceNo,Org_InvoiceDate,ECOMGSTIN,PartyUIN" +
                   " from gst_SaleRegisterMaster where ISFILED in (0,1) and  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by InvioceDate Asc , InvoiceNo Asc ");

                // The party list has no period filter: every party not flagged deleted is
                // returned, sorted by display name.
                lstQuery.Add("gst_partymaster", "Select ID ,DealerName ,DisplayName ,TIN,Statecode,UIN from gst_partymaster Where DelFlag = 0 order by DisplayName");

                lstQuery.Add("gst_itemwisesaleregister", "Select Id, SaleRegisterMasterID, HSNCode, ItemMasterID, IGSTRate, IGSTValue, CGSTRate, CGSTValue, SGSTRate, SGSTValue, ItemQuantity," +
                " ItemPrice, ITemDescrip, ItemName, ItemTotalAmount, ItemTaxableAmount, ItemType, Supply_Type, Export_Type, PremiseForFyearID, MonthID, AssesseeID, FYEAR, SerialNo," +
                " InvoiceStatus, PrvHSNCode, PrvItemMasterId, IsFiled, IsAmmended, IsModified, InputType,Cessrate,cessvalue,totaltaxrate" +
                " from gst_itemwisesaleregister where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by HSNCode Asc");


                lstQuery.Add("gst_debitcreditnotemaster", "select Id,PartyMasterID,SupplyType,ReverseCharge,ISFILED,PremiseForFyearID,ASSESSEEID,MonthID,FYEAR,InputType," +
                "isAmmended,org_noteid" +
                " from gst_debitcreditnotemaster where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id");

                // The details are filtered on PremiseMasterId, while the masters use
                // PremiseForFyearId; both are compared with the same PremiseId value.
                lstQuery.Add("gst_debitcreditnotedetails", "select Id,DebitcreditNoteMasterId,PartyMasterId,NoteNum,CrDbDate,NoteType,ReasonCode,InvoiceNo,InvoiceDate," +
                "DifferVal,IGSTRate,IGSTValue,CGSTRate,CGSTValue,SGSTRate,SGSTValue,AssesseeID,PremisemasterID,MonthID,FYear,ACTIONFLAG,CHKSUM" +
                " from gst_debitcreditnotedetails where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseMasterId=" + PremiseId + " and MonthId=" + MonthId+"");

                // Purchase invoices and their items use the same period filter as the sales
                // queries but read fewer columns.
                lstQuery.Add("gst_PurchaseRegisterMaster", "Select Id, PartyMasterID, MonthID, InvoiceNo, InvioceDate from gst_PurchaseRegisterMaster where  Fyear= "
                                + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by InvioceDate Asc , InvoiceNo Asc ");

                lstQuery.Add("gst_itemwisePurchaseregister", "Select Id, PurchaseRegisterMasterID, HSNCode,ItemType, IGSTRate, IGSTValue, CGSTRate, CGSTValue, SGSTRate, SGSTValue," +
                    " ItemTotalAmount, ItemTaxableAmount ,Supply_Type, Export_Type" +
                " from gst_itemwisePurchaseregister where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by HSNCode Asc");


                lstQuery.Add("gst_dbcrpurchasemaster", "select Id,PartyMasterID,SupplyType from gst_dbcrpurchasemaster where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id");

                lstQuery.Add("gst_dbcrpurchasedetails", "select Id,DebitcreditNoteMasterId,PartyMasterId,NoteNum,CrDbDate,NoteType,ReasonCode,InvoiceNo,InvoiceDate," +
                "DifferVal,IGSTRate,IGSTValue,CGSTRate,CGSTValue,SGSTRate,SGSTValue" +
                " from gst_dbcrpurchasedetails where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseMasterId=" + PremiseId + " and MonthId=" + MonthId + "");

                
                //Advance Receipts
                lstQuery.Add("gst_advtaxdatamasimp", "select  id,PartyMasterId,PartyGSTIN,PartyName,PartyStateCode,Doc_num,doc_dt,advamt,Isfiled,Org_AdvanceId" +
                " from gst_advtaxdatamasimp  where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id ");

                lstQuery.Add("gst_advtaxdetailimp", "select id,AdvanceTaxMasterId,GoodServiceType,HSNCode " +
                ", IGSTRate, IGSTValue, CGSTRate, CGSTValue, SGSTRate, SGSTValue from gst_advtaxdetailimp where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id ");

                // Only the adjustment masters are read here; no adjustment detail table is loaded.
                lstQuery.Add("gst_advanceadjustmentmaster", "SELECT id,partymasterid,partygstin,partyname,partystatecode,doc_num,doc_dt from gst_advanceadjustmentmaster" +
                " where  Fyear= " + Fyear + " and AssesseeId=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and MonthId=" + MonthId + " order by Id");


                // The WHERE clause tests columns of b, so only originals that some amendment of
                // this period points to are returned, and the left join acts like an inner join.
                // An original referenced by two amendments comes back twice, once per amendment.
                // The original itself may belong to any month.
                lstQuery.Add("gst_SaleRegisterMaster1A", "Select a.Id, a.PartyMasterID, a.MonthID, a.InvoiceNo, a.InvioceDate,a.InvoiceValue,a.IsFiled,a.IsAmmended from gst_SaleRegisterMaster a " +
                                    "left join gst_saleregistermaster b on a.id=b.org_invoiceid where b.org_invoiceid<>0 and b.Fyear= " + Fyear + " and b.AssesseeId=" + Assesseeid +
                                    " and b.PremiseForFyearId=" + PremiseId + " and b.MonthId=" + MonthId + " order by a.InvioceDate Asc , a.InvoiceNo Asc");

                // Returns the detail lines of original notes whose master Id equals the Org_NoteId
                // of a note in this period. Masters with Org_NoteId 0 are left out.
                lstQuery.Add("gst_debitcreditnotedetails1A", "select i.DebitcreditNoteMasterId,i.NoteNum,i.CrDbDate from gst_debitcreditnotedetails i "+
                                    "left join gst_debitcreditnotemaster m on i.DebitcreditNoteMasterId =m.Org_NoteId " +
                                    "where m. Fyear= " + Fyear + " and m.AssesseeId=" + Assesseeid + " and m.PremiseForFyearId=" + PremiseId + " and m.MonthId=" + MonthId +" and m.Org_NoteId<>0");

                // This is a self-join on the advance table: i is the original advance and m is the
                // row in this period, linked through m.Org_AdvanceId.
                lstQuery.Add("gst_advtaxdatamasimp1A", "select i.id,i.doc_num,i.doc_dt from gst_advtaxdatamasimp i left join gst_advtaxdatamasimp m on i.id =m.Org_AdvanceId " +
                                    " where  m.Fyear= " + Fyear + " and m.AssesseeId=" + Assesseeid + " and m.PremiseForFyearId=" + PremiseId + " and m.MonthId=" + MonthId + " and m.Org_AdvanceId<>0");

                // All twelve queries go to GetDataSet together, so the result holds one table per
                // key.
                ds = GetDataSet(lstQuery, ref webexception);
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
