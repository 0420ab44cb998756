/*
 * Reads and clears debit/credit notes kept in the 1A master table and its details table, which are
 * linked by DebitCreditNoteMasterId. The reads put named SELECT statements into the shared
 * lstQuery field and pass them to GetDataSet in a single call. Each method sets webex.Message to
 * Success or Failed, and on an exception it copies the exception text into webex.DatabaseError.
 */
using GSTEntity;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using BrasatiaException;
using MySql.Data.MySqlClient;
using System.Windows.Forms;


namespace GSTDALC
{
    class GSTR1A_DebitCreditRegisterMaster_DALC : BaseDALC
    {
        /// <summary>
        /// Keys name the tables of the returned DataSet, as IfNoteExist1A shows by reading its
        /// result back under the key it added. Each method assigns a fresh dictionary before
        /// adding, because Dictionary.Add throws on a key that is already present.
        /// </summary>
        Dictionary<string, string> lstQuery;

        public GSTR1A_DebitCreditRegisterMaster_DALC()
        {
            
        }

        public bool DeleteAllNotes1A(ref BrasatiaException.BrasatiaException webexception)
        {
            bool Success = true;
            try
            {
                // Both statements go in one string, separated by a semicolon. Neither has a WHERE
                // clause, so every master row and every detail row is removed.
                string deleteStatements = "Delete from gst_debitcreditnotemaster1A; Delete from gst_debitcreditnotedetails1A";
                
                Success = Delete(deleteStatements, ref webexception);
                webex.Message = "Success";
            }
            catch (Exception ex)
            {
                // An exception from Delete is caught, and the method returns false instead of
                // passing the exception on.
                Success = false;
                webex.Message = "Failed";
                webex.DatabaseError = ex.Message;
            }
            return Success;
        }

        /// <summary>
        /// The party lookup goes through gst_debitcreditnotemaster1A, so the party row returned is
        /// the one the amendment note refers to.
        /// </summary>
        public DataSet GetDrCrData1A(long InvoiceId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            lstQuery = new Dictionary<string, string>();
            try
            {
                lstQuery.Add("gst_partymaster", "Select ID ,DealerName ,DisplayName "
                                + ",TIN,Statecode from gst_partymaster " +
                                "Where DelFlag = 0 and id in (select partymasterid from gst_debitcreditnotemaster1A where id=" + InvoiceId + ")");
                // InvoiceId is the master note's Id: the master row is matched on id and its lines
                // on DebitCreditNoteMasterId.
                lstQuery.Add("gst_debitcreditnotemaster1A", "Select Id, PartyMasterID, MonthID, NoteNum, SupplyType from gst_debitcreditnotemaster1A where id=" + InvoiceId);
                lstQuery.Add("gst_debitcreditnotedetails1A", "Select Id, DebitCreditNoteMasterId, NoteNum, Crdbdate, InvoiceNo, InvoiceDate, DifferVal, NoteType," +
                    "reasoncode, IGSTRate, IGSTValue, CGSTRate, CGSTValue, SGSTRate, SGSTValue from gst_debitcreditnotedetails1A where DebitCreditNoteMasterId = " + InvoiceId);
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

        public bool IfNoteExist1A(long Id, string InvoiceNo, double PartyId, double AssesseeId, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            Boolean Success = false;
            DataSet ds = new DataSet();
            lstQuery = new Dictionary<string, string>();
            try
            {
                // Quotes in the note number are escaped, and a null number becomes an empty
                // string. The id<> condition leaves out the row whose Id is passed, so re-saving
                // that note does not count it as its own duplicate.
                lstQuery.Add("gst_debitcreditnotedetails1A", "Select ID  from gst_debitcreditnotedetails1A where NoteNum='" +
                    MySqlHelper.EscapeString(InvoiceNo ?? "") + "' and partymasterid=" + PartyId + " and AssesseeId=" + AssesseeId + " and PremiseMasterId=" + PremiseId + " and id<>" + Id);

                ds = GetDataSet(lstQuery, ref webexception);
                // The result becomes true only when the DataSet has tables and the details table
                // holds at least one row. It stays false on an exception.
                if (ds.Tables.Count > 0)
                {
                    if (ds.Tables["gst_debitcreditnotedetails1A"].Rows.Count > 0) Success = true;
                }
                webex.Message = "Success";
            }
            catch (Exception ex)
            {
                webex.Message = "Failed";
                webex.DatabaseError = ex.Message;
            }
            return Success;
        }

      
    }
}
