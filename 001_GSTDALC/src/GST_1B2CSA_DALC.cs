/*
 * Declares a BaseDALC-derived class that holds only a parameterless constructor and a private
 * dictionary field.
 */
using System.Collections.Generic;
using WebtelException;
using GSTUtility;
using MySql.Data.MySqlClient;
using App;
using GSTDALC;
namespace GSTDALC
{
public class GST_1B2CSA_DALC : BaseDALC
{
#region Declaration
private Dictionary<string, string> ht;

#endregion

#region Contructor
public GST_1B2CSA_DALC()
{
}
#endregion
}
}
