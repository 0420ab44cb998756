using System.Collections.Generic;
using System.Data;
using MySql.Data.MySqlClient;

namespace GSTDALC
{
    /// <summary>The registration procedures a client names, run for one assessee and premise.</summary>
    public static class GstProcedureDALC_GetData
    {
        public static DataSet DALC_loadandcheck_registration_GetDataSet(string ProcName, long AssesseeId, long PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            var values = new List<MySqlParameter> { new MySqlParameter("AssesseeId", AssesseeId), new MySqlParameter("PremiseId", PremiseId) };
            return BaseDAC.GetDataSet(new BaseDALC(), ProcName, values, ref webexception);
        }
    }

    /// <summary>The adjustments of input tax credit (its reversals, GSTR-2) of one period.</summary>
    public class AdjustmentOfITCDALC_GetData : BaseDALC
    {
        public DataSet DALC_GetData(long AssesseeId, long PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            return SelectRows("gst_itc_reversalr2", "Select * from gst_itc_reversalr2 where AssesseeId = @p0 and PremiseForFyearId = @p1 and Fyear = @p2 and MonthId = @p3 order by Id",
                ref webexception, AssesseeId, PremiseId, Fyear, MonthId);
        }
    }
}
