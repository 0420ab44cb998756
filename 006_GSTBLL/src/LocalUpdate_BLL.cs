/*
 * Keeps a client's module packages in step with a server, in both directions, through
 * GetRemotClassObject calls and three local folders. Version lookups read the first MajorVersion
 * and MinorVersion elements of a settings file. The download path empties a temp folder, writes
 * the server's settings file there, compares its per-module elements with the installed copy and
 * fetches each newer package. The upload path reads each module package from the local update
 * folder, sends it, then sends the settings file. Every method reports through the shared webex
 * field, and remote calls repeat on socket errors through the shared retryCancel field.
 */
using System;
using System.Collections;
using System.IO;
using System.Windows.Forms;
using System.Xml;

using GSTDALC;
using GSTEntity;
using GSTUtility;

using BrasatiaException;

namespace GSTBLL
{
	public class LocalUpdate_BLL : bll_UtilFunction
	{
		/// <summary>
		/// Outcome of the latest operation. It is replaced with a fresh Util.Exception() after a
		/// success and passed with a message to Util.Exception after a failure. It is also passed
		/// by ref to the remote calls, and the download loop reads Get_ExceptionNumber from it
		/// after each one.
		/// </summary>
		public BrasatiaException.BrasatiaException webex;
		/// <summary>
		/// Maps a module key to its folder prefix. Each key is also the element name looked up in
		/// both settings files, and each value is joined with "App.ZIP" to name that module's
		/// package.
		/// </summary>
		Hashtable Update_Files;
		/// <summary>
		/// Loop condition for every remote call below: a call repeats while this holds Retry.
		/// </summary>
		private DialogResult retryCancel = new DialogResult();


		/// <summary>
		/// All three locations sit under Util.Get_LocalFolderPath() and are used as folders, hence
		/// the trailing backslash. Downloads land in CFG_UpdateTempFolder. CFG_LocalUpdateFolder is
		/// the upload source and Get_LocalUpdateVersion's file. CFG_ClientFolder holds the
		/// installed settings read by Get_ClientVersion and the download comparison.
		/// </summary>
		private string CFG_UpdateTempFolder = Util.Get_LocalFolderPath() + "Brasatia_GSTClientConfig.XML\\";
		private string CFG_LocalUpdateFolder = Util.Get_LocalFolderPath() + "Brasatia_ClientDBLocalUpdateInfo.XML\\";
		private string CFG_ClientFolder = Util.Get_LocalFolderPath() + "Brasatia_ServerDBLocalUpdateInfo.TMP\\";
		/// <summary>
		/// The same file name is looked up under all three folders.
		/// </summary>
		private string CFG_ServerConfigXML_FileName = "Brasatia_GSTServerConfig.XML";

		public LocalUpdate_BLL()
		{
			// Hashtable enumeration order is unspecified, so both transfer directions visit these
			// modules in no fixed order, whatever the insertion order here.
			Update_Files = new Hashtable();
			Update_Files.Add("Report", "GST_Report\\");
			Update_Files.Add("Form", "GST_Form\\");
			Update_Files.Add("Ext", "GST_Ext\\");
			Update_Files.Add("DataImport", "DataImport\\");
			Update_Files.Add("Config", "GST_Config\\");
			Update_Files.Add("TallyImport", "TallyImport");
			Update_Files.Add("DataImportGST", "DataImport_GST\\");
			Update_Files.Add("LIB", "GST_LIB\\");
			Update_Files.Add("BLL", "GST_BLL\\");
			Update_Files.Add("DALC", "GST_DALC\\");
		}

		/// <summary>
		/// Returns the installed version from the settings file in CFG_ClientFolder. If the file is
		/// absent, or a version element is missing so that Item(0) is null and the read throws into
		/// the catch, the result is the parse of "0.00".
		/// </summary>
		public decimal Get_ClientVersion()
		{
			string sCV = "0.00";
			try
			{
				if (Util.File.Exists(CFG_ClientFolder + CFG_ServerConfigXML_FileName))
				{
					XmlDocument xmlClient = new XmlDocument();
					Util.File.LoadXml(xmlClient, CFG_ClientFolder + CFG_ServerConfigXML_FileName);
					int sMMajorVersion = Util.CintForParseInt(xmlClient.GetElementsByTagName("MajorVersion").Item(0).InnerText);
					int sMinorVersion = Util.CintForParseInt(xmlClient.GetElementsByTagName("MinorVersion").Item(0).InnerText);

					sCV = Util.StringForMajorMinorVersion(ref sMMajorVersion, ".",ref sMinorVersion);
					webex = Util.Exception();
				}
			}
			catch (Exception ex)
			{
				webex = Util.Exception();
				Util.Exception(webex,"LocalUpdate_BLL Get_ClientVersion() "+ex.ToString());
			}

			return Util.CDecForParse(sCV);
		}

		/// <summary>
		/// Reads the version the same way as Get_ClientVersion, but from the copy in
		/// CFG_LocalUpdateFolder, the folder the upload path sends from.
		/// </summary>
		public decimal Get_LocalUpdateVersion()
		{
			string sSV = "0.00";
			try
			{
				if (Util.File.Exists(CFG_LocalUpdateFolder + CFG_ServerConfigXML_FileName))
				{
					XmlDocument xmlServer = new XmlDocument();
					Util.File.LoadXml(xmlServer, CFG_LocalUpdateFolder + CFG_ServerConfigXML_FileName);
					int sMMajorVersion = Util.CintForParseInt(xmlServer.GetElementsByTagName("MajorVersion").Item(0).InnerText);
					int sMinorVersion = Util.CintForParseInt(xmlServer.GetElementsByTagName("MinorVersion").Item(0).InnerText);
					sSV = Util.StringForMajorMinorVersion(ref sMMajorVersion, ".",ref sMinorVersion);
					webex = Util.Exception();
				}
			}
			catch (Exception ex)
			{
				webex = Util.Exception();
				Util.Exception(webex,"LocalUpdate_BLL Get_LocalUpdateVersion() "+ex.ToString());
			}

			return Util.CDecForParse(sSV);
		}

		/// <summary>
		/// Empties the temp folder, fetches the server settings file into it, then downloads every
		/// module whose version there is higher than the client copy. Returns false when any file
		/// is missing or unreadable, or any download fails.
		/// </summary>
		public bool TransferZipFileFromServerToClient()
		{
			bool retVal = false;
			// Emptying first means the temp folder later holds only this run's settings file and
			// packages.
			DeleteFileAndFolder();

			// The single-argument overload writes the server's bytes into the temp folder. A null
			// from Get_ServerConfigXML, which its non-socket failure path returns, makes that
			// overload return false, so nothing further happens.
			if (TransferZipFileFromServerToClient(Get_ServerConfigXML()))
			{
				// Without an installed settings file there is nothing to compare against, so the
				// method returns false with only the server settings in the temp folder.
				if(Util.File.Exists(CFG_ClientFolder + CFG_ServerConfigXML_FileName) && Util.File.Exists(CFG_UpdateTempFolder + CFG_ServerConfigXML_FileName))
				{
					XmlDocument installedConfig = new XmlDocument();
					XmlDocument downloadedConfig = new XmlDocument();
					webex = Util.Exception();
					// Stays true only while both settings files load.
					retVal = true;

					try
					{
						Util.File.LoadXml(downloadedConfig, CFG_UpdateTempFolder + CFG_ServerConfigXML_FileName);
					}
					catch (Exception ex)
					{
						retVal = false;
						webex = Util.Exception();
						Util.Exception(webex,"LocalUpdate_BLL TransferZipFileFromServerToClient() "+ex.ToString());
					}

					try
					{
						Util.File.LoadXml(installedConfig, CFG_ClientFolder + CFG_ServerConfigXML_FileName);
					}
					catch (Exception ex)
					{
						retVal = false;
						webex = Util.Exception();
						Util.Exception(webex,"LocalUpdate_BLL TransferZipFileFromServerToClient() "+ex.ToString());
					}

					// Runs only when both loaded; an empty document would make the version lookups throw.
					if (retVal) retVal = TransferZipFileFromServerToClient(downloadedConfig, installedConfig);
				}
			}
			return retVal;
		}

		/// <summary>
		/// Downloads the package of each module whose server version number is higher than the
		/// installed one, stopping at the first module that fails all its attempts. One proxy
		/// serves every module and is closed after the loop, including after a break.
		/// </summary>
		private bool TransferZipFileFromServerToClient(XmlDocument downloadedConfig, XmlDocument installedConfig)
		{
			bool retVal = true;
			GetRemotClassObject bmm = new GetRemotClassObject();

			double installedModuleVersion = 0;
			byte[] Temp = null;

			int retry = 0;

			foreach (string key in Update_Files.Keys)
			{
				string val = Convert.ToString(Update_Files[key]);
				// Each key must exist as an element in both documents. If it doesn't, Item(0) is
				// null, InnerText throws, and neither this method nor the public caller catches
				// it.
				double serverModuleVersion = Util.DLblForParseDouble(downloadedConfig.GetElementsByTagName(key).Item(0).InnerText);
				installedModuleVersion = Util.DLblForParseDouble(installedConfig.GetElementsByTagName(key).Item(0).InnerText);
				// Equal versions skip the download; retVal then keeps its earlier value, which is
				// true at the start and after each module that was downloaded.
				if (serverModuleVersion > installedModuleVersion)
				{
					Temp = null;
					// Attempts are counted from 1 and the count rises after each failure, so the
					// tenth failure lifts it to 11 and ends the loop. That gives at most ten
					// downloads per module, each failure followed by a 500 ms pause. For example,
					// server 1.2 against installed 1.1 triggers this loop, while 1.1 against 1.1
					// does not.
					retry = 1;
					do
					{
						Temp = bmm.LocalUpdate_DALC_Get_Get_ZipFile(val + "App.ZIP", ref webex);
						if (Temp != null)
						{
							// A download counts only when the server marks the result
							// "Confirmation"; once the write succeeded, continue jumps to the loop
							// test, which ends the loop. A failed write counts as an attempt.
							if (webex.Get_ExceptionNumber() == "Confirmation")
							{
								retVal = TransferZipFileFromServerToClient(Temp, val + "App.ZIP");
								if (retVal) continue;
							}
						}
						retry = retry + 1;
						System.Threading.Thread.Sleep(500);
						// Lets the window process pending messages between attempts, so the form
						// stays responsive through up to ten pauses.
						Application.DoEvents();
						// Reached after any failed attempt, including a failed write, so the loop
						// condition asks for another try.
						retVal = false;
					} while (!retVal && retry <= 10);
				}
				// The first module that ends without success stops the rest; packages already
				// written stay in the temp folder.
				if (!retVal)
				{
					break;
				}
			}
			Temp = null;
			bmm.ExitApplication(ref bmm);
			bmm = null;
			return retVal;
		}

		/// <summary>
		/// Writes one downloaded package under the temp folder at its module-relative name and
		/// marks it hidden. Returns false for null bytes or for any write error, which is logged in
		/// webex.
		/// </summary>
		private bool TransferZipFileFromServerToClient(byte[] AppZipTemp, string sZipFileName)
		{
			bool returnflg = false;
			if (AppZipTemp != null)
			{
				// FileMode.OpenOrCreate does not truncate an existing file, so deleting first
				// keeps a shorter package from carrying the old file's tail.
				if (Util.File.Exists(CFG_UpdateTempFolder + sZipFileName))
				{
					Util.File.Delete(CFG_UpdateTempFolder + sZipFileName);
				}
				try
				{
					// A module's package goes into its own folder ("GST_BLL\App.ZIP"), which the
					// emptied temp folder doesn't hold yet.
					Directory.CreateDirectory(CFG_UpdateTempFolder + sZipFileName.Substring(0, sZipFileName.LastIndexOf('\\') + 1));
					BinaryWriter LBinaryWriterFile = Util.File.CreateBinaryWriterFile(Util.File.OpenReadWriteFile(CFG_UpdateTempFolder + sZipFileName, FileMode.OpenOrCreate, FileAccess.Write));
					LBinaryWriterFile.Write(AppZipTemp);
					Util.File.DisposeAll(LBinaryWriterFile);

					// Packages are hidden, while the settings file written by the other overload
					// is marked Normal.
					Util.File.AssignFileSetAttributes(CFG_UpdateTempFolder + sZipFileName, FileAttributes.Hidden);
					returnflg = true;
					webex = Util.Exception();
				}
				catch (Exception ex)
				{
					webex = Util.Exception();
					Util.Exception(webex,"LocalUpdate_BLL TransferZipFileFromServerToClient() "+ex.ToString());
				}
			}
			return returnflg;
		}


		/// <summary>
		/// Writes the server settings bytes to the temp folder under CFG_ServerConfigXML_FileName;
		/// null bytes return false without touching the disk.
		/// </summary>
		private bool TransferZipFileFromServerToClient(byte[] AppZipTemp)
		{
			bool returnflg = false;
			if (AppZipTemp != null)
			{
				// Same reason as for packages: OpenOrCreate would otherwise keep the tail of an
				// older, longer file.
				if (Util.File.Exists(CFG_UpdateTempFolder + CFG_ServerConfigXML_FileName))
				{
					Util.File.Delete(CFG_UpdateTempFolder + CFG_ServerConfigXML_FileName);
				}
				try
				{
					BinaryWriter LBinaryWriterFile = Util.File.CreateBinaryWriterFile(Util.File.OpenReadWriteFile(CFG_UpdateTempFolder + CFG_ServerConfigXML_FileName, FileMode.OpenOrCreate, FileAccess.Write));
					LBinaryWriterFile.Write(AppZipTemp);
					Util.File.DisposeAll(LBinaryWriterFile);

					Util.File.AssignFileSetAttributes(CFG_UpdateTempFolder + CFG_ServerConfigXML_FileName, FileAttributes.Normal);
					returnflg = true;
					webex = Util.Exception();
				}
				catch (Exception ex)
				{
					webex = Util.Exception();
					Util.Exception(webex,"LocalUpdate_BLL TransferZipFileFromServerToClient() "+ex.ToString());
				}
			}
			return returnflg;
		}

		/// <summary>
		/// Recursively deletes the temp folder and recreates it empty. A failure is logged in webex
		/// and not thrown, so the download goes on with whatever the folder holds.
		/// </summary>
		private void DeleteFileAndFolder()
		{
			try
			{
				if (Directory.Exists(CFG_UpdateTempFolder))
				{
					Directory.Delete(CFG_UpdateTempFolder, true);
				}
				Directory.CreateDirectory(CFG_UpdateTempFolder);
			}
			catch (Exception ex)
			{
				webex = Util.Exception();
				Util.Exception(webex,"LocalUpdate_BLL TransferZipFileFromServerToClient() "+ex.ToString());
			}
		}

		/// <summary>
		/// Returns the whole file as bytes, or null when the file is absent or reading fails; the
		/// upload loop treats null as "this module has no package".
		/// </summary>
		private byte[] Get_ZipFileContentAsByteArray(string sZipFileName)
		{
			byte[] LReturnByteFromLBinaryReaderFile = null;
			try
			{
				if (Util.File.Exists(sZipFileName))
				{
					BinaryReader LBinaryReaderFile = Util.File.OpenBinaryReaderFile(Util.File.OpenReadWriteFile(sZipFileName, FileMode.Open, FileAccess.Read));
					Util.Bool_SafeBinaryReader(Util.File.ReturnMemoryIndependentBinaryReader(LBinaryReaderFile), 0);
					LReturnByteFromLBinaryReaderFile = Util.File.ReturnByteFromLBinaryReaderAsByte(LBinaryReaderFile, Util.File.LengthByte(LBinaryReaderFile));

					Util.File.Dispose(LBinaryReaderFile);

					Util.Nothing();
					Util.Flush();

				}
			}
			catch (Exception ex)
			{
				webex = Util.Exception();
				Util.Exception(webex,"LocalUpdate_BLL TransferZipFileFromServerToClient() "+ex.ToString());
			}
			return LReturnByteFromLBinaryReaderFile;
		}

		/// <summary>
		/// Asks the server for its version. Each remote call in this class follows the same loop: a
		/// fresh webex and proxy, the call, ExitApplication, then break. A SocketException runs the
		/// retry dialog; any other exception is logged and sets None, which ends the loop with the
		/// default result, here 0.
		/// </summary>
		public decimal Get_ServerVersion()
		{
			decimal returndec = 0;
			do
			{
				try
				{
					this.webex = Util.Exception();
					remoteProxy = new GetRemotClassObject();
					returndec = remoteProxy.LocalUpdate_DALC_Get_ServerVersion(ref this.webex);
					remoteProxy.ExitApplication(ref remoteProxy);
					break;
				}
				catch (System.Net.Sockets.SocketException)
				{
					// A Cancel answer is turned into Retry, so the call runs again. Any other
					// answer calls Load_ExitApplicationDailog, and if that returns, the loop
					// repeats only when the answer was Retry.
					this.retryCancel = Load_RetryDialog();
					if (this.retryCancel == System.Windows.Forms.DialogResult.Cancel)
					{
						this.retryCancel = DialogResult.Retry;
					}
					else
					{
						Load_ExitApplicationDailog();
					}
				}
				catch (Exception ex)
				{
					this.webex = Util.Exception();
					Util.Exception(this.webex,"LocalUpdate_BLL Get_ServerVersion() "+ex.ToString());
					this.retryCancel = DialogResult.None;
				}
			}
			while (this.retryCancel == DialogResult.Retry);

			return returndec;
		}

		/// <summary>
		/// Server's local update version, with the same retry scheme as Get_ServerVersion; 0 when a
		/// non-socket error ends the loop.
		/// </summary>
		public decimal Get_ServerLocalUpdateVersion()
		{
			decimal returndec = 0;
			do
			{
				try
				{
					this.webex = Util.Exception();
					remoteProxy = new GetRemotClassObject();
					returndec = remoteProxy.LocalUpdate_DALC_Get_Get_ServerLocalUpdateVersion(ref this.webex);
					remoteProxy.ExitApplication(ref remoteProxy);
					break;
				}
				catch (System.Net.Sockets.SocketException)
				{
					this.retryCancel = Load_RetryDialog();
					if (this.retryCancel == System.Windows.Forms.DialogResult.Cancel)
					{
						this.retryCancel = DialogResult.Retry;
					}
					else
					{
						Load_ExitApplicationDailog();
					}
				}
				catch (Exception ex)
				{
					this.webex = Util.Exception();
					Util.Exception(this.webex,"LocalUpdate_BLL Get_ServerLocalUpdateVersion() "+ex.ToString());
					this.retryCancel = DialogResult.None;
				}
			}
			while (this.retryCancel == DialogResult.Retry);

			return returndec;
		}

		/// <summary>
		/// Returns the server settings file as raw bytes, or null after a non-socket error; the
		/// download path writes these bytes to the temp folder.
		/// </summary>
		public byte[] Get_ServerConfigXML()
		{
			byte[] returnbytes = null;
			do
			{
				try
				{
					this.webex = Util.Exception();
					remoteProxy = new GetRemotClassObject();
					returnbytes = remoteProxy.LocalUpdate_DALC_Get_Get_ConfigXML(ref this.webex);
					remoteProxy.ExitApplication(ref remoteProxy);
					break;
				}
				catch (System.Net.Sockets.SocketException)
				{
					this.retryCancel = Load_RetryDialog();
					if (this.retryCancel == System.Windows.Forms.DialogResult.Cancel)
					{
						this.retryCancel = DialogResult.Retry;
					}
					else
					{
						Load_ExitApplicationDailog();
					}
				}
				catch (Exception ex)
				{
					this.webex = Util.Exception();
					Util.Exception(this.webex,"LocalUpdate_BLL Get_ServerConfigXML() "+ex.ToString());
					this.retryCancel = DialogResult.None;
				}
			}
			while (this.retryCancel == DialogResult.Retry);

			return returnbytes;
		}

		/// <summary>
		/// Asks the server to create its temp folder; false after a non-socket error.
		/// </summary>
		public bool CreateServerTempFolder()
		{
			bool RetVal = false;
			do
			{
				try
				{
					this.webex = Util.Exception();
					remoteProxy = new GetRemotClassObject();
					RetVal = remoteProxy.LocalUpdate_DALC_CreateTempFolder(ref this.webex);
					remoteProxy.ExitApplication(ref remoteProxy);
					break;
				}
				catch (System.Net.Sockets.SocketException)
				{
					this.retryCancel = Load_RetryDialog();
					if (this.retryCancel == System.Windows.Forms.DialogResult.Cancel)
					{
						this.retryCancel = DialogResult.Retry;
					}
					else
					{
						Load_ExitApplicationDailog();
					}
				}
				catch (Exception ex)
				{
					this.webex = Util.Exception();
					Util.Exception(this.webex,"LocalUpdate_BLL CreateServerTempFolder() "+ex.ToString());
					this.retryCancel = DialogResult.None;
				}
			}
			while (this.retryCancel == DialogResult.Retry);

			return RetVal;
		}

		/// <summary>
		/// Uploads each module package found in CFG_LocalUpdateFolder, then the settings file.
		/// Returns false when no package was found, or when the first package found fails to
		/// upload.
		/// </summary>
		public bool TransferZipFileFromClientToServer()
		{
			bool retVal = false;
			BackupDBDataExcessMoreThanPointZeroOne(this);
			IEnumerator myEnumerator = Update_Files.Keys.GetEnumerator();


			while (myEnumerator.MoveNext())
			{
				string key = (string)myEnumerator.Current;
				string val = Convert.ToString(Update_Files[key]);

				Byte[] updatefilebyte = Get_ZipFileContentAsByteArray(Util.StringForCombined(CFG_LocalUpdateFolder, val, "App.ZIP"));
				// A missing or unreadable package skips that module without changing the result.
				if (updatefilebyte != null)
				{
					// A failed upload ends the loop, leaving later modules unsent.
					if (!(TransferZipFileFromClientToServer(updatefilebyte, Util.StringForCombined(val, "App.ZIP"))))
					{
						break;
					}
					else
					{
						retVal = true;
					}
				}
			}
			// The settings file goes last, and only after at least one package was sent.
			if (retVal)
			{
				Byte[] ConfigXMLFileByte = Get_ZipFileContentAsByteArray(Util.StringForCombined(CFG_LocalUpdateFolder, CFG_ServerConfigXML_FileName));

				if (ConfigXMLFileByte != null)
				{
					retVal = TransferZipFileFromClientToServer(ConfigXMLFileByte, CFG_ServerConfigXML_FileName);
					if (retVal)
					{
						retVal = true;
					}
					else
					{
						retVal = false;
					}
				}

			}
			return retVal;
		}

		/// <summary>
		/// Sends one file's bytes under the given server-side name, with the retry scheme of
		/// Get_ServerVersion; false after a non-socket error.
		/// </summary>
		private bool TransferZipFileFromClientToServer(byte[] ConfigXMLFileByte, string sConfigXMLFileName)
		{
			bool retVal = false;
			do
			{
				try
				{
					this.webex = Util.Exception();
					GetRemotClassObject bmm = new GetRemotClassObject();
					retVal = bmm.LocalUpdate_DALC_Set_Get_ZipFile(ConfigXMLFileByte, sConfigXMLFileName, ref this.webex);
					webex = Util.Exception();
					bmm.ExitApplication(ref bmm);
					break;
				}
				catch (System.Net.Sockets.SocketException)
				{
					this.retryCancel = Load_RetryDialog();
					if (this.retryCancel == System.Windows.Forms.DialogResult.Cancel)
					{
						this.retryCancel = DialogResult.Retry;
					}
					else
					{
						Load_ExitApplicationDailog();
					}
				}
				catch (Exception ex)
				{
					this.webex = Util.Exception();
					Util.Exception(this.webex,"LocalUpdate_BLL TransferZipFileFromClientToServer() "+ex.ToString());
					this.retryCancel = DialogResult.None;
				}
			}
			while (this.retryCancel == DialogResult.Retry);

			return retVal;
		}

		/// <summary>
		/// Makes its server call through the same retry scheme as Get_ServerVersion; false after a
		/// non-socket error.
		/// </summary>
		public bool CloseServerandUpdate()
		{
			bool RetVal = false;
			do
			{
				try
				{
					this.webex = Util.Exception();
					GetRemotClassObject bmm = new GetRemotClassObject();
					RetVal = bmm.LocalUpdate_DALC_CloseServerandUpdate(ref this.webex);
					bmm.ExitApplication(ref bmm);
					break;
				}
				catch (System.Net.Sockets.SocketException)
				{
					this.retryCancel = Load_RetryDialog();
					if (this.retryCancel == System.Windows.Forms.DialogResult.Cancel)
					{
						this.retryCancel = DialogResult.Retry;
					}
					else
					{
						Load_ExitApplicationDailog();
					}
				}
				catch (Exception ex)
				{
					this.webex = Util.Exception();
					Util.Exception(this.webex,"LocalUpdate_BLL CloseServerandUpdate() "+ex.ToString());
					this.retryCancel = DialogResult.None;
				}
			}
			while (this.retryCancel == DialogResult.Retry);

			return RetVal;
		}
	}
}
