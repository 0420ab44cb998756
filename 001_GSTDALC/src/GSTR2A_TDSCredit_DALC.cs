/*
 * Fetches rows under one result key, filtered either by assessee, premise, year and month or by a
 * single id, through objDataExtractV.getDataSet. Period queries fill ht and the id query fills
 * htbyId, and each is recreated per call so no key repeats. Failures are reported to webex,
 * logged, and give back an empty DataSet.
 */
using System;
using System.Collections.Generic;
using WebtelException;
using GSTUtility;
using System.Data;
using MySql.Data.MySqlClient;
using App;
using GSTDALC;
namespace GSTDALC
{
public class GSTR2A_TDSCredit_DALC : BaseDALC
{
#region Declaration
/// <summary>
/// Filled by the two period queries.
/// </summary>
private Dictionary<string, string> ht;
/// <summary>
/// Filled only by the id query.
/// </summary>
private Dictionary<string, string> htbyId;

#endregion

#region Contructor
public GSTR2A_TDSCredit_DALC()
{
}
#endregion

#region Methods
public DataSet GetDataGSTR2A_TDSCreditList(double AssesseeId, double PremiseId,int Fyear,int Monthid,ref WebtelException.WebtelException webexception)
{
DataSet DS = new DataSet();
ht = new Dictionary<string, string>();
try
{
ht.Add(StringTable.Get(61115), StringTable.Get(61148)+AssesseeId+StringTable.Get(61854)+PremiseId+StringTable.Get(32215)+Fyear+StringTable.Get(6637)+Monthid);
DS = objDataExtractV.getDataSet(this, ht, ref webexception);
StatusReporter.Report(webex, StringTable.Get(92));
}
catch (Exception ex)
{
StatusReporter.Report(webex, StringTable.Get(1));
ErrorLogger.Log(webex, ExceptionMessageBuilder.Build(ex));
}

return DS;
}
public DataSet GetDataGSTR2A_TDSCreditListForCompare(double AssesseeId, double PremiseId, int Fyear, int Monthid, ref WebtelException.WebtelException webexception)
{
DataSet DS = new DataSet();
ht = new Dictionary<string, string>();
try
{
// Identical to the list query, with one extra trailing piece after the month, so both return a
// table under the same name.
ht.Add(StringTable.Get(61115), StringTable.Get(61148)+AssesseeId+StringTable.Get(61854)+PremiseId+StringTable.Get(32215)+Fyear+StringTable.Get(6637)+Monthid+StringTable.Get(61903));
DS = objDataExtractV.getDataSet(this, ht, ref webexception);
StatusReporter.Report(webex, StringTable.Get(92));
}
catch (Exception ex)
{
StatusReporter.Report(webex, StringTable.Get(1));
ErrorLogger.Log(webex, ExceptionMessageBuilder.Build(ex));
}

return DS;
}

public DataSet GetDataGSTR2A_TDSCreditById(double prmId,ref WebtelException.WebtelException webexception)
{
DataSet DS = new DataSet();
htbyId = new Dictionary<string, string>();
try
{
// prmId is a double appended in its default string form, so a whole value such as 15 appears as
// 15.
htbyId.Add(StringTable.Get(61115), StringTable.Get(61940)+prmId);
DS = objDataExtractV.getDataSet(this, htbyId, ref webexception);
StatusReporter.Report(webex, StringTable.Get(92));
}
catch (Exception ex)
{
StatusReporter.Report(webex, StringTable.Get(1));
ErrorLogger.Log(webex, ExceptionMessageBuilder.Build(ex));
}

return DS;
}
#endregion
}
}
