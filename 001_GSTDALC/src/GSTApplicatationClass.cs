/*
 * Reads database connection settings from an encrypted XML config file beside the program, and
 * uses them to check, create and fill the application database on MySQL or SQL Server. Each
 * setting property loads its value lazily: a selector node in the config picks one of two node
 * paths, and the decrypted text is cached in a public static field. The check methods branch on
 * ApplicationRegistration_DALC.ApplicationDatatype and pass a database name to the GSTD.Modules
 * checks. EnsureDatabaseCreated runs those checks before and after issuing a command built from
 * Settings.DatabaseName. RunDatabaseScripts extracts a script file to a working file, runs each
 * selected XML node's text as its own command, and then deletes the working file.
 */
using System;
using System.IO;
using System.Xml;
using MySql.Data.MySqlClient;
using System.Data;
using System.Data.SqlClient;
using System.Collections;
using System.Windows.Forms;
using App;
using GSTD;
using GSTEntity;
using GSTU;

namespace GSTDALC
{
	/// <summary>
	/// Holds connection settings and database setup routines. Every field and property is static,
	/// so instances exist only to reach the three instance methods.
	/// </summary>
	[Serializable]
	internal sealed class GSTApplicatationClass
	{		
		/// <summary>The database types the report classes compare with: MySQL and SQL Server.</summary>
		public const GSTUtility.DatabaseType AppDatabase_MySql = GSTUtility.DatabaseType.mysql, AppDatabase_SqlServer = GSTUtility.DatabaseType.mssql;

		/// <summary>The lookup tables' Access file beside the program and its sign-in; the files give no values.</summary>
		public static String Accessdbcomp, Accessdbusername, Accessdbpwd;

		/// <summary>
		/// Each call returns a fresh instance rather than a shared one; this costs nothing because
		/// the class keeps no per-instance state.
		/// </summary>
		public static GSTApplicatationClass GetInstance()
		{
			return new GSTApplicatationClass();
		}

		public GSTApplicatationClass()
		{	}

		#region Vars
		/// <summary>
		/// Set once when the type initialises, from the program's base directory. Every property
		/// getter below reads this path, so assigning the public field at run time redirects later
		/// lazy loads.
		/// </summary>
		public static String configPath = AppDomain.CurrentDomain.BaseDirectory + StringTable.zn(149426);

		/// <summary>
		/// Cache fields behind the properties below. A whitespace-only value means not loaded yet.
		/// None of them may be null, because each getter calls Trim on its field.
		/// </summary>
		public static String organisation = "";
		public static String mysqlPassword = "";
		public static String mysqlServerName = "";
		public static String mysqlPort = "";
		public static String mysqlUserId = "";
		/// <summary>
		/// CheckDatabaseVersion joins this prefix with a version number; for version 12 the name is
		/// scriptPrefix followed by "12".
		/// </summary>
		public static String scriptPrefix = StringTable.zn(149477);

		public static String scriptsFolder = StringTable.zn(149498);
		public static String dataFolder = StringTable.zn(149527);
		public static String backupFolder = StringTable.zn(149538);
		#endregion

		#region Properties
		/// <summary>
		/// Lazily loads a value from configPath and caches it in organisation; MysqlPassword,
		/// mysqldbservername, MysqlPort and mysqldbuserid repeat this pattern with their own node
		/// paths.
		/// </summary>
		public static String DBOrganisation
		{
			get
			{
				// A file read happens only when the cache is blank; a loaded value is returned
				// without touching the file again.
				if (organisation.Trim().Length == 0)
				{
					// If the file is missing, the blank cache is returned and nothing is stored,
					// so a file created later is picked up on the next get.
					if (File.Exists(configPath))
					{
						String strValue = "";
						try
						{
							XmlDocument _XMLDOC = new XmlDocument();
							// Clearing the resolver stops XmlDocument from fetching external
							// resources such as DTDs while loading.
							_XMLDOC.XmlResolver = null;
							_XMLDOC.Load(configPath);
							// The selector node's decrypted text chooses between two layouts. If
							// the node is absent or matches neither table string, strValue stays
							// empty.
							XmlNode _XMLNODE = _XMLDOC.SelectSingleNode(StringTable.zn(148392));
							if (_XMLNODE != null)
							{
								if (Strings.Decrypt(_XMLNODE.InnerText) == StringTable.zn(148447))
								{
									_XMLNODE = _XMLDOC.SelectSingleNode(StringTable.zn(148450));
									if (_XMLNODE != null)
									{
										strValue = Strings.Decrypt(_XMLNODE.InnerText);
									}
								}
								else if (Strings.Decrypt(_XMLNODE.InnerText) == StringTable.zn(148525))
								{
									_XMLNODE = _XMLDOC.SelectSingleNode(StringTable.zn(148528));
									if (_XMLNODE != null)
									{
										strValue = Strings.Decrypt(_XMLNODE.InnerText);
									}
								}
							}
						}
						catch (Exception) { }
						// Failures in loading, selecting or decrypting are swallowed above and
						// leave an empty string. That empty value is cached, so the cache stays
						// blank and the next get reads the file again.
						organisation = strValue;
						return strValue;
					}
					else
					{
						return organisation;
					}
				}
				else
				{
					return organisation;
				}
			}
			set
			{
				// Overrides the cached value; assigning a blank string makes the next get reload
				// from the file.
				organisation = value;
			}
		}//DBOrganisation

		public static String MysqlPassword
		{
			get
			{
				if (mysqlPassword.Trim().Length == 0)
				{
					if (File.Exists(configPath))
					{
						String strValue = "";
						try
						{
							XmlDocument _XMLDOC = new XmlDocument();
							_XMLDOC.XmlResolver = null;
							_XMLDOC.Load(configPath);
							XmlNode _XMLNODE = _XMLDOC.SelectSingleNode(StringTable.zn(148392));
							if (_XMLNODE != null)
							{
								if (Strings.Decrypt(_XMLNODE.InnerText) == StringTable.zn(148447))
								{
									_XMLNODE = _XMLDOC.SelectSingleNode(StringTable.zn(149005));
									if (_XMLNODE != null)
									{
										// The order matters: DecryptSupSpecial_MY receives the
										// output of Strings.Decrypt, not the raw node text. The
										// other properties apply Decrypt only.
										strValue = Strings.DecryptSupSpecial_MY(Strings.Decrypt(_XMLNODE.InnerText));
									}
								}
								else if (Strings.Decrypt(_XMLNODE.InnerText) == StringTable.zn(148525))
								{
									_XMLNODE = _XMLDOC.SelectSingleNode(StringTable.zn(149072));
									if (_XMLNODE != null)
									{
										strValue = Strings.DecryptSupSpecial_MY(Strings.Decrypt(_XMLNODE.InnerText));
									}
								}
							}
						}
						catch (Exception) { }
						mysqlPassword = strValue;
						return strValue;
					}
					else
					{
						return mysqlPassword;
					}
				}
				else
				{
					return mysqlPassword;
				}
			}
			set
			{
				mysqlPassword = value;
			}
		}//MysqlPassword

		/// <summary>
		/// Follows the DBOrganisation pattern, reading its own pair of node paths from configPath.
		/// </summary>
		public static String mysqldbservername
		{
			get
			{
				if (mysqlServerName.Trim().Length == 0)
				{
					if (File.Exists(configPath))
					{
						String strValue = "";
						try
						{
							XmlDocument _XMLDOC = new XmlDocument();
							_XMLDOC.XmlResolver = null;
							_XMLDOC.Load(configPath);
							XmlNode _XMLNODE = _XMLDOC.SelectSingleNode(StringTable.zn(148392));
							if (_XMLNODE != null)
							{
								if (Strings.Decrypt(_XMLNODE.InnerText) == StringTable.zn(148447))
								{
									_XMLNODE = _XMLDOC.SelectSingleNode(StringTable.zn(148607));
									if (_XMLNODE != null)
									{
										strValue = Strings.Decrypt(_XMLNODE.InnerText);
									}
								}
								else if (Strings.Decrypt(_XMLNODE.InnerText) == StringTable.zn(148525))
								{
									_XMLNODE = _XMLDOC.SelectSingleNode(StringTable.zn(148674));
									if (_XMLNODE != null)
									{
										strValue = Strings.Decrypt(_XMLNODE.InnerText);
									}
								}
							}
						}
						catch (Exception) { }
						mysqlServerName = strValue;
						return strValue;
					}
					else
					{
						return mysqlServerName;
					}
				}
				else
				{
					return mysqlServerName;
				}
			}
			set
			{
				mysqlServerName = value;
			}
		}//mysqldbservername

		/// <summary>
		/// Follows the DBOrganisation pattern. The value stays the decrypted string with no numeric
		/// parsing here, so an empty or non-numeric port reaches callers unchanged.
		/// </summary>
		public static String MysqlPort
		{
			get
			{
				if (mysqlPort.Trim().Length == 0)
				{
					if (File.Exists(configPath))
					{
						String strValue = "";
						try
						{
							XmlDocument _XMLDOC = new XmlDocument();
							_XMLDOC.XmlResolver = null;
							_XMLDOC.Load(configPath);
							XmlNode _XMLNODE = _XMLDOC.SelectSingleNode(StringTable.zn(148392));
							if (_XMLNODE != null)
							{
								if (Strings.Decrypt(_XMLNODE.InnerText) == StringTable.zn(148447))
								{
									_XMLNODE = _XMLDOC.SelectSingleNode(StringTable.zn(148745));
									if (_XMLNODE != null)
									{
										strValue = Strings.Decrypt(_XMLNODE.InnerText);
									}
								}
								else if (Strings.Decrypt(_XMLNODE.InnerText) == StringTable.zn(148525))
								{
									_XMLNODE = _XMLDOC.SelectSingleNode(StringTable.zn(148804));
									if (_XMLNODE != null)
									{
										strValue = Strings.Decrypt(_XMLNODE.InnerText);
									}
								}
							}
						}
						catch (Exception) { }
						mysqlPort = strValue;
						return strValue;
					}
					else
					{
						return mysqlPort;
					}
				}
				else
				{
					return mysqlPort;
				}
			}
			set
			{
				mysqlPort = value;
			}
		}//MysqlPort

		/// <summary>
		/// Follows the DBOrganisation pattern, reading its own pair of node paths from configPath.
		/// </summary>
		public static String mysqldbuserid
		{
			get
			{
				if (mysqlUserId.Trim().Length == 0)
				{
					if (File.Exists(configPath))
					{
						String strValue = "";
						try
						{
							XmlDocument _XMLDOC = new XmlDocument();
							_XMLDOC.XmlResolver = null;
							_XMLDOC.Load(configPath);
							XmlNode _XMLNODE = _XMLDOC.SelectSingleNode(StringTable.zn(148392));
							if (_XMLNODE != null)
							{
								if (Strings.Decrypt(_XMLNODE.InnerText) == StringTable.zn(148447))
								{
									_XMLNODE = _XMLDOC.SelectSingleNode(StringTable.zn(148867));
									if (_XMLNODE != null)
									{
										strValue = Strings.Decrypt(_XMLNODE.InnerText);
									}
								}
								else if (Strings.Decrypt(_XMLNODE.InnerText) == StringTable.zn(148525))
								{
									_XMLNODE = _XMLDOC.SelectSingleNode(StringTable.zn(148934));
									if (_XMLNODE != null)
									{
										strValue = Strings.Decrypt(_XMLNODE.InnerText);
									}
								}
							}
						}
						catch (Exception) { }
						mysqlUserId = strValue;
						return strValue;
					}
					else
					{
						return mysqlUserId;
					}
				}
				else
				{
					return mysqlUserId;
				}
			}
			set
			{
				mysqlUserId = value;
			}
		}//mysqldbuserid

		#endregion

		#region public methods
		/// <summary>
		/// Returns true only when the check for the current database type passes. For MySQL that is
		/// one CheckLicenseModules call. For SQL Server the private count query must succeed first,
		/// and only then is CheckLicenseModules_MSSQL consulted. Any other ApplicationDatatype
		/// yields false.
		/// </summary>
		public static Boolean CheckDatabaseExists(String pDatabaseName)
		{
			Boolean blnRetValue = false;
			if (ApplicationRegistration_DALC.ApplicationDatatype == GSTD.enumDatatypes.MYSQL)
			{
				if (GSTD.Modules.CheckLicenseModules(pDatabaseName) == true)
				{
					blnRetValue = true;
				}
			}
			else if (ApplicationRegistration_DALC.ApplicationDatatype == GSTD.enumDatatypes.MSSQL)
			{
				if (SqlDatabaseExists(pDatabaseName) == true)
				{
					if (GSTD.Modules.CheckLicenseModules_MSSQL(pDatabaseName) == true)
					{
						blnRetValue = true;
					}
				}
			}
			return blnRetValue;
		}//End of CheckDatabaseExists

		/// <summary>
		/// Checks a fixed string-table name through the MySQL module check, whatever
		/// ApplicationDatatype is. EnsureDatabaseCreated and CheckDatabaseVersion open their MySQL
		/// connections against that same name.
		/// </summary>
		public static Boolean MySqlDatabaseExists()
		{
			Boolean blnRetValue = false;
			if (GSTD.Modules.CheckLicenseModules(StringTable.zn(149143)) == true)
			{
				blnRetValue = true;
			}
			return blnRetValue;
		}//End of MySqlDatabaseExists

		/// <summary>
		/// This parameterless overload runs no count query, unlike the private
		/// SqlDatabaseExists(String); it only passes a fixed name to the SQL Server module check.
		/// </summary>
		public static Boolean SqlDatabaseExists()
		{
			Boolean blnRetValue = false;
			if (GSTD.Modules.CheckLicenseModules_MSSQL(StringTable.zn(149154)) == true)
			{
				blnRetValue = true;
			}
			return blnRetValue;
		}//End of SqlDatabaseExists

		/// <summary>
		/// Makes sure Settings.DatabaseName exists for the current database type. The fixed
		/// connection-target database must first pass CheckDatabaseExists. If the target name is
		/// absent, the method opens a connection to the fixed database and runs a command made of a
		/// string-table prefix plus the name. The ExecuteNonQuery row count is ignored, and success
		/// is judged by checking again. Returns false if the connection fails or the type is
		/// neither MySQL nor SQL Server.
		/// </summary>
		public Boolean EnsureDatabaseCreated()
		{
			Boolean blnRetValue = false;

			if (ApplicationRegistration_DALC.ApplicationDatatype == GSTD.enumDatatypes.MYSQL)
			{
				if (CheckDatabaseExists(StringTable.zn(149143)))
				{
					if (!CheckDatabaseExists(Settings.DatabaseName))
					{
						String strSql = StringTable.zn(149167) + Settings.DatabaseName;
						clsMySQLDatabaseUtil objDB = new clsMySQLDatabaseUtil(StringTable.zn(149143));
						if (objDB.mysqlConnectionOpen() == true)
						{
							MySqlCommand objSqlCmd = new MySqlCommand();
							objSqlCmd.CommandText = strSql;
							objSqlCmd.CommandType = CommandType.Text;
							int _NoofRecordsUpdated = objDB.ExecuteNonQuery(objSqlCmd);
							blnRetValue = CheckDatabaseExists(Settings.DatabaseName);
						}
					}
					else
					{
						blnRetValue = true;
					}
				}
				else
				{
					// blnRetValue is still false here, so this return matches falling through to
					// the end.
					return blnRetValue;
				}
			}
			else if (ApplicationRegistration_DALC.ApplicationDatatype == GSTD.enumDatatypes.MSSQL)
			{
				if (CheckDatabaseExists(StringTable.zn(149154)))
				{
					// Presence is tested with the private count query alone. The recheck after the
					// command goes through CheckDatabaseExists, so it also needs the module check
					// to pass.
					if (!SqlDatabaseExists(Settings.DatabaseName))
					{
						String strSql = StringTable.zn(149167) + Settings.DatabaseName;
						clsDatabaseUtil objDB = new clsDatabaseUtil(StringTable.zn(149154));
						if (objDB.Open() == true)
						{
							SqlCommand objSqlCmd = new SqlCommand();
							objSqlCmd.CommandText = strSql;
							objSqlCmd.CommandType = CommandType.Text;
							int _NoofRecordsUpdated = objDB.ExecuteNonQuery(objSqlCmd);
							blnRetValue = CheckDatabaseExists(Settings.DatabaseName);
						}//End of If
					}
					else
					{
						blnRetValue = true;
					}
				}//End of If
			}
			else
			{
				return blnRetValue;
			}
			return blnRetValue;
		}//End of EnsureDatabaseCreated

		/// <summary>
		/// Runs a scalar count query for the name against the fixed SQL Server database and returns
		/// true for any count above zero. Exceptions anywhere, including a failed open, end in
		/// false.
		/// </summary>
		private static Boolean SqlDatabaseExists(String pDatabaseName)
		{
			Boolean blnRetValue = false;
			Boolean blnServerAvailable = GSTD.Modules.CheckLicenseModules_MSSQL(StringTable.zn(149154));
			clsDatabaseUtil objDB = new clsDatabaseUtil(StringTable.zn(149154));
			try
			{
				Boolean blnConnected = objDB.Open();
				SqlCommand objSqlCmd = new SqlCommand();
				objSqlCmd.CommandType = CommandType.Text;
				// Single quotes are doubled, the SQL escape for a quote inside a string literal,
				// so a'b becomes a''b. A null name is replaced by an empty string before the
				// Replace call.
				objSqlCmd.CommandText = StringTable.zn(149200) + (pDatabaseName ?? String.Empty).Replace("'", "''") + StringTable.zn(133397);
				// Convert.ToInt32 turns a null scalar into 0, which gives false. A DBNull result
				// throws InvalidCastException, which the catch below turns into false.
				Int32 intCount = Convert.ToInt32(objDB.ExecuteScalar(objSqlCmd));
				Boolean blnDisconnected = objDB.Close();
				objSqlCmd = null;
				if (intCount > 0)
				{
					blnRetValue = true;
				}
			}
			catch (Exception) { } //End try-catch
			return blnRetValue;
		}//End of SqlDatabaseExists

		/// <summary>
		/// Executes a script file against pDatabaseName. Returns true once a connection to that
		/// database opens, so a return of true does not mean every statement succeeded.
		/// </summary>
		public Boolean RunDatabaseScripts(String pScriptFile, String pDatabaseName)
		{ 
			Boolean blnRetValue = false;
			if (ApplicationRegistration_DALC.ApplicationDatatype == GSTD.enumDatatypes.MYSQL)
			{
				// The source is the startup path plus a fixed subfolder string plus pScriptFile.
				// ExtractFile writes its content to a fixed working file, which is then read back.
				if (File.Exists(Application.StartupPath + StringTable.zn(149297) + pScriptFile))
				{
					if (clsFileUtil.ExtractFile(Application.StartupPath + StringTable.zn(149297) + pScriptFile,
												Application.StartupPath + StringTable.zn(149318)))
					{
						if (File.Exists(Application.StartupPath + StringTable.zn(149318)))
						{
							String strScript = File.ReadAllText(Application.StartupPath + StringTable.zn(149318));
							// A blank working file runs nothing and leaves the result false, but
							// still reaches the delete below.
							if (strScript.Trim().Length > 0)
							{
								System.Xml.XmlDocument xmlDoc = new System.Xml.XmlDocument();
								xmlDoc.XmlResolver = null;
								// LoadXml throws on malformed text, and this method has no handler
								// around it. The exception reaches the caller, and the working
								// file is not deleted.
								xmlDoc.LoadXml(strScript);
								System.Xml.XmlNodeList xmlNodeList = xmlDoc.SelectNodes(StringTable.zn(149363));
								clsMySQLDatabaseUtil objDB = new clsMySQLDatabaseUtil(pDatabaseName);
								if (objDB.mysqlConnectionOpen() == true)
								{
									// Success is set before any statement runs, so failing
									// statements below do not change the result.
									blnRetValue = true;
									IEnumerator ienum = xmlNodeList.GetEnumerator();
									try
									{
										while (ienum.MoveNext())
										{
											strScript = ((XmlNode)ienum.Current).InnerText.Trim();
											if (strScript.Length > 0)
											{
												// Each statement has its own handler, so one failing
												// statement does not stop the rest; failures are
												// dropped without a report.
												try
												{
													MySqlCommand objSqlCmd = new MySqlCommand();
													objSqlCmd.CommandText = strScript;
													objSqlCmd.CommandType = CommandType.Text;
													Int32 _NoofRecordsUpdated = objDB.ExecuteNonQuery(objSqlCmd);
												}
												catch (Exception) { } //End try-catch
											}
										}//End of While Loop
									}
									finally
									{
										// The node-list enumerator may implement IDisposable;
										// disposing it in finally releases it even when the loop
										// exits by an exception.
										IDisposable disposable = ienum as IDisposable;
										if (disposable != null) disposable.Dispose();
									}//End of Try-Finally
								}//End of If
							}//End of file length greater than 0.
							//Remove Sql file
							try
							{
								// Removes the extracted working file so its text does not remain
								// in the startup folder; a failed delete is ignored.
								File.Delete(Application.StartupPath + StringTable.zn(149318));
							}
							catch (Exception) { } //End try-catch
						}//End of File 
					}
				}
			}
			else if (ApplicationRegistration_DALC.ApplicationDatatype == GSTD.enumDatatypes.MSSQL)
			{
				// The caller's file name is replaced by a fixed one, so pScriptFile only affects
				// the MySQL branch.
				pScriptFile = StringTable.zn(149376);
				if (File.Exists(Application.StartupPath + StringTable.zn(149297) + pScriptFile))
				{
					// The folder is created if it is missing. Creation errors are ignored, and the
					// Exists check that follows decides whether to continue.
					if (!Directory.Exists(Application.StartupPath + StringTable.zn(149407)))
					{
						try
						{
							Directory.CreateDirectory(Application.StartupPath + StringTable.zn(149407));
						}
						catch (Exception) { }
					}//End of If
					if (Directory.Exists(Application.StartupPath + StringTable.zn(149407)))
					{
						if (clsFileUtil.ExtractFile(Application.StartupPath + StringTable.zn(149297) + pScriptFile,
													Application.StartupPath + StringTable.zn(149318)))
						{
							if (clsFileUtil.ExtractFile(Application.StartupPath + StringTable.zn(149297) + pScriptFile,
														Application.StartupPath + StringTable.zn(149318)))
							{
								if (File.Exists(Application.StartupPath + StringTable.zn(149318)))
								{
									String strScript = File.ReadAllText(Application.StartupPath + StringTable.zn(149318));
									if (strScript.Trim().Length > 0)
									{
										System.Xml.XmlDocument xmlDoc = new System.Xml.XmlDocument();
										xmlDoc.XmlResolver = null;
										xmlDoc.LoadXml(strScript);
										System.Xml.XmlNodeList xmlNodeList = xmlDoc.SelectNodes(StringTable.zn(149363));
										clsDatabaseUtil objDB = new clsDatabaseUtil(pDatabaseName);
										if (objDB.Open() == true)
										{
											// Same rule as the MySQL branch: true means only that
											// the connection opened, whatever happens to
											// individual statements.
											blnRetValue = true;
											IEnumerator ienum = xmlNodeList.GetEnumerator();
											try
											{
												while (ienum.MoveNext())
												{
													strScript = ((XmlNode)ienum.Current).InnerText.Trim();
													if (strScript.Length > 0)
													{
														try
														{
															SqlCommand objSqlCmd = new SqlCommand();
															objSqlCmd.CommandText = strScript;
															objSqlCmd.CommandType = CommandType.Text;
															Int32 _NoofRecordsUpdated = objDB.ExecuteNonQuery(objSqlCmd);
														}
														catch (Exception) { } //End try-catch
													}
												}//End of While Loop
											}
											finally
											{
												IDisposable disposable = ienum as IDisposable;
												if (disposable != null) disposable.Dispose();
											}//End of Try-Finally
										}
									}//End of file length greater than 0.
									//Remove Sql file
									try
									{
										File.Delete(Application.StartupPath + StringTable.zn(149318));
									}
									catch (Exception) { } //End try-catch
								}
							}
						}
					}
				}
			}
			return blnRetValue;
		}//End of RunDatabaseScripts

		/// <summary>
		/// Builds a name from scriptPrefix and pVersion, for example scriptPrefix followed by "12"
		/// for version 12. It runs the same string-table command prefix as EnsureDatabaseCreated,
		/// joined with that name, over a MySQL connection to the fixed database. It then returns
		/// whether CheckDatabaseExists accepts the name. The MySQL classes are used whatever
		/// ApplicationDatatype is, while the existence checks follow ApplicationDatatype.
		/// </summary>
		public Boolean CheckDatabaseVersion(Int32 pVersion)
		{
			Boolean blnRetValue = false;

			if (CheckDatabaseExists(StringTable.zn(149143)))
			{
				String sSQL = StringTable.zn(149167) + scriptPrefix + pVersion.ToString();
				clsMySQLDatabaseUtil objDB1 = new clsMySQLDatabaseUtil(StringTable.zn(149143));
				if (objDB1.mysqlConnectionOpen() == true)
				{
					MySqlCommand objSqlCmd = new MySqlCommand();
					objSqlCmd.CommandText = sSQL;
					objSqlCmd.CommandType = CommandType.Text;
					Int32 _NoofRecordsUpdated = objDB1.ExecuteNonQuery(objSqlCmd);
					blnRetValue = CheckDatabaseExists(scriptPrefix + pVersion.ToString());
				}
			}
			return blnRetValue;
		}//end of CheckDatabaseVersion()

		#endregion public methods
	}//End of Class Applicatation
}//end of namespace GSTDALC
