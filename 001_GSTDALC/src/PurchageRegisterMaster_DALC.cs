/*
 * Reads and clears the purchase register: invoice masters in gst_purchaseregistermaster and their
 * item lines in gst_itemwisepurchaseregister, linked by PurchaseRegisterMasterID. Readers return
 * one invoice with its party and items, or all invoices of a month, either unfiltered or split by
 * FLAG_STATUS into an approval set and a settled set. Each reader fills the shared lstQuery field
 * with table-name-to-SQL pairs, sends them in one GetDataSet call, and writes Success or Failed to
 * the inherited webex object; on a caught exception it returns an empty DataSet. The delete method
 * empties both tables through the inherited Delete.
 */
using System;
using System.Collections.Generic;
using System.Data;

using BrasatiaException;
namespace GSTDALC
{
    internal class PurchageRegisterMaster_DALC : BaseDALC
    {
        /// <summary>
        /// Replaced with a new dictionary at the start of every reader; adding the same key twice
        /// in one call would throw and land in the catch.
        /// </summary>
        Dictionary<String, String> lstQuery;
        public PurchageRegisterMaster_DALC()
        {

        }
        public DataSet GetDataPartylist(ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet lstSaleRegisterMaster = new DataSet();
            lstQuery = new Dictionary<string, string>();
            try
            {
                // The party list is keyed as gst_PurchageRegisterMaster, so that is the table name
                // the caller looks up, although the rows come from gst_partymaster.
                lstQuery.Add("gst_PurchageRegisterMaster", "Select ID ,DealerName ,DisplayName ,TIN from gst_partymaster");
                lstSaleRegisterMaster = GetDataSet(lstQuery, ref webexception);
                webex.Message = "Success";
            }
            catch (Exception ex)
            {
                webex.Message = "Failed";
                webex.DatabaseError = ex.Message;
            }
            return lstSaleRegisterMaster;
        }
        public bool DeletePurchageRegister(ref BrasatiaException.BrasatiaException webexception)
        {
            bool bStatus = true;
            try
            {
                // With no WHERE clause, every purchase invoice and every item line is removed;
                // bStatus turns false only when an exception reaches the catch.
                string sQuery = "Delete from gst_purchaseRegisterMaster;Delete from gst_itemwisepurchaseregister";
                bStatus = Delete(sQuery, ref webexception);
                webex.Message = "Success";
            }
            catch (Exception ex)
            {
                bStatus = false;
                webex.Message = "Failed";
                webex.DatabaseError = ex.Message;
            }
            return bStatus;
        }
        public DataSet GetInvoiceData(long InvoiceId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet dslstInvoice = new DataSet();
            lstQuery = new Dictionary<string, string>();
            try
            {
                // The party is reached through the invoice's PartyMasterID and must have DelFlag
                // 0. A party with a nonzero DelFlag leaves this table empty while the invoice row
                // still comes back.
                lstQuery.Add("gst_partymaster", "Select ID ,DealerName ,DisplayName ,TIN,Statecode from gst_partymaster Where DelFlag = 0 and id in (select partymasterid from gst_purchaseregistermaster where id=" + InvoiceId + ")");
                lstQuery.Add("gst_purchaseregistermaster", "Select Id, PartyMasterID, MonthID, InvoiceNo, InvioceDate,POS,RevseCharge,Prov_Assessment,ShippingBillDate,ShippingBillNo from gst_purchaseregistermaster where id=" + InvoiceId);
                // Items are matched by PurchaseRegisterMasterID, so InvoiceId is the master's Id
                // in all three queries.
                lstQuery.Add("gst_itemwisepurchaseregister", "Select Id, PurchaseRegisterMasterID, HSNCode,ItemType, IGSTRate, IGSTValue, CGSTRate, CGSTValue, SGSTRate, SGSTValue, ItemTotalAmount, ItemTaxableAmount from gst_itemwisepurchaseregister where PurchaseRegisterMasterID = " + InvoiceId + "");
                dslstInvoice = GetDataSet(lstQuery, ref webexception);
                webex.Message = "Success";
            }
            catch (Exception ex)
            {
                webex.Message = "Failed";
                webex.DatabaseError = ex.Message;
            }
            return dslstInvoice;
        }
        public DataSet GetInvoicelist(double AsseseeId, double Premiseid, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet dslstInvoice = new DataSet();
            lstQuery = new Dictionary<string, string>();
            try
            {
                // Master and item rows are each filtered by their own AssesseeId,
                // PremiseForFyearId, Fyear and MonthId columns, so items are not checked against
                // the masters returned here. This list also carries PartyName and PartyStateCode,
                // which the approval and settled lists leave out.
                lstQuery.Add("gst_purchaseregistermaster", "Select AssesseeId,PremiseForFyearId,Fyear,MonthId, Id, PartyMasterID,PartyGSTIN, MonthID,CHKSUM, InvoiceNo,InvoiceValue, InvioceDate,POS,RevseCharge,Prov_Assessment,ShippingBillDate,ShippingBillNo,Isfiled,PartyName,PartyStateCode,FLAG_STATUS from gst_purchaseregistermaster where Assesseeid=" + AsseseeId + " and PremiseForFyearid=" + Premiseid + " and Fyear=" + Fyear + " and MonthId=" + Monthid + "");
                lstQuery.Add("gst_itemwisepurchaseregister", "Select AssesseeId,PremiseForFyearId,Fyear,MonthId,Id, PurchaseRegisterMasterID, HSNCode,ItemType, IGSTRate, IGSTValue, CGSTRate, CGSTValue, SGSTRate, SGSTValue, ItemTotalAmount, ItemTaxableAmount,Supply_Type  from gst_itemwisepurchaseregister where Assesseeid=" + AsseseeId + " and PremiseForFyearid=" + Premiseid + " and Fyear=" + Fyear + " and MonthId=" + Monthid + "");
                dslstInvoice = GetDataSet(lstQuery, ref webexception);
                webex.Message = "Success";
            }
            catch (Exception ex)
            {
                webex.Message = "Failed";
                webex.DatabaseError = ex.Message;
            }
            return dslstInvoice;
        }
        public DataSet GetInvoicelistForApproval(double AsseseeId, double Premiseid, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet dslstInvoice = new DataSet();
            lstQuery = new Dictionary<string, string>();
            try
            {
                // Keeps invoices whose FLAG_STATUS text is empty, '0' or '4'; a NULL FLAG_STATUS
                // matches none of these and is left out.
                lstQuery.Add("gst_purchaseregistermaster", "Select AssesseeId,PremiseForFyearId,Fyear,MonthId, Id, PartyMasterID,PartyGSTIN, MonthID,CHKSUM, InvoiceNo,InvoiceValue, InvioceDate,POS,RevseCharge,Prov_Assessment,ShippingBillDate,ShippingBillNo,Isfiled,FLAG_STATUS from gst_purchaseregistermaster where Assesseeid=" + AsseseeId + " and PremiseForFyearid=" + Premiseid + " and Fyear=" + Fyear + " and MonthId=" + Monthid + " and (FLAG_STATUS='' or FLAG_STATUS='0' or FLAG_STATUS='4' )");
                // Items are joined to their master and filtered on the master's columns with the
                // same FLAG_STATUS test, so the item table holds lines of exactly the invoices
                // above. CessRate and CessValue are read here but not in GetInvoicelist.
                lstQuery.Add("gst_itemwisepurchaseregister", "Select i.AssesseeId,i.PremiseForFyearId,i.Fyear,i.MonthId,i.Id, i.PurchaseRegisterMasterID, i.HSNCode,i.ItemType, i.IGSTRate, i.IGSTValue, i.CGSTRate, i.CGSTValue, i.SGSTRate, i.SGSTValue, i.ItemTotalAmount, i.ItemTaxableAmount,i.Supply_Type,i.CessRate,i.CessValue  from gst_itemwisepurchaseregister i join gst_purchaseregistermaster m on m.id= i.purchaseregistermasterid where m.Assesseeid=" + AsseseeId + " and m.PremiseForFyearid=" + Premiseid + " and m.Fyear=" + Fyear + " and m.MonthId=" + Monthid + " and (m.FLAG_STATUS='' or m.FLAG_STATUS='0' or m.FLAG_STATUS='4' )");
                dslstInvoice = GetDataSet(lstQuery, ref webexception);
                webex.Message = "Success";
            }
            catch (Exception ex)
            {
                webex.Message = "Failed";
                webex.DatabaseError = ex.Message;
            }
            return dslstInvoice;
        }
        public DataSet GetGSTR2ASettledInvoices(double AsseseeId, double Premiseid, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet dslstInvoice = new DataSet();
            lstQuery = new Dictionary<string, string>();
            try
            {
                // Keeps FLAG_STATUS '1', '2', '3' or '4'. Status '4' also passes the approval
                // filter, so an invoice with FLAG_STATUS 4 comes back from both this method and
                // GetInvoicelistForApproval, while '' and '0' appear only there.
                lstQuery.Add("gst_purchaseregistermaster", "Select AssesseeId,PremiseForFyearId,Fyear,MonthId, Id, PartyMasterID,PartyGSTIN, MonthID,CHKSUM, InvoiceNo,InvoiceValue, InvioceDate,POS,RevseCharge,Prov_Assessment,ShippingBillDate,ShippingBillNo,Isfiled,FLAG_STATUS from gst_purchaseregistermaster where Assesseeid=" + AsseseeId + " and PremiseForFyearid=" + Premiseid + " and Fyear=" + Fyear + " and MonthId=" + Monthid + " and (FLAG_STATUS='1' or FLAG_STATUS='2' or FLAG_STATUS='3' or FLAG_STATUS='4' )");
                // Same join as the approval list, with the settled FLAG_STATUS set tested on the
                // master.
                lstQuery.Add("gst_itemwisepurchaseregister", "Select i.AssesseeId,i.PremiseForFyearId,i.Fyear,i.MonthId,i.Id, i.PurchaseRegisterMasterID, i.HSNCode,i.ItemType, i.IGSTRate, i.IGSTValue, i.CGSTRate, i.CGSTValue, i.SGSTRate, i.SGSTValue, i.ItemTotalAmount, i.ItemTaxableAmount,i.Supply_Type,i.CessRate,i.CessValue  from gst_itemwisepurchaseregister i join gst_purchaseregistermaster m on m.id= i.purchaseregistermasterid where m.Assesseeid=" + AsseseeId + " and m.PremiseForFyearid=" + Premiseid + " and m.Fyear=" + Fyear + " and m.MonthId=" + Monthid + " and (m.FLAG_STATUS='1' or m.FLAG_STATUS='2' or m.FLAG_STATUS='3' or m.FLAG_STATUS='4')");
                dslstInvoice = GetDataSet(lstQuery, ref webexception);
                webex.Message = "Success";
            }
            catch (Exception ex)
            {
                webex.Message = "Failed";
                webex.DatabaseError = ex.Message;
            }
            return dslstInvoice;
        }
    }
}
