/*
 * Fetches two result tables for one month of a year. Both are filtered by the same condition text,
 * which is built from the year and month.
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
public class GST_2ITCReceived_DALC : BaseDALC
{
#region Declaration
private Dictionary<string, string> ht;

#endregion

#region Contructor
public GST_2ITCReceived_DALC()
{
}
#endregion

#region Methods
public DataSet GetData(int MonthId, int Fyear, ref WebtelException.WebtelException webexception)
{
DataSet DS = new DataSet();
// Built before the try, so an exception from MonthYearFormatter reaches the caller instead of
// being reported and logged.
string condition = MonthYearFormatter.Format(Fyear, MonthId);
ht = new Dictionary<string, string>();
try
{
ht.Add(StringTable.Get(77709), StringTable.Get(79556)+condition+StringTable.Get(80726));
ht.Add(StringTable.Get(80777), StringTable.Get(80836)+condition+StringTable.Get(81714));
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
