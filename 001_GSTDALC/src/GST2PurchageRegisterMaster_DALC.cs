/*
 * Builds MySQL query text for invoice register data and runs it through the inherited helpers.
 * Read methods fill ht, with the key naming a result table and the value holding the query text,
 * then pass it to objDataExtractV.getDataSet, which returns one DataSet. Delete methods send a
 * single statement to PostMySql. Status goes to the inherited webex, while the webexception
 * argument is passed on to the helpers. Each method catches exceptions, reports and logs them, and
 * returns an empty DataSet or false.
 */
using System;
using System.Collections.Generic;
using WebtelException;
using GSTUtility;
using System.Data;
using MySql.Data.MySqlClient;
using App;
namespace GSTDALC
{
public class GST2PurchageRegisterMaster_DALC : BaseDALC
{
#region Declaration
/// <summary>
/// Recreated at the start of each read method, because Dictionary.Add throws on a key that is
/// already present.
/// </summary>
private Dictionary<string, string> ht;


#endregion

#region Contructor
public GST2PurchageRegisterMaster_DALC()
{
}
#endregion

#region Methods
public DataSet GetDataPartylist(ref WebtelException.WebtelException webexception)
{
DataSet DS = new DataSet();
ht = new Dictionary<string, string>();
try
{
// The same result key gets different query text for the R2A party master type than for any other
// type.
if (ApplicationRegistration_DALC.GlobalPartyMasterType == PartyMasterType.R2A) //For R2A
{
ht.Add(StringTable.Get(1628), StringTable.Get(81761));
}
else
{
ht.Add(StringTable.Get(1628), StringTable.Get(81959));
}


DS = objDataExtractV.getDataSet(this, ht, ref webexception);
StatusReporter.Report(webex, StringTable.Get(92));
}
catch (Exception ex)
{
StatusReporter.Report(webex, StringTable.Get(1));
ErrorLogger.Log(webex, ExceptionMessageBuilder.Build(ex));
}

// After a failure DS is still the empty DataSet created above, so callers get a DataSet with no
// tables rather than null.
return DS;
}

public bool DeletePurchageRegisterR2(ref WebtelException.WebtelException webexception)
{
bool success = false;
string strExist = "";
try
{
// Fixed statement with no values added; the result is whatever PostMySql returns.
strExist = StringTable.Get(82501);
success = PostMySql(strExist, ref webexception);
StatusReporter.Report(webex, StringTable.Get(92));
}
catch (Exception ex)
{
success = false;
StatusReporter.Report(webex, StringTable.Get(1));
ErrorLogger.Log(webex, ExceptionMessageBuilder.Build(ex));
}

return success;
}

public bool IfInvoiceExist(long Id, string InvoiceNo, ref WebtelException.WebtelException webexception)
{
bool exist = false;
DataSet DS = new DataSet();
ht = new Dictionary<string, string>();
try
{
// InvoiceNo is escaped for MySQL before it goes into the text, so O'1 becomes O\'1. A null
// InvoiceNo adds nothing, because concatenating null in C# adds an empty piece.
ht.Add(StringTable.Get(1628), StringTable.Get(82665)+(InvoiceNo == null ? null : MySqlHelper.EscapeString(InvoiceNo))+StringTable.Get(54798)+Id);
DS = objDataExtractV.getDataSet(this, ht, ref webexception);
// Exist becomes true only when the table under the same key has at least one row. If the DataSet
// has tables but none by that name, the indexer returns null, the row count throws, and the catch
// leaves exist false.
if (DS.Tables.Count > 0)
{
if (DS.Tables[StringTable.Get(1628)].Rows.Count > 0)
{
exist = true;
}

}

StatusReporter.Report(webex, StringTable.Get(92));
}
catch (Exception ex)
{
StatusReporter.Report(webex, StringTable.Get(1));
ErrorLogger.Log(webex, ExceptionMessageBuilder.Build(ex));
}

return exist;
}

public DataSet GetInvoiceList(double AsseseeId,double Premiseid,int Fyear,int Monthid,ref WebtelException.WebtelException webexception)
{
DataSet DS = new DataSet();
ht = new Dictionary<string, string>();
try
{
// Both entries take the values in the same order (assessee, premise, year, month) and differ only
// in prefix, so the result holds two tables for the same period.
ht.Add(StringTable.Get(1628), StringTable.Get(82788)+AsseseeId+StringTable.Get(77160)+Premiseid+StringTable.Get(32215)+Fyear+StringTable.Get(6637)+Monthid);
ht.Add(StringTable.Get(8658), StringTable.Get(83560)+AsseseeId+StringTable.Get(77160)+Premiseid+StringTable.Get(32215)+Fyear+StringTable.Get(6637)+Monthid);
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

public DataSet GetInvoiceDataR2(long InvoiceId, ref WebtelException.WebtelException webexception)
{
DataSet DS = new DataSet();
ht = new Dictionary<string, string>();
try
{
if (ApplicationRegistration_DALC.GlobalPartyMasterType == PartyMasterType.R2A) //For R2A
{
// The party master type chooses only the prefix of the first entry. InvoiceId is appended to all
// four entries, so id 42 filters each of the four tables by 42.
ht.Add(StringTable.Get(1993), StringTable.Get(84382)+InvoiceId+StringTable.Get(32717));
}
else
{
ht.Add(StringTable.Get(1993), StringTable.Get(84710)+InvoiceId+StringTable.Get(32717));
}
ht.Add(StringTable.Get(1628), StringTable.Get(85384)+InvoiceId);
ht.Add(StringTable.Get(8658), StringTable.Get(85750)+InvoiceId);
// The four keys must differ, since a repeated key makes Add throw and the method then returns an
// empty DataSet.
ht.Add(StringTable.Get(85908), StringTable.Get(85967)+InvoiceId);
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

public DataSet GetInvoiceListForComp(double AsseseeId,double Premiseid,int Fyear,int Monthid,ref WebtelException.WebtelException webexception)
{
DataSet DS = new DataSet();
ht = new Dictionary<string, string>();
try
{
// Unlike GetInvoiceList, the second entry uses other separator pieces around the same values, and
// both queries end with an extra trailing piece.
ht.Add(StringTable.Get(1628), StringTable.Get(86123)+AsseseeId+StringTable.Get(77160)+Premiseid+StringTable.Get(32215)+Fyear+StringTable.Get(6637)+Monthid+StringTable.Get(49166));
ht.Add(StringTable.Get(8658), StringTable.Get(86919)+AsseseeId+StringTable.Get(88001)+Premiseid+StringTable.Get(35916)+Fyear+StringTable.Get(35943)+Monthid+StringTable.Get(88052));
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

public DataSet GetSettledInvoices(double AsseseeId,double Premiseid,int Fyear,int Monthid,ref WebtelException.WebtelException webexception)
{
DataSet DS = new DataSet();
ht = new Dictionary<string, string>();
try
{
// Same shape and second prefix as GetInvoiceListForComp; only the trailing pieces of the two
// queries differ.
ht.Add(StringTable.Get(1628), StringTable.Get(88091)+AsseseeId+StringTable.Get(77160)+Premiseid+StringTable.Get(32215)+Fyear+StringTable.Get(6637)+Monthid+StringTable.Get(88949));
ht.Add(StringTable.Get(8658), StringTable.Get(86919)+AsseseeId+StringTable.Get(88001)+Premiseid+StringTable.Get(35916)+Fyear+StringTable.Get(35943)+Monthid+StringTable.Get(88986));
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

public bool DeletePurchageRegisterR2ById(long Id, ref WebtelException.WebtelException webexception)
{
bool success = false;
string strDelete = "";
try
{
// Id appears twice in the one statement, so both parts of it are limited to the same id.
strDelete = StringTable.Get(89027)+Id+StringTable.Get(89126)+Id;
success = PostMySql(strDelete, ref webexception);
StatusReporter.Report(webex, StringTable.Get(92));
}
catch (Exception ex)
{
success = false;
StatusReporter.Report(webex, StringTable.Get(1));
ErrorLogger.Log(webex, ExceptionMessageBuilder.Build(ex));
}

return success;
}

public DataSet GetCurrentMonthData(double AsseseeId,double Premiseid,int Fyear,int Monthid,ref WebtelException.WebtelException webexception)
{
DataSet DS = new DataSet();
ht = new Dictionary<string, string>();
try
{
// Takes the same four values as the invoice list queries, with its own prefixes and separators,
// and again yields two tables.
ht.Add(StringTable.Get(1628), StringTable.Get(35974)+AsseseeId+StringTable.Get(6590)+Premiseid+StringTable.Get(32215)+Fyear+StringTable.Get(6637)+Monthid);
ht.Add(StringTable.Get(8658), StringTable.Get(36093)+AsseseeId+StringTable.Get(35865)+Premiseid+StringTable.Get(35916)+Fyear+StringTable.Get(35943)+Monthid);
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

public DataSet GetInvoiceListYearly(double AsseseeId,double Premiseid,int Fyear,ref WebtelException.WebtelException webexception)
{
DataSet DS = new DataSet();
ht = new Dictionary<string, string>();
try
{
// Same prefixes and separators as GetInvoiceList, but the text ends after Fyear with no month
// value.
ht.Add(StringTable.Get(1628), StringTable.Get(82788)+AsseseeId+StringTable.Get(77160)+Premiseid+StringTable.Get(32215)+Fyear);
ht.Add(StringTable.Get(8658), StringTable.Get(83560)+AsseseeId+StringTable.Get(77160)+Premiseid+StringTable.Get(32215)+Fyear);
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

public DataSet GetInvoiceList_API(double AsseseeId, double Premiseid, int Fyear, int Monthid, string InvoiceNo, long PartyMasterId, ref WebtelException.WebtelException webexception)
{
DataSet DS = new DataSet();
ht = new Dictionary<string, string>();
try
{
// Yields one table. InvoiceNo is escaped as in IfInvoiceExist, and a null InvoiceNo leaves its
// slot empty between the surrounding pieces, with PartyMasterId appended after it.
ht.Add(StringTable.Get(1628), StringTable.Get(89278)+AsseseeId+StringTable.Get(77160)+Premiseid+StringTable.Get(32215)+Fyear+StringTable.Get(6637)+Monthid+StringTable.Get(89422)+(InvoiceNo == null ? null : MySqlHelper.EscapeString(InvoiceNo))+StringTable.Get(89455)+PartyMasterId);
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
