/*
 * Fetches rows under one result key, either by month, year, assessee, premise and return type or
 * by a single int id, through objDataExtractV.getDataSet. Each call builds a fresh dictionary.
 * Errors are reported to webex, logged, and return an empty DataSet.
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
public class GST_1RHSNSummary_OutSup_DALC : BaseDALC
{
#region Declaration
private Dictionary<string, string> ht;
private Dictionary<string, string> htbyId;

#endregion

#region Contructor
public GST_1RHSNSummary_OutSup_DALC()
{
}
#endregion

#region Methods
public DataSet GetDataGST_1RHSNSummary_OutSupList(int pm_ReturnType,int pm_Month,int pm_Fyear,double pm_AssesseeId,double pm_PremiseId,ref WebtelException.WebtelException webexception)
{
DataSet DS = new DataSet();
ht = new Dictionary<string, string>();
try
{
// Values go into the text in a different order from the parameters: month, year, assessee,
// premise, then return type, closed by a trailing piece.
ht.Add(StringTable.Get(72599), StringTable.Get(75104)+pm_Month+StringTable.Get(75654)+pm_Fyear+StringTable.Get(75683)+pm_AssesseeId+StringTable.Get(75720)+pm_PremiseId+StringTable.Get(75755)+pm_ReturnType+StringTable.Get(75792));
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

public DataSet GetDataGST_1RHSNSummary_OutSupById(int prmId,ref WebtelException.WebtelException webexception)
{
DataSet DS = new DataSet();
htbyId = new Dictionary<string, string>();
try
{
// prmId is an int here, unlike the double ids in the TDS credit classes, so it never carries a
// decimal part.
htbyId.Add(StringTable.Get(72599), StringTable.Get(75825)+prmId);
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
