using System;
using System.Data;
using System.Linq;
using GSTDALC;

// The advance adjustments (an advance received, or paid (R2), set off against invoices) have no data
// class of their own; the remoting facade reads them through these, on BaseDALC with parameters.

namespace Tax.Business.App_Code.DALC
{
    public static class GST_AdvanceAdjustment_DALC_GetData
    {
        /// <summary>The adjustment lines made against one advance in the period.</summary>
        public static DataSet GetDataAdjustmentByAdvanceId(int Fyear, int MonthId, double Assesseeid, double PremiseId, int FormType, double AdvanceId, ref BrasatiaException.BrasatiaException webexception)
        {
            return AdvanceAdjustmentRows.OfPeriod("gst_advanceadjustment", " and AdvanceTaxMasterId = @p4", ref webexception, Fyear, MonthId, Assesseeid, PremiseId, AdvanceId);
        }

        /// <summary>The adjustments of the period.</summary>
        public static DataSet GetDataGST_AdvanceAdjustmentList(int Fyear, int MonthId, double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            return AdvanceAdjustmentRows.OfPeriod("gst_advanceadjustmentmaster", "", ref webexception, Fyear, MonthId, Assesseeid, PremiseId);
        }

        /// <summary>The sales of the period to the listed parties (ids separated by commas).</summary>
        public static DataSet GetDataSaleRegisterByPartyList(int Fyear, int MonthId, double Assesseeid, double PremiseId, string PartyIdList, int FormType, ref BrasatiaException.BrasatiaException webexception)
        {
            return AdvanceAdjustmentRows.OfParties("gst_saleregistermaster", " and FormType = @p4", PartyIdList, ref webexception, Fyear, MonthId, Assesseeid, PremiseId, FormType);
        }

        /// <summary>The sales of the period to one party.</summary>
        public static DataSet GetDataSaleRegister(int Fyear, int MonthId, double Assesseeid, double PremiseId, double PartyMasterId, int FormType, ref BrasatiaException.BrasatiaException webexception)
        {
            return AdvanceAdjustmentRows.OfPeriod("gst_saleregistermaster", " and FormType = @p4 and partymasterid = @p5", ref webexception, Fyear, MonthId, Assesseeid, PremiseId, FormType, PartyMasterId);
        }

        /// <summary>The adjustment lines of the period for one party.</summary>
        public static DataSet GetDataAdvanceTaxAdjustment(int Fyear, int MonthId, double Assesseeid, double PremiseId, double PartyMasterId, int FormType, ref BrasatiaException.BrasatiaException webexception)
        {
            return AdvanceAdjustmentRows.OfPeriod("gst_advanceadjustment", " and Partymasterid = @p4", ref webexception, Fyear, MonthId, Assesseeid, PremiseId, PartyMasterId);
        }
    }

    public static class gst_advanceadjustment_DALC_GetData
    {
        /// <summary>One adjustment and its lines.</summary>
        public static DataSet GetDatagst_advanceadjustmentById(double prmgst_advanceadjustmentId, int Fyear, int MonthId, double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            return AdvanceAdjustmentRows.WithLines("gst_advanceadjustmentmaster", "gst_advanceadjustment", prmgst_advanceadjustmentId, ref webexception);
        }
    }

    public static class GST_AdvanceAdjustment_DALC_Delete
    {
        /// <summary>Removes an adjustment and its lines.</summary>
        public static bool DALC_Deletebyid(long AdjustId, ref BrasatiaException.BrasatiaException webexception)
        {
            return new BaseDALC().ChangeRows("Delete from gst_advanceadjustmentmaster where Id = @p0; Delete from gst_advanceadjustment where AdjustMasterId = @p0", ref webexception, AdjustId);
        }
    }
}

namespace GSTDALC
{
    /// <summary>The adjustments of advances paid (GSTR-2) against purchases.</summary>
    public static class AdvanceAdjustmentR2_DALC_GetData
    {
        public static DataSet GetDataGST_AdvanceAdjustmentList(int Fyear, int MonthId, double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            return AdvanceAdjustmentRows.OfPeriod("gst_advanceadjustmentmasterr2", "", ref webexception, Fyear, MonthId, Assesseeid, PremiseId);
        }

        public static DataSet GetDatagst_advanceadjustmentr2ById(double prmgst_advanceadjustmentId, int Fyear, int MonthId, double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            return AdvanceAdjustmentRows.WithLines("gst_advanceadjustmentmasterr2", "gst_advanceadjustmentr2", prmgst_advanceadjustmentId, ref webexception);
        }

        /// <summary>The purchases of the period from one party.</summary>
        public static DataSet GetDataPurchaseRegister(int Fyear, int MonthId, double Assesseeid, double PremiseId, double PartyMasterId, ref BrasatiaException.BrasatiaException webexception)
        {
            return AdvanceAdjustmentRows.OfPeriod("gst_2purchaseregistermaster", " and PartyMasterID = @p4", ref webexception, Fyear, MonthId, Assesseeid, PremiseId, PartyMasterId);
        }

        public static DataSet GetDataAdvanceTaxAdjustment(int Fyear, int MonthId, double Assesseeid, double PremiseId, double PartyMasterId, ref BrasatiaException.BrasatiaException webexception)
        {
            return AdvanceAdjustmentRows.OfPeriod("gst_advanceadjustmentr2", " and Partymasterid = @p4", ref webexception, Fyear, MonthId, Assesseeid, PremiseId, PartyMasterId);
        }

        /// <summary>The purchases of the period from the listed parties (ids separated by commas).</summary>
        public static DataSet GetDataPurchaseRegisterByPartyList(int Fyear, int MonthId, double Assesseeid, double PremiseId, string PartyIdList, int FormType, ref BrasatiaException.BrasatiaException webexception)
        {
            return AdvanceAdjustmentRows.OfParties("gst_2purchaseregistermaster", "", PartyIdList, ref webexception, Fyear, MonthId, Assesseeid, PremiseId);
        }
    }

    /// <summary>The reads above: a register's rows of one assessee, premise, year and month.</summary>
    static class AdvanceAdjustmentRows
    {
        const string Period = " where Fyear = @p0 and MonthId = @p1 and AssesseeId = @p2 and PremiseForFyearId = @p3";

        /// <summary>The table's rows of the period (values @p0..@p3) and the further condition (values from @p4).</summary>
        internal static DataSet OfPeriod(string table, string condition, ref BrasatiaException.BrasatiaException webexception, params object[] values)
        {
            return new BaseDALC().SelectRows(table, "Select * from " + table + Period + condition + " order by Id", ref webexception, values);
        }

        /// <summary>The rows of the period whose party is one of the listed ids.</summary>
        internal static DataSet OfParties(string table, string condition, string PartyIdList, ref BrasatiaException.BrasatiaException webexception, params object[] values)
        {
            object[] parties = (PartyIdList ?? "").Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries).Select(id => (object)Convert.ToInt64(id.Trim())).ToArray();
            if (parties.Length == 0) return new DataSet();
            string list = string.Join(", ", parties.Select((id, i) => "@p" + (values.Length + i)));
            return OfPeriod(table, condition + " and PartyMasterId in (" + list + ")", ref webexception, values.Concat(parties).ToArray());
        }

        /// <summary>A master row and its lines (AdjustMasterId), two tables.</summary>
        internal static DataSet WithLines(string master, string lines, double id, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet rows = new BaseDALC().SelectRows(master, "Select * from " + master + " where Id = @p0", ref webexception, id);
            rows.Merge(new BaseDALC().SelectRows(lines, "Select * from " + lines + " where AdjustMasterId = @p0 order by Id", ref webexception, id));
            return rows;
        }
    }
}
