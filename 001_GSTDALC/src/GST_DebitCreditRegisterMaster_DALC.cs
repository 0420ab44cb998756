/*
 * Reads, checks and deletes debit and credit notes kept in gst_debitcreditnotemaster and
 * gst_debitcreditnotedetails, where each detail row points to its master through
 * DebitCreditNoteMasterId. Most readers put table-name-to-SQL pairs in the shared lstQuery field,
 * send them through the inherited GetDataSet and write Success or Failed to the inherited webex
 * object; GetDbCrListYearly goes through SelectRows with bound parameters instead. IfNoteExist
 * reads its result back by the dictionary key, which is how each table is found in the returned
 * DataSet. The delete methods send a master delete and a details delete as one string to the
 * inherited Delete.
 */
using System;
using System.Collections.Generic;
using System.Data;
using BrasatiaException;
namespace GSTDALC
{
    internal class GST_DebitCreditRegisterMaster_DALC : BaseDALC
    {
        Dictionary<String, String> lstQuery;
        public GST_DebitCreditRegisterMaster_DALC()
        {

        }
        public DataSet GetDataPartylist(ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet lstSaleRegisterMaster = new DataSet();
            lstQuery = new Dictionary<string, string>();
            try
            {
                // Same party list as the purchase-side reader, under the table key
                // gst_SaleRegisterMaster, with no DelFlag filter.
                lstQuery.Add("gst_SaleRegisterMaster", "Select ID ,DealerName ,DisplayName ,TIN from gst_partymaster");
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
        public bool DeleteAllNotes(ref BrasatiaException.BrasatiaException webexception)
        {
            bool bStatus = true;
            try
            {
                // Deletes every note: both tables are emptied in one call, masters first, and the
                // result is false only if an exception is caught.
                string sQuery = "Delete from gst_debitcreditnotemaster;Delete from gst_debitcreditnotedetails";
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
        public DataSet GetDrCrData(long InvoiceId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet dslstInvoice = new DataSet();
            lstQuery = new Dictionary<string, string>();
            try
            {
                // Unlike the purchase-side reader this party query also returns UIN, and the
                // master and details come back with every column through Select *.
                lstQuery.Add("gst_partymaster", "Select ID ,DealerName ,DisplayName ,TIN,Statecode,UIN from gst_partymaster Where DelFlag = 0 and id in (select partymasterid from gst_debitcreditnotemaster where id=" + InvoiceId + ")");
                lstQuery.Add("gst_debitcreditnotemaster", "Select * from gst_debitcreditnotemaster where id=" + InvoiceId);
                lstQuery.Add("gst_debitcreditnotedetails", "Select * from gst_debitcreditnotedetails where DebitCreditNoteMasterId = " + InvoiceId + "");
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
        /// <summary>
        /// Reports whether another detail row with the same party, assessee and premise already
        /// uses this note number. Pass the Id of the note being edited so the id&lt;&gt;Id test
        /// keeps it from matching itself. It returns false both when no row matches and when an
        /// exception is caught, so false alone does not prove the query ran.
        /// </summary>
        public bool IfNoteExist(long Id, string InvoiceNo, double PartyId, double AssesseeId, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            bool bStatus = false;
            DataSet dsresult = new DataSet();
            lstQuery = new Dictionary<string, string>();
            try
            {
                // Doubles backslashes and single quotes before the number is placed between
                // quotes, so A'B\7 becomes A''B\\7. A null number becomes empty text first, so
                // Replace is never called on null.
                string sNoteNum = (InvoiceNo ?? "").Replace("\\", "\\\\").Replace("'", "''");
                lstQuery.Add("gst_debitcreditnotedetails", "Select ID  from gst_debitcreditnotedetails where NoteNum='" + sNoteNum + "' and partymasterid=" + PartyId + " and AssesseeId=" + AssesseeId + " and PremiseMasterId=" + PremiseId + " and id<>" + Id + "");
                dsresult = GetDataSet(lstQuery, ref webexception);
                // bStatus turns true only when the result has a table and that table holds at
                // least one row.
                if (dsresult.Tables.Count > 0)
                {
                    if (dsresult.Tables["gst_debitcreditnotedetails"].Rows.Count > 0)
                        bStatus = true;
                }
                webex.Message = "Success";
            }
            catch (Exception ex)
            {
                webex.Message = "Failed";
                webex.DatabaseError = ex.Message;
            }
            return bStatus;
        }
        public bool DeleteNoteByNoteId(long NoteId, ref BrasatiaException.BrasatiaException webexception)
        {
            bool bStatus = true;
            try
            {
                // The same Id feeds both statements: NoteId 9 removes the master with Id=9 and
                // every detail with DebitCreditNoteMasterId=9.
                string sQuery = "Delete from gst_debitcreditnotemaster where Id=" + NoteId + "; Delete from gst_debitcreditnotedetails where DebitCreditNoteMasterId=" + NoteId + "";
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
        public DataSet GetDbCrList(double Assesseeid, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet lstGSTR1List = new DataSet();
            lstQuery = new Dictionary<string, string>();
            try
            {
                // Masters are filtered by PremiseForFyearId and details by PremisemasterId, both
                // with the same PremiseId value. The details are a separate query not limited to
                // the masters above; they pair with masters through DebitCreditNoteMasterId.
                lstQuery.Add("gst_debitcreditnotemaster", "Select Id, PartyMasterID, MonthID, NoteNum, SupplyType,IsAmmended,org_NoteId,NoteType from gst_debitcreditnotemaster where Assesseeid=" + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and Fyear=" + Fyear + " and Monthid=" + MonthId + "");
                lstQuery.Add("gst_debitcreditnotedetails", "Select Id, DebitCreditNoteMasterId, NoteNum, Crdbdate, InvoiceNo, InvoiceDate, DifferVal, NoteType,reasoncode, IGSTRate, IGSTValue, CGSTRate, CGSTValue, SGSTRate, SGSTValue,CessRate,CessValue from gst_debitcreditnotedetails where Assesseeid=" + Assesseeid + " and PremisemasterId=" + PremiseId + " and Fyear=" + Fyear + " and Monthid=" + MonthId + "");
                lstGSTR1List = GetDataSet(lstQuery, ref webexception);
                webex.Message = "Success";
            }
            catch (Exception ex)
            {
                webex.Message = "Failed";
                webex.DatabaseError = ex.Message;
            }
            return lstGSTR1List;
        }
        public DataSet GetDrCrData_dup(double AsseseeId, double Premiseid, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet DbCrList = new DataSet();
            lstQuery = new Dictionary<string, string>();
            try
            {
                // Reads only the master table, with the wider column set that includes party,
                // amendment and original-note fields; no detail rows are read.
                lstQuery.Add("gst_debitcreditnotemaster", "Select Id, PremiseForFyearID, AssesseeId, PartyMasterID, Fyear, MonthID, SupplyType, PartyGSTIN, PartyName, PartyStateCode, IsModified, IsFiled, IsAmmended, IsPartyRegistered, NoteNum, InputType, ReverseCharge, org_NoteId, Org_NoteNum, Org_NoteDate, FormType, EcomGSTIN, IsInValid, PartyUIN, VoucherNo, VoucherDate, ReasonCode, NoteDate, InvoiceNo, InvoiceDate, NoteType, POS, PreGSTRegime from gst_debitcreditnotemaster where Assesseeid=" + AsseseeId + " and PremiseForFyearid=" + Premiseid + " and Fyear=" + Fyear + " and MonthId=" + Monthid);
                DbCrList = GetDataSet(lstQuery, ref webexception);
                webex.Message = "Success";
            }
            catch (Exception ex)
            {
                webex.Message = "Failed";
                webex.DatabaseError = ex.Message;
            }
            return DbCrList;
        }

        /// <summary>The notes of a year: the masters of every month, with GetDbCrList's columns.</summary>
        public DataSet GetDbCrListYearly(double Assesseeid, double PremiseId, int Fyear, ref BrasatiaException.BrasatiaException webexception)
        {
            // Drops the month filter of GetDbCrList, so all months of Fyear come back in one
            // table. The trailing arguments line up with @p0, @p1 and @p2 in that order, so the
            // ids travel as parameters rather than as text in the SQL.
            return SelectRows("gst_debitcreditnotemaster", "Select Id, PartyMasterID, MonthID, NoteNum, SupplyType, IsAmmended, org_NoteId, NoteType from gst_debitcreditnotemaster"
                + " where Assesseeid = @p0 and PremiseForFyearId = @p1 and Fyear = @p2", ref webexception, Assesseeid, PremiseId, Fyear);
        }
    }
}
