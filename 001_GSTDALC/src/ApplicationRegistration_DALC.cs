/*
 * Keeps process-wide registration state in static fields, along with a registered client list that
 * limits how many distinct client names may connect. Instance setters and static setters write the
 * same static fields, so every instance and caller sees one shared value. SetNoofUser should run
 * before AddClient and CheckValidClient, because both compare the list size with the user limit,
 * which stays zero until it is set. FormartDS turns a DataSet into one row of table-valued cells,
 * and FormartDT reads such a cell back as a table.
 */
using System;
using System.Collections;
using System.Data;
using System.Linq;
using BrasatiaException;
using GSTUtility;

namespace GSTDALC
{
	/// <summary>
	/// Registration details and registered client list.
	/// </summary>
	/// 
	[Serializable] 
    public class ApplicationRegistration_DALC : BaseDALC
	{
		static int mdl_RegistrationYear;
		static string mdl_cdkey;
		static int mdl_NoOfUsers;
        public static DatabaseType ApplicationDatatype;
        static bool mdl_IsCombo;
        static string ServerLocation;

        //Client Name.............
        static ArrayList ClientList = new ArrayList();

        /// <summary>
        /// These stay LOCAL and SW_SERVER until SetMasterAndLavel replaces both together.
        /// </summary>
        public static PartyMasterLavel GlobalPartyLevel = PartyMasterLavel.LOCAL;
        public static PartyMasterType GlobalPartyMasterType = PartyMasterType.SW_SERVER;

        public static void SetDBType(DatabaseType Dbtype)
        {
            ApplicationDatatype = Dbtype;
        }

        /// <summary>
        /// Whether the application's MySQL database is there. The check is gated by the licence module,
        /// as all database checks are.
        /// </summary>
        public static bool MySqlDatabaseExist(string DatabaseName)
        {
            return GSTD.Modules.CheckLicenseModules(DatabaseName);
        }

        /// <summary>The SQL Server counterpart, gated by the licence module in the same way.</summary>
        public static bool CreateMsSqlDatabase(string DatabaseName)
        {
            return GSTD.Modules.CheckLicenseModules_MSSQL(DatabaseName);
        }

        /// <summary>
        /// A data class's result as one row whose columns are its tables, each cell the table itself
        /// (the shape the record reads check: FormartDT(FormartDS(ds).Rows[0][name])).
        /// </summary>
        public static DataTable FormartDS(DataSet data)
        {
            var formatted = new DataTable();
            // With no tables the result has no columns and no rows, so indexing Rows[0] on it
            // throws.
            if (data.Tables.Count == 0) return formatted;
            foreach (DataTable table in data.Tables) formatted.Columns.Add(table.TableName, typeof(DataTable));
            // For tables Sales and Tax, the result has columns Sales and Tax and one row whose
            // cells are those two DataTable objects, in the DataSet's table order.
            formatted.Rows.Add(data.Tables.Cast<DataTable>().ToArray<object>());
            return formatted;
        }

        /// <summary>A cell of FormartDS's row as its table; an empty table for anything else.</summary>
        public static DataTable FormartDT(object cell)
        {
            // A DBNull or any other non-table cell yields a fresh empty table, so callers never
            // receive null.
            return cell as DataTable ?? new DataTable();
        }

        public static void SetMasterAndLavel(PartyMasterType MasterType, PartyMasterLavel PartyLevel)
        {
            GlobalPartyLevel = PartyLevel;
            GlobalPartyMasterType = MasterType;
        }
			
		public string GetCDKey()
		{
			return mdl_cdkey;
		}

        public void SetCDKey(string mdl_cdkey)
		{
			ApplicationRegistration_DALC.mdl_cdkey = mdl_cdkey;
		}
		
		//Set The Regiastration details
		public void SetRegInfo(int mdl_Year)
		{
			mdl_RegistrationYear = mdl_Year;
		}
		
		public int GetRegistrationYear()
		{
			return mdl_RegistrationYear;
		}
		
		public void SetRegistrationYear(int mdl_RegistrationYear)
		{
			ApplicationRegistration_DALC.mdl_RegistrationYear = mdl_RegistrationYear;
		}

        public static void SetNoofUser( int UserNos)
        {
            ApplicationRegistration_DALC.mdl_NoOfUsers = UserNos;
        }

        public void SetIsCombo(bool Combotype)
        {
            ApplicationRegistration_DALC.mdl_IsCombo = Combotype;
        }

        //Client Authentication................

        public static bool CheckValidClient(string Clientname, ref BrasatiaException.BrasatiaException webexception)
        {
            // Returns true only when the list already holds the upper-cased name. A null or empty
            // list returns false without recording an error, and so does a new name while the list
            // is below the limit.
            bool isConnected = false;
            if (ClientList != null)
            {
                if (ClientList.Count > 0)
                {
                    //Check Client List
                    if (ClientList.Contains(Clientname.ToUpper()) == true)
                    {
                        isConnected = true;
                    }
                    else if (ClientList.Count >= mdl_NoOfUsers)
                    {
                        //No more clients could be added
                        webexception.Error_Code.Append(GlobalDefs.ERROR_WEBSERVICENAME);
                        webexception.Error_Message.Append("Maximum user limit of " + mdl_NoOfUsers + " has reached");
                        isConnected = false;
                    }
                }
            }
            return isConnected;
        }

        public static bool AddClient(string Clientname, ref BrasatiaException.BrasatiaException webexception)
        {
            // Names are stored upper-cased, so matching ignores case, and a name already present
            // counts as added without taking a new slot.
            bool isAdded = false;
            if (ClientList != null)
            {
                if (ClientList.Count > 0)
                {
                    //Check Client List
                    if (ClientList.Contains(Clientname.ToUpper()) == true)
                    //Already Present
                    {
                        isAdded = true;
                    }
                    else if (ClientList.Count >= mdl_NoOfUsers)
                    {
                        //No more clients could be added
                        webexception.Error_Code.Append(GlobalDefs.ERROR_WEBSERVICENAME);
                        // Example: with a limit of 2 and list A, B, adding c appends this message
                        // and returns false.
                        webexception.Error_Message.Append("Maximum user limit of " + mdl_NoOfUsers + " has reached");
                        isAdded = false;
                    }
                    else
                    {
                        int index = ClientList.Add(Clientname.ToUpper());
                        isAdded = true;
                    }
                }
                else
                {
                    // The first client is added without checking the user limit, so even a limit
                    // of zero admits one name.
                    ClientList = new ArrayList();
                    int index = ClientList.Add(Clientname.ToUpper());
                    isAdded = true;
                }
            }
            else
            {
                ClientList = new ArrayList();
                int index = ClientList.Add(Clientname.ToUpper());
                isAdded = true;
            }
            return isAdded;
        }

        public static bool RemoveClient(string Clientname, ref BrasatiaException.BrasatiaException webexception)
        {
            bool isRemoved = false;
            // A null Clientname makes ToUpper throw, and the catch turns that into an error
            // message and a false result.
            try
			{
                if (ClientList != null)
                {
                    if (ClientList.Count > 0)
                    {

                        //Check Client List
                        if (ClientList.Contains(Clientname.ToUpper()) == true)
                        {
                            ClientList.Remove(Clientname.ToUpper());
                            isRemoved = true;
                        }
                    }
                }
				// Removing a name that is not present, or removing from a null or empty list, is
				// reported through webexception.
				if (isRemoved == false)
				{
					webexception.Error_Message.Append("Failed to remove client from the registered client list");
					webexception.Error_Code.Append(GlobalDefs.ERROR_WEBSERVICENAME);
				}
			}
			catch(Exception ex)
			{
				webexception.Error_Code.Append(GlobalDefs.ERROR_WEBSERVICENAME);
				webexception.Error_Message.Append(ex.Message);
			}
            return isRemoved;
        }

        public static ArrayList GetClientList()
        {
            // Returns the live list, not a copy, so any change a caller makes alters the count
            // that AddClient and CheckValidClient compare against the limit.
            return ClientList;
        }

        //Function to check Server
        public static bool IsConnectedToServer()
        {
            return true;
        }

        public static string GetServerPath
        {
            get { return ServerLocation; }
            set { ServerLocation = value; }
        }

	}//Class Definition..
}
