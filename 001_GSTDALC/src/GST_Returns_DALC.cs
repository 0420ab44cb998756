/*
 * Fetches filing data for one assessee, premise, financial year and month by filling a
 * name-to-argument-string map and passing it to the base class's executeDataset, which returns a
 * DataSet. Every public method first replaces the shared procedureCalls field with a new map, then
 * adds its entries, then runs the whole map in one executeDataset call. Because of this, calls on
 * one instance should not overlap. GetGSTR3Summary sends the same entries as GetGSTR1Summary and
 * GetGSTR2Summary, plus three of its own. Any exception is caught, status is reported and the
 * error is logged, and the caller gets a default result instead of an exception.
 */
using App;
using GSTEntity;
using GSTUtility;
using System;
using System.Collections.Generic;
using System.Data;
using BrasatiaException;

namespace GSTDALC
{
    public class GST_Returns_DALC : BaseDALC
    {
        // Fields
        private Dictionary<string, string> procedureCalls = null;

        // Methods
        public GST_Returns_DALC()
        {
        }

        /// <summary>
        /// Returns true only when the first row of the first returned table has a RecordExists
        /// value above zero. If anything throws, it returns false, so false means either "no
        /// record" or "the lookup failed", and the caller can't tell which from the return value.
        /// </summary>
        public bool CheckIfReturnFiled(long AssesseeId, long PremiseId, int Fyear, int MonthId, GSTUtility.ReturnType objReturnType, GSTUtility.ReturnAction objReturnAction, ref BrasatiaException.BrasatiaException webexception)
        {
            bool flag = false;
            DataSet ds = new DataSet();
            // Replaced on every call so that this one-entry batch can't carry leftovers from an
            // earlier summary call on the same instance.
            this.procedureCalls = new Dictionary<string, string>();
            try
            {
                // The enums are sent as their integer values, so changing the enums' numeric
                // values changes what is queried. These argument names (_ReturnType,
                // _ReturnAction) differ from the _RetType and _RetAction that GetReturnDetails
                // sends.
                this.procedureCalls.Add("FetchIndRetCountWithValidation", new object[] { "_AssesseeId", AssesseeId, "_PremiseId", PremiseId, "_FYear", Fyear, "_MonthId", MonthId, "_ReturnType", (int)objReturnType, "_ReturnAction", (int)objReturnAction }.ToURIQueryStr());
                ds = base.executeDataset(this.procedureCalls, ref webexception);
                StatusReporter.Report(webex, "");
                // Worked cases: a RecordExists of 0 leaves flag false, and 1 or 2 sets it true.
                // The value is read from the first row only, so any later rows are ignored.
                if (ds.GetFirstTable().GetFirstRow().ToInt32("RecordExists") > 0)
                {
                    flag = true;
                }
            }
            catch (Exception exception)
            {
                // Status is reported on the failure path too, and the message built from the
                // exception is logged. Nothing is rethrown, so flag keeps its initial false.
                StatusReporter.Report(webex, "");
                ErrorLogger.Log(webex, ExceptionMessageBuilder.Build(exception));
            }
            return flag;
        }

        /// <summary>
        /// Builds the monthly batch for the GSTR1 summary and runs it as one request. The caller
        /// gets back whatever tables executeDataset returns for the batch.
        /// </summary>
        public DataSet GetGSTR1Summary(long AssesseeId, long PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            this.procedureCalls = new Dictionary<string, string>();
            try
            {
                // The spelling of the assessee argument name differs between entries (compare the
                // next line). Each name is sent as text, so keep each entry's spelling as written
                // when copying or editing entries.
                this.procedureCalls.Add("FetchGSTR1Cat6ASUP", new object[] { "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_FYear", Fyear, "_MonthId", MonthId }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR1Cat6UR", new object[] { "_AssesseeId", AssesseeId, "_PremiseId", PremiseId, "_FYear", Fyear, "_MonthId", MonthId }.ToURIQueryStr());
                // The array ends with a single value that has no argument name before it, unlike
                // the name-value pairs ahead of it. Several entries below end the same way, each
                // with a different value.
                this.procedureCalls.Add("FetchGSTR1Cat6ADVADJ", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "A" }.ToURIQueryStr());
                // The result is held in a variable so that a null can be turned into an empty
                // string before it goes into the map. This way the entry always carries a string.
                string str = new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId }.ToURIQueryStr();
                if (str == null)
                {
                    str = "";
                }
                this.procedureCalls.Add("FetchGSTR1Cat7", str);
                this.procedureCalls.Add("FetchGSTR1Cat8", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "R" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR1Cat9", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "R" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR1Cat4A", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "A" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR1Cat5A", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "A" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR1Cat7A", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "T" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR1Cat8A", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "D" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR1Cat9A", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "S" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR1AdditionOrModify", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR1HSNSummary", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "B2C" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR1Cat10", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "B2C" }.ToURIQueryStr());
                // Nothing runs until every entry has been added. If an Add throws, for example on
                // a repeated key, the catch block takes over and no request is sent.
                ds = base.executeDataset(this.procedureCalls, ref webexception);
                StatusReporter.Report(webex, "");
            }
            catch (Exception exception)
            {
                StatusReporter.Report(webex, "");
                ErrorLogger.Log(webex, ExceptionMessageBuilder.Build(exception));
            }
            // If an exception is thrown before the assignment above, this is the empty DataSet
            // created at the start, so callers get an empty set rather than null.
            return ds;
        }

        /// <summary>
        /// Builds the monthly GSTR2 batch the same way, and adds one extra entry that reads the
        /// month before the requested one.
        /// </summary>
        public DataSet GetGSTR2Summary(long AssesseeId, long PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            this.procedureCalls = new Dictionary<string, string>();
            try
            {
                this.procedureCalls.Add("FetchGSTR2Cat4UR", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "U" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR2Cat4IS", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "IS" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR2Cat4ADJ", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "A" }.ToURIQueryStr());
                string str = new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId }.ToURIQueryStr();
                if (str == null)
                {
                    str = "";
                }
                this.procedureCalls.Add("FetchGSTR2Cat4ADVADJ", str);
                this.procedureCalls.Add("FetchGSTR2Cat5UR", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "R" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR2Cat5IS", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "R" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR2Cat5ADJ", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "A" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR2Cat5ADVADJ", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "A" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR2Cat8B2B", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "BOS" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR2Cat9B2BA", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "IOS" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR2Cat8ADI", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "S" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR2Cat8Undclm", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR2Cat10REFUND", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "R" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR2Cat10CDN", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "S" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR2Cat6ADVADJ", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "U" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR2Cat7AMDNT", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "IS" }.ToURIQueryStr());
                // This derives the period before MonthId. Month 1 steps back to 12, and any other
                // month steps back by one. The year drops by one only when MonthId is 4. For
                // example, with MonthId 4 and Fyear 20 the result is month 3 of year 19. With
                // MonthId 1 and Fyear 20 it is month 12 of year 20. With MonthId 7 it is month 6
                // of the same Fyear.
                int previousYear = 0;
                int previousMonth = 0;
                if (MonthId == 1)
                {
                    previousMonth = 12;
                }
                else
                {
                    previousMonth = MonthId - 1;
                }
                if (MonthId == 4)
                {
                    previousYear = Fyear - 1;
                }
                else
                {
                    previousYear = Fyear;
                }
                // This is the only entry here that uses the derived previous period instead of
                // Fyear and MonthId. It also passes named ledger and reverse-charge arguments that
                // the other entries don't pass.
                this.procedureCalls.Add("FetchGSTR2Cat12ITCAvail", new object[] { "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_FYear", previousYear, "_MonthId", previousMonth, "_LedgerType", "ECL", "_ReverseChrg", 0 }.ToURIQueryStr());
                ds = base.executeDataset(this.procedureCalls, ref webexception);
                StatusReporter.Report(webex, "");
            }
            catch (Exception exception)
            {
                StatusReporter.Report(webex, "");
                ErrorLogger.Log(webex, ExceptionMessageBuilder.Build(exception));
            }
            return ds;
        }

        /// <summary>
        /// Sends every GSTR1 and GSTR2 summary entry plus three GSTR3 entries in a single batch, so
        /// the returned DataSet holds all of them together. Changes to either of the other summary
        /// methods usually need to be repeated here.
        /// </summary>
        public DataSet GetGSTR3Summary(long AssesseeId, long PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            this.procedureCalls = new Dictionary<string, string>();
            try
            {
                this.procedureCalls.Add("FetchGSTR1Cat6ASUP", new object[] { "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_FYear", Fyear, "_MonthId", MonthId }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR1Cat6UR", new object[] { "_AssesseeId", AssesseeId, "_PremiseId", PremiseId, "_FYear", Fyear, "_MonthId", MonthId }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR1Cat6ADVADJ", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "A" }.ToURIQueryStr());
                string str = new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId }.ToURIQueryStr();
                if (str == null)
                {
                    str = "";
                }
                this.procedureCalls.Add("FetchGSTR1Cat7", str);
                this.procedureCalls.Add("FetchGSTR1Cat8", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "R" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR1Cat9", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "R" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR1Cat4A", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "A" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR1Cat5A", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "A" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR1Cat7A", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "T" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR1Cat8A", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "D" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR1Cat9A", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "S" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR1AdditionOrModify", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR1HSNSummary", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "B2C" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR1Cat10", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "B2C" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR2Cat4UR", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "U" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR2Cat4IS", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "IS" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR2Cat4ADJ", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "A" }.ToURIQueryStr());
                // The ?? gives the same null-to-empty-string result that GetGSTR2Summary gets with
                // its explicit if-check.
                this.procedureCalls.Add("FetchGSTR2Cat4ADVADJ", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId }.ToURIQueryStr() ?? "");
                this.procedureCalls.Add("FetchGSTR2Cat5UR", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "R" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR2Cat5IS", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "R" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR2Cat5ADJ", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "A" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR2Cat5ADVADJ", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "A" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR2Cat8B2B", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "BOS" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR2Cat9B2BA", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "IOS" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR2Cat8ADI", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "S" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR2Cat8Undclm", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR2Cat10REFUND", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "R" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR2Cat10CDN", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "S" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR2Cat6ADVADJ", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "U" }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR2Cat7AMDNT", new object[] { "_FYear", Fyear, "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_MonthId", MonthId, "IS" }.ToURIQueryStr());
                // These three entries send AssesseeId under the argument name _AssystToGST instead
                // of the assessee name the other entries use.
                this.procedureCalls.Add("FetchGSTR3Cat3U", new object[] { "_AssystToGST", AssesseeId, "_PremiseId", PremiseId, "_FYear", Fyear, "_MonthId", MonthId }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR3Cat3S", new object[] { "_AssystToGST", AssesseeId, "_PremiseId", PremiseId, "_FYear", Fyear, "_MonthId", MonthId }.ToURIQueryStr());
                this.procedureCalls.Add("FetchGSTR3Cat4U", new object[] { "_AssystToGST", AssesseeId, "_PremiseId", PremiseId, "_FYear", Fyear, "_MonthId", MonthId }.ToURIQueryStr());
                // Same previous-period step as in GetGSTR2Summary: month 1 becomes 12, and only
                // month 4 lowers the year. Keep the two copies in step.
                int previousYear = 0;
                int previousMonth = 0;
                if (MonthId == 1)
                {
                    previousMonth = 12;
                }
                else
                {
                    previousMonth = MonthId - 1;
                }
                if (MonthId == 4)
                {
                    previousYear = Fyear - 1;
                }
                else
                {
                    previousYear = Fyear;
                }
                // Because this batch merges the other two summaries, adding a name here that is
                // already present makes Add throw. The whole call then returns an empty DataSet.
                this.procedureCalls.Add("FetchGSTR2Cat12ITCAvail", new object[] { "_AssessseeId", AssesseeId, "_PremiseId", PremiseId, "_FYear", previousYear, "_MonthId", previousMonth, "_LedgerType", "ECL", "_ReverseChrg", 0 }.ToURIQueryStr());
                ds = base.executeDataset(this.procedureCalls, ref webexception);
                StatusReporter.Report(webex, "");
            }
            catch (Exception exception)
            {
                StatusReporter.Report(webex, "");
                ErrorLogger.Log(webex, ExceptionMessageBuilder.Build(exception));
            }
            return ds;
        }

        /// <summary>
        /// Runs a single-entry batch for the given period, return type and return action, and
        /// returns the resulting DataSet. If anything fails, it returns the empty set created at
        /// the start.
        /// </summary>
        public DataSet GetReturnDetails(long AssesseeId, long PremiseId, int Fyear, int MonthId, GSTUtility.ReturnType objReturnType, GSTUtility.ReturnAction objReturnAction, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet set = new DataSet();
            this.procedureCalls = new Dictionary<string, string>();
            try
            {
                // Both enums are cast to int, as in CheckIfReturnFiled, but here they are sent
                // under the shorter names _RetType and _RetAction.
                this.procedureCalls.Add("FetchReturnDetails", new object[] { "_AssesseeId", AssesseeId, "_PremiseId", PremiseId, "_FYear", Fyear, "_MonthId", MonthId, "_RetType", (int)objReturnType, "_RetAction", (int)objReturnAction }.ToURIQueryStr());
                set = base.executeDataset(this.procedureCalls, ref webexception);
                StatusReporter.Report(webex, "");
            }
            catch (Exception exception)
            {
                StatusReporter.Report(webex, "");
                ErrorLogger.Log(webex, ExceptionMessageBuilder.Build(exception));
            }
            // On success this is executeDataset's result. After a caught exception it is either
            // the original empty DataSet or whatever was assigned before the failure.
            return set;
        }
    }
}
