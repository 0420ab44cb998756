/*
 * Fetches rows under one result key, filtered by assessee, premise, year and month, through
 * objDataExtractV.getDataSet, in a plain form and a compare form. Errors are reported to webex,
 * logged, and give an empty DataSet.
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
public class GST_2ATCSCreditReceived_DALC : BaseDALC
{
#region Declaration
private Dictionary<string, string> ht;

#endregion

#region Contructor
public GST_2ATCSCreditReceived_DALC()
{
}
#endregion

#region Methods
public DataSet GetGSTR2ATCSCreditData(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref WebtelException.WebtelException webexception)
{
DataSet DS = new DataSet();
ht = new Dictionary<string, string>();
try
{
// Uses the same separator pieces for premise, year and month as the first query of
// GetCurrentMonthData.
ht.Add(StringTable.Get(77244), StringTable.Get(77275)+AssesseeId+StringTable.Get(6590)+PremiseId+StringTable.Get(32215)+Fyear+StringTable.Get(6637)+MonthId);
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

public DataSet GetGSTR2ATCSCreditDataForCompare(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref WebtelException.WebtelException webexception)
{
DataSet DS = new DataSet();
ht = new Dictionary<string, string>();
try
{
// The compare form is the plain query plus one trailing piece, so both return the same table name
// and differ only in what that piece adds.
ht.Add(StringTable.Get(77244), StringTable.Get(77275)+AssesseeId+StringTable.Get(6590)+PremiseId+StringTable.Get(32215)+Fyear+StringTable.Get(6637)+MonthId+StringTable.Get(77207));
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
#endregion
}
}
