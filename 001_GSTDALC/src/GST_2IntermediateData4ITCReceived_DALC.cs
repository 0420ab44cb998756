/*
 * Fetches one result table for a given year and month through objDataExtractV.getDataSet. Any
 * failure is reported and logged, and an empty DataSet is returned.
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
public class GST_2IntermediateData4ITCReceived_DALC : BaseDALC
{
#region Declaration
private Dictionary<string, string> ht;

#endregion

#region Contructor
public GST_2IntermediateData4ITCReceived_DALC()
{
}
#endregion

#region Methods
public DataSet GetData(int MonthId, int Fyear, ref WebtelException.WebtelException webexception)
{
DataSet DS = new DataSet();
ht = new Dictionary<string, string>();
try
{
// Year and month go in as plain numbers, year first, instead of through MonthYearFormatter as in
// GST_2ITCReceived_DALC, under the same key as that class's first query.
ht.Add(StringTable.Get(77709), StringTable.Get(77742)+Fyear+StringTable.Get(78890)+MonthId+StringTable.Get(78921));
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
