/*
 * Reads and maintains inward debit/credit notes held in a master table and a details table, joined
 * by DebitCreditNoteMasterId. Most reads put named SELECT strings into lstQuery, pass them to
 * GetDataSet and then set webex.Message. The yearly list, the duplicate-number check and the
 * delete go through SelectRows and ChangeRows instead. Those use @p placeholders whose values
 * follow the webexception argument in order. Notes can be listed unfiltered, for a single note,
 * per month, per year, or restricted to masters with IsCompared = 0.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using GSTEntity;
using BrasatiaException;

namespace GSTDALC
{
    class GSTR2_DebitCreditNoteRegister_DALC : BaseDALC
    {
        /// <summary>
        /// Each method that uses lstQuery starts with a fresh dictionary, because Add throws on a
        /// key that is already present.
        /// </summary>
        Dictionary<string, string> lstQuery;

        public GSTR2_DebitCreditNoteRegister_DALC()
        {
            
        }


        public DataSet GetData(ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            lstQuery = new Dictionary<string, string>();
            try
            {
                
                // The inner join leaves out detail rows whose master row is missing. There is no
                // WHERE clause, so notes of every assessee, premise and period are returned.
                lstQuery.Add("gst_2dbcrpurchaseData", "Select drcrDetails.Id, drcrDetails.DebitCreditNoteMasterId, drcrMaster.PartyGSTIN, drcrMaster.PartyName, drcrMaster.PartyStateCode, drcrDetails.NoteType, drcrDetails.NoteNum, drcrDetails.Crdbdate, drcrDetails.InvoiceNo, drcrDetails.InvoiceDate " +
    " from gst_2dbcrpurchasemaster as drcrMaster inner join gst_2dbcrpurchasedetails as drcrDetails " +
        "on drcrMaster.ID = drcrDetails.DebitCreditNoteMasterId");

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

        /// <summary>
        /// InvoiceId is the master note's Id: the master is matched on id and its lines on
        /// DebitCreditNoteMasterId.
        /// </summary>
        public DataSet GetDebitCreditData(long InvoiceId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            lstQuery = new Dictionary<string, string>();
            try
            {
                // The party is looked up through the note's master row, so a note Id with no
                // master row returns no party.
                lstQuery.Add("gst_partymaster", "Select ID ,DealerName ,DisplayName "
                                + ",TIN,Statecode,UIN from gst_partymaster " +
                                "Where DelFlag = 0 and id in (select PartyMasterID from gst_2dbcrpurchasemaster where id=" + InvoiceId + ")");
                // Select * returns every column of both tables, so callers receive whatever
                // columns the schema currently has.
                lstQuery.Add("gst_2dbcrpurchasemaster", "Select * from gst_2dbcrpurchasemaster where id=" + InvoiceId);
                lstQuery.Add("gst_2dbcrpurchasedetails", "Select * from gst_2dbcrpurchasedetails where DebitCreditNoteMasterId = " + InvoiceId);
                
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

        /// <summary>
        /// Returns one month's masters and detail lines for a single assessee and premise. Unlike
        /// the compare list, it includes NoteType on the masters and cess columns on the details.
        /// </summary>
        public DataSet GetDbCrList(double Assesseeid, double PremiseId, int Fyear,int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            lstQuery = new Dictionary<string, string>();
            try
            {
                lstQuery.Add("gst_2dbcrpurchasemaster", "Select Id, PartyMasterID, MonthID, NoteNum, SupplyType,IsAmmended,org_NoteId,NoteType from gst_2dbcrpurchasemaster where Assesseeid="
                                +Assesseeid + " and PremiseForFyearId=" + PremiseId + " and Fyear=" + Fyear+ " and Monthid="+ MonthId);
                // The details are matched on their own period columns, using PremisemasterId for
                // the premise, not through the masters returned above.
                lstQuery.Add("gst_2dbcrpurchasedetails", "Select Id, DebitCreditNoteMasterId, NoteNum, Crdbdate, InvoiceNo, InvoiceDate, DifferVal, NoteType, reasoncode, IGSTRate, IGSTValue, CGSTRate, CGSTValue, SGSTRate, SGSTValue, IGSTAvailable, CGSTAvailable,SGSTAvailable,CessRate,CessValue,CessAvailable from gst_2dbcrpurchasedetails where Assesseeid=" 
                                + Assesseeid + " and PremisemasterId=" + PremiseId + " and Fyear=" + Fyear + " and Monthid=" + MonthId);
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

        public DataSet GetGSTR2DbCrListForCompare(double Assesseeid, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            lstQuery = new Dictionary<string, string>();
            try {
                // Only masters with IsCompared = 0 are read. The details query repeats the same
                // filter in a subquery, so the detail lines match exactly the masters returned.
                lstQuery.Add("gst_2dbcrpurchasemaster", "Select Id, PartyMasterID, MonthID, NoteNum, SupplyType,IsAmmended,org_NoteId from gst_2dbcrpurchasemaster where Assesseeid="
                                + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and Fyear=" + Fyear + " and Monthid=" + MonthId + " and IsCompared=0");
                lstQuery.Add("gst_2dbcrpurchasedetails", "Select Id, DebitCreditNoteMasterId, NoteNum, Crdbdate, InvoiceNo, InvoiceDate, DifferVal, NoteType, reasoncode, IGSTRate, IGSTValue, CGSTRate, CGSTValue, SGSTRate, SGSTValue, IGSTAvailable, CGSTAvailable,SGSTAvailable from gst_2dbcrpurchasedetails where DebitCreditNoteMasterId in (select Id from gst_2dbcrpurchasemaster where Assesseeid="
                                + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and Fyear=" + Fyear + " and Monthid=" + MonthId + " and IsCompared=0)");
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

        public DataSet GetDbCrData_dup(double Assesseeid, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            lstQuery = new Dictionary<string, string>();
            try
            {
                // Reads masters only, including the party, note date and flag columns that
                // GetDbCrList does not return.
                lstQuery.Add("gst_2dbcrpurchasemaster", "Select Id, PremiseForFyearID, AssesseeId, PartyMasterID, Fyear, MonthID,  PartyGSTIN, PartyName, NoteNum, NoteDate, NoteType, IsInvalid, PreGSTRegime from gst_2dbcrpurchasemaster where Assesseeid="
                                + Assesseeid + " and PremiseForFyearId=" + PremiseId + " and Fyear=" + Fyear + " and Monthid=" + MonthId);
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

        /// <summary>The notes of a year: the masters of every month, with GetDbCrList's columns.</summary>
        public DataSet GetDbCrListYearly(double Assesseeid, double PremiseId, int Fyear, ref BrasatiaException.BrasatiaException webexception)
        {
            // There is no MonthId condition, so every month of the year is returned. The three
            // values fill @p0 to @p2 in the order given.
            return SelectRows("gst_2dbcrpurchasemaster", "Select Id, PartyMasterID, MonthID, NoteNum, SupplyType, IsAmmended, org_NoteId, NoteType from gst_2dbcrpurchasemaster"
                + " where Assesseeid = @p0 and PremiseForFyearId = @p1 and Fyear = @p2", ref webexception, Assesseeid, PremiseId, Fyear);
        }

        /// <summary>Whether another note of the party (not Id) has this number, as the outward notes check it.</summary>
        public bool IfNoteExist(long Id, string NoteNo, double PartyId, double AssesseeId, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            // A null NoteNo is passed as an empty string. Id fills @p4, so the note being edited
            // is not counted as its own duplicate.
            DataSet found = SelectRows("gst_2dbcrpurchasedetails", "Select Id from gst_2dbcrpurchasedetails where NoteNum = @p0 and PartyMasterId = @p1"
                + " and Assesseeid = @p2 and PremisemasterId = @p3 and Id <> @p4", ref webexception, NoteNo ?? "", PartyId, AssesseeId, PremiseId, Id);
            // Returns false when SelectRows gives back no table or an empty first table, and true
            // when any row matches.
            return found.Tables.Count > 0 && found.Tables[0].Rows.Count > 0;
        }

        /// <summary>Removes a note and its detail lines.</summary>
        public bool DeleteGSTR2DrCrNoteByNoteId(long NoteId, ref BrasatiaException.BrasatiaException webexception)
        {
            // @p0 appears in both statements and is filled from the single NoteId value, so one
            // call removes the master and its details. The result is whatever ChangeRows reports.
            return ChangeRows("Delete from gst_2dbcrpurchasemaster where Id = @p0; Delete from gst_2dbcrpurchasedetails where DebitCreditNoteMasterId = @p0", ref webexception, NoteId);
        }
    }
}
