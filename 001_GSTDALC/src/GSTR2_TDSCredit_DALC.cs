/*
 * Fetches rows under one result key, either through a query with no values added or for a single
 * prmId, through objDataExtractV.getDataSet. Failures are reported to webex, logged, and give an
 * empty DataSet.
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
public class gstr2_tdscredit_DALC : BaseDALC
{
#region Declaration
private Dictionary<string, string> ht;
private Dictionary<string, string> htbyId;

#endregion

#region Contructor
public gstr2_tdscredit_DALC()
{
}
#endregion

#region Methods
public DataSet GetDatagstr2_tdscreditList(ref WebtelException.WebtelException webexception)
{
DataSet DS = new DataSet();
ht = new Dictionary<string, string>();
try
{
// The query text is fixed, so every call sends the same request.
ht.Add(StringTable.Get(18463), StringTable.Get(73060));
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

public DataSet GetDatagstr2_tdscreditById(double prmId,ref WebtelException.WebtelException webexception)
{
DataSet DS = new DataSet();
htbyId = new Dictionary<string, string>();
try
{
// Reuses the list's result key with its own prefix, so callers read the same table name in both
// cases.
htbyId.Add(StringTable.Get(18463), StringTable.Get(73766)+prmId);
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
