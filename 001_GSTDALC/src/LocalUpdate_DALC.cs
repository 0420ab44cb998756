/*
 * Serves update files for the application from three folders under the application path. It reads
 * version numbers from a version XML in Config or LocalUpdate, returns the Config copy of that XML
 * and zip files from LocalUpdate as byte arrays, and writes uploaded zips into TempUpdate. Public
 * methods report their outcome through the ref BrasatiaException argument instead of throwing.
 * Both version getters share the XmlVersion field, which each resets before reading.
 * CreateTempFolder deletes and recreates TempUpdate, so calling it after Set_ZipFile discards the
 * written files, and CloseServerandUpdate then restarts the server processes.
 */
namespace GSTDALC
{
    #region References

    using System;



    using System.IO;
    using System.Diagnostics;
    using System.Xml;

    using GSTUtility;
    using BrasatiaException;
    using BrasatiaException = BrasatiaException.BrasatiaException;
    #endregion
    [Serializable]
    public class LocalUpdate_DALC : BaseDALC
    {
        /// <summary>
        /// Folder that receives uploaded zips in Set_ZipFile; CreateTempFolder deletes and
        /// recreates it.
        /// </summary>
        string TempUpdatepath;
        /// <summary>
        /// Folder whose version XML Get_ServerLocalUpdateVersion reads and from which Get_ZipFile
        /// serves zips.
        /// </summary>
        string LocalUpdatepath;
        /// <summary>
        /// Folder holding the version XML that Get_ServerVersion reads and Get_ConfigXML returns as
        /// raw bytes.
        /// </summary>
        string Configpath;
        string XmlFileName;
        /// <summary>
        /// Last version string built by ReadConfigXml, in the form Major.0.Minor; it is instance
        /// state, so concurrent version calls on one instance can overwrite each other's value.
        /// </summary>
        string XmlVersion;
        public LocalUpdate_DALC()
        {
            TempUpdatepath = Path.Combine(PathUtility.GetAppPath(), @"TempUpdate");
            LocalUpdatepath = Path.Combine(PathUtility.GetAppPath(), @"LocalUpdate");
            Configpath = Path.Combine(PathUtility.GetAppPath(), @"Config");
            XmlFileName = "Major_Minor_Bug_Version.xml";
            XmlVersion = "0.0.0";
        }
        /// <summary>
        /// Loads the XML at XmlName and sets XmlVersion from the first Major and Minor elements. It
        /// returns false and leaves XmlVersion at 0.0.0 when the file is absent. A missing element
        /// makes the [0] index yield null, so InnerText throws, and the calling methods catch that
        /// exception.
        /// </summary>
        private bool ReadConfigXml(string XmlName)
        {
            XmlVersion = "0.0.0";
            bool ret = false;
            if (FileUtility.FileExists(XmlName))
            {
                XmlDocument versionDocument = new XmlDocument();
                // Clearing the resolver stops the load from fetching external entities or DTDs.
                versionDocument.XmlResolver = null;
                XmlUtility.LoadXMLDocument(versionDocument, XmlName);

                int iMajor = NumberUtility.ToInt32(versionDocument.GetElementsByTagName("Major")[0].InnerText);
                int iMinor = NumberUtility.ToInt32(versionDocument.GetElementsByTagName("Minor")[0].InnerText);
                // Minor goes in the third slot with a fixed 0 between: Major 2 and Minor 5 give
                // 2.0.5.
                XmlVersion = iMajor.ToString() + ".0." + iMinor.ToString();
                ret = true;
            }
            return ret;
        }

        /// <summary>
        /// Returns the Config version passed through NumberUtility.ToDecimal. On a missing file or
        /// an error, the value converted is the reset 0.0.0 and webexception carries the failure.
        /// </summary>
        public Decimal Get_ServerVersion(ref BrasatiaException webexception)
        {
            XmlVersion = "0.0.0";
            try
            {
                if (ReadConfigXml(FileUtility.CombinePath(Configpath, XmlFileName)))
                {
                    webexception.Set_Success(true);
                }
                else
                {
                    webexception.Set_Success(false);
                    webexception.Set_BrasatiaException("File Not Present!");
                }
            }
            catch (Exception e)
            {
                webexception.Set_Success(false);
                webexception.Set_BrasatiaException(BrasatiaExceptionUtility.LogException(e));
            }
            return NumberUtility.ToDecimal(XmlVersion);
        }
        /// <summary>
        /// Same steps as Get_ServerVersion, but reads the version XML from LocalUpdate instead of
        /// Config.
        /// </summary>
        public Decimal Get_ServerLocalUpdateVersion(ref BrasatiaException webexception)
        {
            XmlVersion = "0.0.0";
            try
            {
                if (ReadConfigXml(FileUtility.CombinePath(LocalUpdatepath, XmlFileName)))
                {
                    webexception.Set_Success(true);
                }
                else
                {
                    webexception.Set_Success(false);
                    webexception.Set_BrasatiaException("File Not Present!");
                }
            }
            catch (Exception e)
            {
                webexception.Set_Success(false);
                webexception.Set_BrasatiaException(BrasatiaExceptionUtility.LogException(e));
            }
            return NumberUtility.ToDecimal(XmlVersion);
        }
        /// <summary>
        /// Returns the whole Config version XML as bytes, or null with a failure status when the
        /// file is absent or reading throws.
        /// </summary>
        public byte[] Get_ConfigXML(ref BrasatiaException webexception)
        {
            byte[] sourcedata = null;
            try
            {
                if (FileUtility.FileExists(FileUtility.CombinePath(Configpath, XmlFileName)))
                {
                    //read the source file                    
                    BinaryReader setupsourcereader = new BinaryReader(FileUtility.OpenFile(FileUtility.CombinePath(Configpath, XmlFileName),
                                                                             FileMode.Open, FileAccess.Read));
                    FileUtility.GetFileLength(setupsourcereader.BaseStream);
                    // Reads the full length in one call; the long stream length goes through
                    // NumberUtility.ToInt32 because ReadBytes takes an int count.
                    sourcedata = setupsourcereader.ReadBytes(NumberUtility.ToInt32(setupsourcereader.BaseStream.Length));
                    FileUtility.CloseFileStream(setupsourcereader);
                    FileUtility.WaitForPendingFinalizers();
                    FileUtility.GarbageCollection();

                    webexception.Set_Success(true);
                }
                else
                {
                    webexception.Set_Success(false);
                    webexception.Set_BrasatiaException("File Not Present!");
                }
            }
            catch (Exception e)
            {
                webexception.Set_Success(false);
                webexception.Set_BrasatiaException(BrasatiaExceptionUtility.LogException(e));
            }
            return sourcedata;
        }
        /// <summary>
        /// Returns the named zip from LocalUpdate as bytes. When the name resolves outside
        /// LocalUpdate or the file does not exist, it returns null and leaves webexception
        /// untouched, so callers must test for null rather than rely on the status.
        /// </summary>
        public byte[] Get_ZipFile(string FileName, ref BrasatiaException webexception)
        {
            byte[] sourcedata = null;
            try
            {
                string zipPath = FileUtility.CombinePath(LocalUpdatepath, FileName);
                // The folder test runs first: a name such as ..\Config\a.zip resolves outside
                // LocalUpdate and is rejected before any file check.
                if (IsInsideFolder(LocalUpdatepath, zipPath) && FileUtility.FileExists(zipPath))
                {
                    //read the source file                    
                    BinaryReader myzipreader = new  BinaryReader(FileUtility.OpenFile(zipPath,
                                                                             FileMode.Open, FileAccess.Read));
                    FileUtility.GetFileLength(myzipreader.BaseStream);
                    sourcedata = myzipreader.ReadBytes(NumberUtility.ToInt32(myzipreader.BaseStream.Length));
                    FileUtility.CloseFileStream(myzipreader);
                    FileUtility.WaitForPendingFinalizers();
                    FileUtility.GarbageCollection();

                    webexception.Set_Success(true);
                }
            }
            catch (Exception e)
            {
                webexception.Set_Success(false);
                webexception.Set_BrasatiaException(BrasatiaExceptionUtility.LogException(e));
            }
            return sourcedata;
        }
        /// <summary>
        /// Writes binFile to TempUpdate under FileName, replacing any existing file because of
        /// FileMode.Create. Returns true only when the write completes. A null binFile returns
        /// false without touching webexception.
        /// </summary>
        public bool Set_ZipFile(byte[] binFile, string FileName, ref BrasatiaException webexception)
        {
            bool ret = false;
            try
            {
                if (binFile != null)
                {
                    string zipPath = FileUtility.CombinePath(TempUpdatepath, FileName);
                    // Checked before the file is opened, so a name that escapes TempUpdate never
                    // creates a file.
                    if (!IsInsideFolder(TempUpdatepath, zipPath))
                    {
                        webexception.Set_Success(false);
                        webexception.Set_BrasatiaException("Invalid File Name!");
                        return false;
                    }
                    BinaryWriter myzipwriter = new BinaryWriter(FileUtility.OpenFile(zipPath,
                                                FileMode.Create, FileAccess.Write));

                    myzipwriter.Write(binFile);
                    FileUtility.CloseFileStream(myzipwriter);
                    FileUtility.SetFileAttributes(zipPath, FileAttributes.Archive);                    
                    webexception.Set_Success(true);
                    ret = true;
                }
            }
            catch (Exception e)
            {
                webexception.Set_Success(false);
                webexception.Set_BrasatiaException(BrasatiaExceptionUtility.LogException(e));
            }
            return ret;
        }
        /// <summary>
        /// Deletes TempUpdate with its contents and recreates it empty. It always returns true and
        /// never sets success itself; a failure shows only as a failure status in webexception.
        /// </summary>
        public bool CreateTempFolder(ref BrasatiaException webexception)
        {
            try
            {
                if (DirectoryUtility.Exists(TempUpdatepath))
                {
                    DirectoryUtility.Delete(TempUpdatepath, true);
                }
                // Normally true after the delete; it also covers the case where the folder did not
                // exist at all.
                if (!DirectoryUtility.Exists(TempUpdatepath))
                {
                    DirectoryUtility.CreateDirectory(TempUpdatepath);
                }
            }
            catch (Exception e)
            {
                webexception.Set_Success(false);
                webexception.Set_BrasatiaException(BrasatiaExceptionUtility.LogException(e));
            }
            try
            {
                DirectoryInfo tDir = DirectoryUtility.GetDirectoryInfo(TempUpdatepath);                
            }
            catch (Exception e)
            {
                webexception.Set_Success(false);
                webexception.Set_BrasatiaException(BrasatiaExceptionUtility.LogException(e));
            }
            return true;
        }
        /// <summary>
        /// Stops WServerIIS, makes sure Restart.txt exists, starts WServerIIS.Exe again, then ends
        /// the DRATETRARoute processes.
        /// </summary>
        public bool CloseServerandUpdate(ref BrasatiaException webexception)
        {
            // ret becomes true once WServerIIS.Exe has been started. A failure while writing
            // Restart.txt is recorded, but the later Set_Success(true) replaces that status,
            // leaving only the exception text set.
            bool ret = false;
            // Errors while stopping are swallowed inside StopWServerIIS, so the restart is
            // attempted regardless.
            StopWServerIIS();
            try
            {
                try
                {
                    // Restart.txt is created empty only when missing; an existing file is left as
                    // it is.
                    if (!FileUtility.FileExists(FileUtility.CombinePath(PathUtility.GetAppPath(), @"Restart.txt")))
                    {
                        FileUtility.WriteAllText(FileUtility.CombinePath(PathUtility.GetAppPath(), @"Restart.txt"), "");
                    }
                }
                catch (Exception ex)
                {
                    webexception.Set_Success(false);
                    webexception.Set_BrasatiaException(BrasatiaExceptionUtility.LogException(ex));
                }
                Process myprocess = ProcessUtility.StartProcess(FileUtility.CombinePath(PathUtility.GetAppPath(), @"WServerIIS.Exe"));
                webexception.Set_Success(true);
                ret = true;
            }
            catch (Exception e)
            {
                webexception.Set_Success(false);
                webexception.Set_BrasatiaException(BrasatiaExceptionUtility.LogException(e));
            }
            // Runs whether or not the restart succeeded, after ret has been decided.
            StopKillDRATETRA();
            return ret;
        }
        /// <summary>
        /// Asks each DRATETRARoute process to close, then kills any that are still running. Errors
        /// are swallowed.
        /// </summary>
        void StopKillDRATETRA()
        {
            try
            {
                Process[] prolist = ProcessUtility.GetProcessesByName("DRATETRARoute");
                foreach (Process pp in prolist)
                {
                    ProcessUtility.CloseMainWindow(pp);
                    // HasExited is checked straight after the close request with no wait, so a
                    // process that is still shutting down is killed.
                    if (!pp.HasExited)
                    {
                        ProcessUtility.Kill(pp);
                    }
                }
            }
            catch (Exception)
            { }
        }
        /// <summary>
        /// Closes, and kills if still running, every WServerIIS process, but only when
        /// IsProcessOpen reports more than one; a single running instance is left alone. Errors are
        /// swallowed.
        /// </summary>
        void StopWServerIIS()
        {
            try
            {
                if (IsProcessOpen())
                {
                    Process[] prolist = ProcessUtility.GetProcessesByName("WServerIIS");
                    foreach (Process pp in prolist)
                    {
                        bool kil = ProcessUtility.CloseMainWindow(pp);
                        if (!pp.HasExited)
                        {
                            ProcessUtility.Kill(pp);
                        }
                    }
                }
            }
            catch (Exception)
            { }
        }
        /// <summary>
        /// Resolves both paths to absolute form and checks, case-insensitively, that the target
        /// starts with the base plus one separator. The added separator stops
        /// C:\App\LocalUpdate2\a.zip from matching base C:\App\LocalUpdate, and the base folder
        /// itself never matches.
        /// </summary>
        private static bool IsInsideFolder(string basePath, string filePath)
        {
            string baseFull = Path.GetFullPath(basePath).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) + Path.DirectorySeparatorChar;
            string target = Path.GetFullPath(filePath);
            return target.StartsWith(baseFull, StringComparison.OrdinalIgnoreCase);
        }
        /// <summary>
        /// True only when more than one WServerIIS process exists; one or none gives false.
        /// </summary>
        private bool IsProcessOpen()
        {
            bool ret = false;
            if (ProcessUtility.GetProcessesByName("WServerIIS").Length > 1)
                ret = true;
            return ret;
        }
    }
}
