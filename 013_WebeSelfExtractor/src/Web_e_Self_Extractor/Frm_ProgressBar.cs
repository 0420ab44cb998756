/*
 * Unpacks a zip package into the executable's folder while a small window shows progress, then
 * starts the configured setup programs. On load, the form reads app settings, registers a shell
 * open command, checks the command-line arguments and may kill listed processes after asking the
 * user. It then enables the timer, whose tick starts a worker thread to copy and extract the
 * archive, launch the programs and report errors. Updates from that thread reach the form's
 * controls through Invoke, and ErrorMessages collects failures from the entry loop, the zip error
 * handler and the outer catch for the final message.
 */
using System;
using System.Collections;
using System.Configuration;
using System.Diagnostics;
using System.IO;
using System.Threading;
using System.Windows.Forms;
using Ionic.Zip;
using Microsoft.Win32;

namespace Web_e_Self_Extractor
{

public partial class Frm_ProgressBar : Form
{
	
    /// <summary>
    /// Set from the ExtractFolder app setting. It must equal the second command-line argument, and
    /// it names the registry keys; when it is blank, registration is skipped.
    /// </summary>
    string ExtractFolder = "";
    /// <summary>
    /// Package path taken from the third command-line argument after the executable; the worker
    /// thread reads it.
    /// </summary>
    string AppDir = "";
    /// <summary>
    /// One line per failure, appended from the worker thread and the ZipError handler; it is shown
    /// at the end only if not blank.
    /// </summary>
    string ErrorMessages = "";
    ArrayList ProcessesToKill;
    ArrayList ProgramsToStart;
	
	public Frm_ProgressBar()
	{

        InitializeComponent();
		
	}

    #region "Startup Add AutoRun Registry Key"

    /// <summary>
    /// Builds an HKCU Software\Classes key named after ExtractFolder, with a shell\open\command
    /// that runs webse.exe from the startup folder with the opened file as a quoted argument. Any
    /// existing tree is deleted first, and a missing key is ignored, so repeated runs rewrite the
    /// same values.
    /// </summary>
    private void AddAutoRunKey()
    {
        string Name = ExtractFolder;
        try
        {
            Registry.CurrentUser.DeleteSubKeyTree("Software\\Classes\\" + Name);
        }
        catch (Exception)
        {
        }
        Registry.CurrentUser.CreateSubKey("Software\\Classes\\" + Name).SetValue("", Name, RegistryValueKind.String);
        Registry.CurrentUser.CreateSubKey("Software\\Classes\\" + Name + "\\shell\\open\\command").SetValue("", Application.StartupPath + "\\webse.exe \"%1\"", RegistryValueKind.String);
    }

    private void RegisterAutoRun()
    {
        // Without an ExtractFolder there is no file type to register, and its empty key name would
        // stand for the whole Classes tree.
        if (ExtractFolder.Trim() == "")
        {
            return;
        }
        // Either form of the setting gives the same pair: "pkg" or ".pkg" yields Extension ".pkg"
        // and FileType "pkg". Both are removed from HKEY_CLASSES_ROOT, and failures there are
        // ignored; only a failure in AddAutoRunKey is shown.
        string Extension = ExtractFolder;
        if (!Extension.StartsWith("."))
        {
            Extension = "." + Extension;
        }
        string FileType = Extension.Substring(1, Extension.Length - 1);
        try
        {
            Registry.ClassesRoot.DeleteSubKeyTree(Extension);
        }
        catch (Exception)
        {
        }
        try
        {
            Registry.ClassesRoot.DeleteSubKey(FileType);
        }
        catch (Exception)
        {
        }
        try
        {
            AddAutoRunKey();
        }
        catch (Exception ex)
        {
            MessageBox.Show("Error on Adding the Registry Key " + ex.Message);
        }
    }

    /// <summary>
    /// Each of the three reads has its own try, so one failure leaves the others intact. The lists
    /// are created first, so the loops later in the code never see null. Numbering stops at the
    /// first gap: with KillProcess1 and KillProcess3 set but no KillProcess2, only KillProcess1 is
    /// read.
    /// </summary>
    private void ReadSEconfig()
    {
        try
        {
            ProcessesToKill = new ArrayList();
            int i = 1;
            while (ConfigurationManager.AppSettings["KillProcess" + i.ToString()] != null)
            {
                ProcessesToKill.Add(ConfigurationManager.AppSettings["KillProcess" + i.ToString()]);
                i += 1;
            }
        }
        catch (Exception)
        {
        }
        try
        {
            if (ConfigurationManager.AppSettings["ExtractFolder"] != null)
            {
                ExtractFolder = ConfigurationManager.AppSettings["ExtractFolder"];
            }
        }
        catch (Exception)
        {
        }
        try
        {
            ProgramsToStart = new ArrayList();
            int j = 1;
            while (ConfigurationManager.AppSettings["StartProcess" + j.ToString()] != null)
            {
                ProgramsToStart.Add(ConfigurationManager.AppSettings["StartProcess" + j.ToString()]);
                j += 1;
            }
        }
        catch (Exception)
        {
        }
    }

    /// <summary>
    /// Runs on the form's thread with the bar at 0 to 100. Args[0] is the executable, so fewer than
    /// three entries means the package name and path were not both passed. In that case the method
    /// returns without starting the timer.
    /// </summary>
    private void Frm_ProgressBar_Load(System.Object sender, System.EventArgs e)
    {
        try
        {
            ShowPBar(0, 100);
            WriteLog("Unpack Application Started..." + Application.StartupPath);

            IncrementPBar("Loading SE Configurations...", 5, 10);
            ReadSEconfig();
            RegisterAutoRun();

            string[] Args = Environment.GetCommandLineArgs();
            if (Args.Length < 3)
            {

                CloseDocManage();

                return;
            }

            // The second argument is compared to ExtractFolder after trimming and lowering case;
            // only on a match is Args[3] taken as the package path.
            if (string.Equals(NullCheckString(Args[2]).Trim().ToLower(), ExtractFolder.ToLower().Trim()))
            {
                WriteLog("Assembly Path -> " + NullCheckString(Args[2]).Trim().ToLower()); 
                AppDir = Args[3];
                string PrepMSG = ("Do You  want To Keep This Application and Continue Unpacking?");
                ArrayList plist = new ArrayList();
                bool anyRunning = false;
                // This first pass only lists the configured names that have running processes, for
                // the prompt. Nothing is killed until the user answers Yes.
                foreach (string P in ProcessesToKill)
                {
                    Process[] Pc = Process.GetProcessesByName(P);
                    if (Pc.Length > 0)
                    {
                        anyRunning = true;
                        PrepMSG = PrepMSG + P + "  ,";
                    }
                }
                if (anyRunning == true)
                {
                    DialogResult answer = MessageBox.Show(PrepMSG + " Because Have Some Old Opened Files", "Web-e-SE Self Extractor", MessageBoxButtons.YesNo, MessageBoxIcon.Question);
                    if (answer == DialogResult.No)
                    {
                        CloseDocManage();
                        return;
                    }
                    IncrementPBar("Closing Opened Files Before Start Unpack...", 5, 15);
                    // Processes are looked up again here because the set may have changed while
                    // the question was open.
                    foreach (string P in ProcessesToKill)
                    {
                        IncrementPBar("Checking the " + P + "........", 3, 18);
                        Process[] Pc = Process.GetProcessesByName(P);
                        if (Pc.Length > 0)
                        {
                            foreach (Process Prc in Pc)
                            {
                                if ((plist.Contains(Prc.ProcessName.ToLower())) == false)
                                {
                                    plist.Add(Prc.ProcessName.ToLower());
                                }
                                Prc.Kill();
                            }
                        }

                    }
                }
                // The unpack starts from the timer tick, after Load returns, so the window is
                // shown before the worker thread begins.
                Timer1.Enabled = true;
            }
            else
            {
                MessageBox.Show("Misplaced of package-file \"" + ExtractFolder + "\", or not have the permission to copy the files to that location. Please fix the problem and try again" + Environment.NewLine + NullCheckString(Args[2]));
                CloseDocManage();
            }
        }
        catch (Exception ex)
        {

            MessageBox.Show("Error on Unpacking the Server" + "\n\n" + ex.Message);
            CloseDocManage();
        }
    }

    /// <summary>
    /// Kills every process with this fixed name that has not exited, and ignores errors. It runs on
    /// each exit path of Load and at the end of the worker thread.
    /// </summary>
    public void CloseDocManage()
    {
        try
        {
            Process[] Processes = Process.GetProcessesByName("docmgt_websvr");
            foreach (Process prc in Processes)
            {
                if (prc.HasExited == false)
                {
                    prc.Kill();
                }
            }
        }
        catch (Exception)
        {
        }
    }

    /// <summary>
    /// Opens start.log in the startup folder for append, writes one timestamped line and closes it
    /// on every call. A failure shows a message box instead of throwing.
    /// </summary>
    private void WriteLog(string LogMsg)
    {
        try
        {
            StreamWriter Tw = new StreamWriter(Application.StartupPath + "\\start.log", true);
            Tw.WriteLine(DateTime.Now.ToString() + " Write Log Line In Setup : " + LogMsg);
            Tw.Flush();
            Tw.Close();
            Tw = null;
        }
        catch (Exception ex)
        {

            MessageBox.Show("Error on Unpacking the Server " + "\n\n" + ex.Message);
        }
    }

    /// <summary>
    /// The package is copied to HostApp.tmp and then to HostApp.zip, overwriting both. A copy
    /// failure is only logged, and reading goes on with whatever HostApp.zip exists. A read failure
    /// is recorded in ErrorMessages against zippath.
    /// </summary>
    void UnpackZip(string zippath)
    {
        try
        {
            WriteLog("Unpack Zip File ");
            try
            {
                IncrementPBar("Check Server Files", 10, 20);
                WriteLog("Determining If the file is a ZIP file ");
                File.Copy(zippath, Application.StartupPath + "\\HostApp.tmp", true);
                File.Copy(Application.StartupPath + "\\HostApp.tmp", Application.StartupPath + "\\HostApp.zip", true);
                WriteLog("Found the HostApp.zip file");
            }
            catch (Exception tx)
            {
                WriteLog("Exception Error In Unpack Zip File : " + tx.Message);
            }
            Ionic.Zip.ZipFile archive = Ionic.Zip.ZipFile.Read(Application.StartupPath + "\\HostApp.zip");
            // The maximum becomes the entry count plus 10, and PbarVal starts at 10 for the label.
            // With 5 entries the maximum is 15, and the labels read (11\5) through (15\5).
            ShowPBar(0, archive.Entries.Count + 10);
            archive.ZipError += new EventHandler<ZipErrorEventArgs>(Error);
            int PbarVal = 10;

            foreach (ZipEntry e in archive)
            {
                PbarVal += 1;
                try
                {
                    IncrementPBar("Please Wait..." + e.FileName + "(" + PbarVal.ToString() + "\\" + archive.Entries.Count.ToString() + ")", 1, 0);
                    // An entry that resolves outside the startup folder is recorded as a failure
                    // like any other, and the loop goes on with the next entry.
                    if (!IsInsideFolder(Application.StartupPath, e.FileName))
                    {
                        throw new IOException("Entry path is outside the extraction folder.");
                    }
                    e.Extract(Application.StartupPath, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently);
                }
                catch (Exception entryError)
                {

                    WriteLog("Error Unpack File Where File Folder is  : " + entryError.Message);
                    ErrorMessages = ErrorMessages + e.FileName + "  " + entryError.Message + Environment.NewLine;
                }
            }
            archive.Dispose();
            archive = null;
            MessageBox.Show("Unpack Complete Now Start Setup Procedure");
        }
        catch (Exception ex)
        {
            WriteLog("Exception Error In Unpack  Server : " + ex.Message);
            // Shown with the failed entries once the setup programs are started.
            ErrorMessages = ErrorMessages + zippath + "  " + ex.Message + Environment.NewLine;
        }
    }

    /// <summary>
    /// The root keeps exactly one trailing separator, so C:\app does not match C:\app2\x. For the
    /// entry "..\x.txt", the target is C:\x.txt, which does not start with C:\app\, so the result
    /// is false.
    /// </summary>
    private static bool IsInsideFolder(string baseDir, string entryName)
    {
        string root = Path.GetFullPath(baseDir).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) + Path.DirectorySeparatorChar;
        string target = Path.GetFullPath(Path.Combine(root, entryName));
        return target.StartsWith(root, StringComparison.OrdinalIgnoreCase);
    }

    /// <summary>
    /// Records the failing entry and sets Skip, so the library carries on with the remaining
    /// entries instead of stopping.
    /// </summary>
    private void Error(object sender, Ionic.Zip.ZipErrorEventArgs e)
    {
        try
        {
            WriteLog("Error While Unpack File : " + e.FileName);
            ErrorMessages = ErrorMessages + e.FileName + "  " + e.Exception.Message + Environment.NewLine;
            e.CurrentEntry.ZipErrorAction = Ionic.Zip.ZipErrorAction.Skip;
            WriteLog("Success  : " + e.FileName);
        }
        catch (Exception ex)
        {
            WriteLog("Exception From Error  : " + ex.Message);
        }
    }

    /// <summary>
    /// Null and DBNull give "". Strings and DateTime go through Convert.ToString, and bool gives
    /// "1" or "0". Numbers are rounded to at most ten decimals and reparsed, so 2.50m gives "2.5".
    /// Other types, and any exception, give "".
    /// </summary>
    public string NullCheckString(object NewVal)
    {
        
        try
        {
            if (NewVal is DBNull)
            {
                return "";
            }
            if (NewVal == null)
            {
                return "";
            }
            if (NewVal is string)
            {
                return Convert.ToString(NewVal);
            }
            if (NewVal is DateTime)
            {
                return Convert.ToString(NewVal);
            }
            if (NewVal is bool)
            {
                if ((bool)NewVal == true)
                {
                    return "1";
                }
                return "0";
            }
            if (NewVal is int || NewVal is decimal || NewVal is long || NewVal is double || NewVal is float || NewVal is short)
            {
                double Number = Convert.ToDouble(NewVal);
                string Formatted = Number.ToString("0.##########");
                double Parsed = double.Parse(Formatted);
                return Parsed.ToString();
            }
        }
        catch (Exception)
        {
            return "";
        }
        return "";
    }

    #endregion

    /// <summary>
    /// Only hides the window; closing is not cancelled.
    /// </summary>
    private void Frm_ProgressBar_FormClosing(System.Object sender, System.Windows.Forms.FormClosingEventArgs e)
    {
        this.Visible = false;
    }

    #region "Actual Unpack process Start on timer Event"

    Thread MyThread = null;
    /// <summary>
    /// The timer is disabled first so this runs once. The worker thread leaves the form's thread
    /// free to serve its Invoke calls for progress updates.
    /// </summary>
    private void _Timer1_Tick(System.Object sender, System.EventArgs e)
    {
        Timer1.Enabled = false;
        MyThread = new Thread(new ThreadStart(ProcessStart));
        MyThread.Priority = ThreadPriority.Highest;
        MyThread.Start();
    }

    /// <summary>
    /// Runs on the worker thread. Each program path is relative to the startup folder, and launch
    /// failures are ignored. Collected errors are shown before the fixed-name processes are closed.
    /// </summary>
    private void ProcessStart()
    {
        UnpackZip(AppDir);
        foreach (string P in ProgramsToStart)
        {

            try
            {
                IncrementPBar("Kill Some Opened Process (" + P + "........", 5, 40);
                Process.Start(Application.StartupPath + "\\" + P);
            }
            catch (Exception)
            {
            }
        }
        if (ErrorMessages.Trim() != "")
        {
            MessageBox.Show("SE regsvr32 Event Errors : " + Environment.NewLine + ErrorMessages, "Web-e-SE Self Extractor By Contoso", MessageBoxButtons.OK);
        }
        CloseDocManage();
    }

    private void ProgressBar1_Click(System.Object sender, System.EventArgs e)
    {

    }
    #endregion
    public void ShowPBar(int MinVal, int MaxVal)
    {
        // The unpack runs on a worker thread; the bar belongs to the form's thread.
        if (InvokeRequired) { Invoke(new Action(() => ShowPBar(MinVal, MaxVal))); return; }
        ProgressBar1.Minimum = MinVal;
        ProgressBar1.Maximum = MaxVal;
    }

    #region "Progress Bar Functions"
    /// <summary>
    /// A nonzero PbarValue sets an absolute value capped at Maximum; zero adds IncBy instead. For
    /// example, with Maximum 100, value 95 and IncBy 10, the result is 100. Zero itself cannot be
    /// set through this parameter.
    /// </summary>
    public void IncrementPBar(string Msg, int IncBy, int PbarValue = 0)
    {
        if (InvokeRequired) { Invoke(new Action(() => IncrementPBar(Msg, IncBy, PbarValue))); return; }
        Msglbl.Text = Msg;
        if (PbarValue != 0)
        {
            ProgressBar1.Value = Math.Min(PbarValue, ProgressBar1.Maximum);
        }
        else if (ProgressBar1.Value < ProgressBar1.Maximum)
        {
            ProgressBar1.Value = Math.Min(ProgressBar1.Value + IncBy, ProgressBar1.Maximum);
        }
        // Lets the label and bar repaint during Load, which runs on the form's thread without
        // returning to the message loop.
        Application.DoEvents();
    }

    /// <summary>
    /// Not marshalled through Invoke, so it must be called on the form's thread. A Valu outside
    /// Minimum to Maximum makes ProgressBar.Value throw.
    /// </summary>
    public void SetPBarValue(string Msg, int Valu)
    {
        Msglbl.Text = Msg;
        if (ProgressBar1.Value < ProgressBar1.Maximum)
        {
            ProgressBar1.Value = Valu;
        }
        else
        {
            ProgressBar1.Value = ProgressBar1.Maximum;
        }
        Application.DoEvents();
    }
    #endregion

}

}
