Imports System.IO
Imports System.Xml

''' <summary>
''' Runs one update pass after the form loads: the timer hands the work to a background worker,
''' which compares the downloaded and local XML manifests, backs up the listed files, copies and
''' extracts each package found newer, and then starts the application and ends the process. The
''' Boolean fields are shared state: comparelocalXML sets them and movefile reads them.
''' </summary>
Public Class frm_ClientUpdate
    ''' <summary>
    ''' Every flag starts False and is only ever set to True, by comparelocalXML, during one run.
    ''' </summary>
    Dim boolclient As Boolean = False
    Dim boolServer As Boolean = False
    Dim booldalc As Boolean = False
    Dim boolbll As Boolean = False
    Dim boolentity As Boolean = False
    Dim boolOtherUtil As Boolean = False
    Dim boolTemplets As Boolean = False
    Dim boolWebControlCS As Boolean = False
    Dim boolWebControl As Boolean = False
    Dim boolLiveUpdate As Boolean = False


    ''' <summary>
    ''' Appends one timestamped line to ClientUpdate.log beside the executable, opening and closing
    ''' the file on each call so every line reaches disk even though the worker ends the process
    ''' with End; any exception is swallowed so logging can never stop the update.
    ''' </summary>
    Public Sub WriteLog(ByVal MSG As String)
        Try
            Dim file As IO.StreamWriter
            file = New IO.StreamWriter(Application.StartupPath & "\ClientUpdate.log", True)
            file.WriteLine(Date.Now.ToString & " : " & MSG)
            file.Close()
            file.Dispose()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Deletes the whole log; errors are ignored, so an undeletable log is simply appended to.
    ''' </summary>
    Private Sub ClearLog()
        Try
            If IO.File.Exists(Application.StartupPath & "\ClientUpdate.log") Then
                IO.File.Delete((Application.StartupPath & "\ClientUpdate.log"))
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frm_ClientUpdate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Removing the failure marker at start means any CUFail.txt found after this run was
        ' written by this run's failed movefile.
        If File.Exists(Application.StartupPath & "\CUFail.txt") Then
            Try
                File.Delete(Application.StartupPath & "\CUFail.txt")
            Catch ex As Exception

            End Try
        End If
        ' The entry written here is deleted with the log on the next line, so this run's log
        ' effectively starts with the worker's entries.
        WriteLog("ClearLog")
        ClearLog()

        Try
            ' Creation errors are ignored; if the folder is still missing, the first package copy
            ' in movefile fails, is logged and returns False.
            If Not Directory.Exists(LocalUpdateFolder) Then
                Directory.CreateDirectory(LocalUpdateFolder)
                File.SetAttributes(LocalUpdateFolder, FileAttributes.Normal)
            End If
        Catch ex As Exception
        End Try
        ' Starting the timer instead of working inside Load lets the form finish loading and show
        ' before the update begins.
        Timer1.Enabled = True
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' For each flagged package, in a fixed order, copies its zip from LTempFolder into
    ''' LocalUpdateFolder (overwriting) and then extracts the LTempFolder copy over the startup
    ''' folder. The first failed copy logs and returns False, leaving earlier packages already
    ''' extracted and later ones untouched. Extraction problems never change the result, because
    ''' unpack runs under On Error Resume Next. With no flags set, only the manifest is copied.
    ''' </summary>
    Private Function movefile() As Boolean
        Dim TmpDir As New IO.DirectoryInfo(TempFolder)

        ' The result defaults to True, so only an explicit Return False reports failure to the
        ' worker.
        movefile = True
        If boolclient Then
            Try
                IO.File.Copy(LTempFolder & "WGST.zip", LocalUpdateFolder & "WGST.zip", True)

            Catch ex As Exception
                WriteLog(ex.Message.ToString & ":movefile - WGST.zip")

                Return False

            End Try
            ' Extraction reads the zip in LTempFolder, not the copy just placed in
            ' LocalUpdateFolder.
            unpack(LTempFolder & "WGST.zip", Application.StartupPath)
            Application.DoEvents()
        End If
        If boolServer Then
            Try
                IO.File.Copy(LTempFolder & "WGSTSRV.zip", LocalUpdateFolder & "WGSTSRV.zip", True)

            Catch ex As Exception
                WriteLog(ex.Message.ToString & ":movefile - WGSTSRV.zip")

                Return False

            End Try
            unpack(LTempFolder & "WGSTSRV.zip", Application.StartupPath)
            Application.DoEvents()
        End If
        If booldalc Then
            Try
                IO.File.Copy(LTempFolder & "GSTDALC.zip", LocalUpdateFolder & "GSTDALC.zip", True)

            Catch ex As Exception
                WriteLog(ex.Message.ToString & ":movefile - GSTDALC.zip")

                Return False

            End Try
            unpack(LTempFolder & "GSTDALC.zip", Application.StartupPath)
            Application.DoEvents()
        End If
        If boolbll Then
            Try
                IO.File.Copy(LTempFolder & "GSTBLL.zip", LocalUpdateFolder & "GSTBLL.zip", True)

            Catch ex As Exception
                WriteLog(ex.Message.ToString & ":movefile - GSTBLL.zip")

                Return False
            End Try
            unpack(LTempFolder & "GSTBLL.zip", Application.StartupPath)
            Application.DoEvents()
        End If
        If boolentity Then
            Try
                IO.File.Copy(LTempFolder & "GSTEntity.zip", LocalUpdateFolder & "GSTEntity.zip", True)

            Catch ex As Exception
                WriteLog(ex.Message.ToString & ":movefile - GSTEntity.zip")

                Return False
            End Try
            unpack(LTempFolder & "GSTEntity.zip", Application.StartupPath)
            Application.DoEvents()
        End If

        If boolOtherUtil Then
            Try
                IO.File.Copy(LTempFolder & "OtherUtil.zip", LocalUpdateFolder & "OtherUtil.zip", True)

            Catch ex As Exception
                WriteLog(ex.Message.ToString & ":movefile - OtherUtil.zip")

                Return False
            End Try
            unpack(LTempFolder & "OtherUtil.zip", Application.StartupPath)
            Application.DoEvents()
        End If

        If boolTemplets Then
            Try
                IO.File.Copy(LTempFolder & "templets.zip", LocalUpdateFolder & "templets.zip", True)

            Catch ex As Exception
                WriteLog(ex.Message.ToString & ":movefile - templets.zip")

                Return False
            End Try
            unpack(LTempFolder & "templets.zip", Application.StartupPath)
            Application.DoEvents()
        End If
        If boolWebControlCS Then
            Try
                IO.File.Copy(LTempFolder & "WebControlCS.zip", LocalUpdateFolder & "WebControlCS.zip", True)

            Catch ex As Exception
                WriteLog(ex.Message.ToString & ":movefile - WebControlCS.zip")

                Return False
            End Try
            unpack(LTempFolder & "WebControlCS.zip", Application.StartupPath)
            Application.DoEvents()
        End If
        If boolWebControl Then
            Try
                IO.File.Copy(LTempFolder & "WebControl.zip", LocalUpdateFolder & "WebControl.zip", True)

            Catch ex As Exception
                WriteLog(ex.Message.ToString & ":movefile - WebControl.zip")

                Return False
            End Try
            unpack(LTempFolder & "WebControl.zip", Application.StartupPath)
            Application.DoEvents()
        End If
        If boolLiveUpdate Then
            Try
                IO.File.Copy(LTempFolder & "DALNOVO.zip", LocalUpdateFolder & "DALNOVO.zip", True)

            Catch ex As Exception
                WriteLog(ex.Message.ToString & ":movefile1 - DALNOVO.zip")

                Return False
            End Try
            unpack(LTempFolder & "DALNOVO.zip", Application.StartupPath)
            Application.DoEvents()
        End If

        ' The manifest is copied only after every flagged package copied, so a failed pass leaves
        ' the Config manifest at its old revision and the next run sees the same difference again.
        If System.IO.File.Exists(LTempFolder & xmlFileName) Then
            ' A failed delete is ignored because the following Copy overwrites anyway; only a
            ' failed Copy stops the pass.
            If IO.File.Exists(LocalUpdateFolder & xmlFileName) Then
                Try
                    IO.File.Delete((LocalUpdateFolder & xmlFileName))
                Catch ex As Exception

                End Try
            End If
            Try
                IO.File.Copy(LTempFolder & xmlFileName, LocalUpdateFolder & xmlFileName, True)
            Catch ex As Exception
                WriteLog(ex.Message.ToString & ":movefile - " & xmlFileName)

                Return False
            End Try
            ' The Config copy is the file comparelocalXML reads as the local manifest on the next
            ' run.
            If IO.File.Exists(Application.StartupPath & "\Config\" & xmlFileName) Then
                Try
                    IO.File.Delete((Application.StartupPath & "\Config\" & xmlFileName))
                Catch ex As Exception

                End Try
            End If
            Try
                IO.File.Copy(LTempFolder & xmlFileName, Application.StartupPath & "\Config\" & xmlFileName, True)
            Catch ex As Exception
                WriteLog(ex.Message.ToString & ":movefile -" & xmlFileName & " To Config")

                Return False
            End Try
        End If
    End Function

    ''' <summary>
    ''' Extracts every entry of the zip under InstallDir, copying each in chunks of up to 2048
    ''' bytes. Because of On Error Resume Next a failing statement is skipped and the next runs, so
    ''' a bad entry can leave a partial or empty file, the loop continues, and nothing is reported
    ''' to movefile.
    ''' </summary>
    Private Sub unpack(ByVal tempFile As String, ByVal InstallDir As String)
        On Error Resume Next
        Dim iCount As Integer
        ' VB array bounds are upper indexes, so this holds 2049 bytes; each Read asks for at most
        ' BuffSize, which always fits.
        Dim strData(2048) As Byte
        Dim outFile As FileStream
        Dim inFile As Stream
        Dim BuffSize As Integer = 2048
        Dim myWebZipFile As Web.Ziper.Zip.WebZipFile = _
                New Web.Ziper.Zip.WebZipFile(tempFile)
        For Each zipEntry As Web.Ziper.Zip.WebZipEntry In myWebZipFile
            Dim targetPath As String = ResolveEntryPath(InstallDir, zipEntry.Name.ToString)
            ' Nothing means the entry resolves outside InstallDir, to InstallDir itself, or to an
            ' invalid path; it is logged and skipped.
            If targetPath Is Nothing Then
                WriteLog("unpack - skipped entry " & zipEntry.Name.ToString)
                Continue For
            End If
            ' For a directory entry such as "bin\" the resolved path keeps its trailing separator,
            ' so GetDirectoryName yields that folder itself; it is created here and the next line
            ' skips it without opening a stream.
            Directory.CreateDirectory(Path.GetDirectoryName(targetPath))
            If targetPath.EndsWith("\") OrElse targetPath.EndsWith("/") Then Continue For
            inFile = myWebZipFile.GetInputStream(zipEntry)
            outFile = File.Create(targetPath)

            ' Copies until Read returns 0 at the end of the entry's data.
            Do
                ' A read that fails (On Error Resume Next) leaves this 0, which ends the loop
                iCount = 0
                iCount = inFile.Read(strData, 0, BuffSize)
                If iCount > 0 Then
                    outFile.Write(strData, 0, iCount)

                Else

                    Exit Do

                End If
            Loop
            outFile.Close()
            inFile.Close()
        Next

        myWebZipFile.Close()
        myWebZipFile = Nothing
    End Sub

    ''' <summary>
    ''' Returns the full target path for an entry only when it lies strictly inside InstallDir,
    ''' compared case-insensitively. Example with InstallDir "C:\App": base becomes "C:\App\", entry
    ''' "bin\a.dll" gives "C:\App\bin\a.dll" and is returned, while "..\x.dll" gives "C:\x.dll" and
    ''' returns Nothing. Any exception from GetFullPath also returns Nothing.
    ''' </summary>
    Private Function ResolveEntryPath(ByVal InstallDir As String, ByVal entryName As String) As String
        Try
            ' Trimming then appending one backslash makes "C:\App" and "C:\App\\" both "C:\App\",
            ' and the trailing separator stops a sibling such as "C:\AppOld\x" from passing the
            ' prefix test.
            Dim basePath As String = Path.GetFullPath(InstallDir.TrimEnd("\"c, "/"c) & "\")
            Dim target As String = Path.GetFullPath(basePath & entryName)
            ' The length test rejects entries that resolve to the base folder itself, such as an
            ' empty name or ".".
            If target.Length > basePath.Length AndAlso target.StartsWith(basePath, StringComparison.OrdinalIgnoreCase) Then
                Return target
            End If
        Catch ex As Exception
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns True when the downloaded manifest's revision is newer than the local Config
    ''' manifest's, and then flags each package whose downloaded value is larger. Revisions compare
    ''' as the pair (max, min): local 3/7 against remote 3/9 is newer, local 4/0 against remote 3/9
    ''' is not. Failure to load either file returns False; a missing tag or unparsable number throws
    ''' out of this function, which ends the worker's DoWork before RunApplication is reached.
    ''' </summary>
    Private Function comparelocalXML() As Boolean
        Dim LocalFilename As String = Application.StartupPath & "\Config\" & xmlFileName
        Dim FTPFilename As String = LTempFolder & xmlFileName

        Dim xmlnodelis As XmlNodeList
        Dim pastRevNode As XmlNodeList
        Dim docFTP As New XmlDocument
        Dim docLocal As New XmlDocument
        Dim maxrevFPT, maxrevLocal As Integer
        Dim minrevFPT, minrevLocal As Integer
        Dim ChckSumFTP, ChckSumLocal As Double

        Try
            docFTP.Load(FTPFilename)
        Catch ex As Exception
            WriteLog(ex.Message.ToString & ":comparelocalXML1")
            Return False
        End Try
        Try
            docLocal.Load(LocalFilename)
        Catch ex As Exception
            WriteLog(ex.Message.ToString & ":comparelocalXML2")
            Return False
        End Try


        ' Only the first element with each tag name is read, wherever it sits in the document.
        pastRevNode = docFTP.GetElementsByTagName("maxrevisionno")
        maxrevFPT = Integer.Parse(pastRevNode(0).InnerText)
        pastRevNode = docFTP.GetElementsByTagName("minrevisionno")
        minrevFPT = Integer.Parse(pastRevNode(0).InnerText)

        xmlnodelis = docLocal.GetElementsByTagName("maxrevisionno")
        maxrevLocal = Integer.Parse(xmlnodelis(0).InnerText)
        xmlnodelis = docLocal.GetElementsByTagName("minrevisionno")
        minrevLocal = Integer.Parse(xmlnodelis(0).InnerText)

        'Checksum
        If maxrevLocal < maxrevFPT Or (maxrevLocal = maxrevFPT And minrevLocal < minrevFPT) Then
            ' Each package is checked independently, so any subset of the ten flags can end up
            ' set.
            pastRevNode = docFTP.GetElementsByTagName("client")
            ChckSumFTP = Double.Parse(pastRevNode(0).InnerText)
            xmlnodelis = docLocal.GetElementsByTagName("client")
            ChckSumLocal = Double.Parse(xmlnodelis(0).InnerText)

            ' Only a strictly larger downloaded value flags the package; an equal or lower one
            ' leaves it in place.
            If ChckSumFTP > ChckSumLocal Then
                boolclient = True
            End If
            pastRevNode = docFTP.GetElementsByTagName("server")
            ChckSumFTP = Double.Parse(pastRevNode(0).InnerText)
            xmlnodelis = docLocal.GetElementsByTagName("server")
            ChckSumLocal = Double.Parse(xmlnodelis(0).InnerText)

            If ChckSumFTP > ChckSumLocal Then
                boolServer = True
            End If
            pastRevNode = docFTP.GetElementsByTagName("dalc")
            ChckSumFTP = Double.Parse(pastRevNode(0).InnerText)
            xmlnodelis = docLocal.GetElementsByTagName("dalc")
            ChckSumLocal = Double.Parse(xmlnodelis(0).InnerText)

            If ChckSumFTP > ChckSumLocal Then
                booldalc = True
            End If

            pastRevNode = docFTP.GetElementsByTagName("entity")
            ChckSumFTP = Double.Parse(pastRevNode(0).InnerText)
            xmlnodelis = docLocal.GetElementsByTagName("entity")
            ChckSumLocal = Double.Parse(xmlnodelis(0).InnerText)

            If ChckSumFTP > ChckSumLocal Then
                boolentity = True
            End If
            pastRevNode = docFTP.GetElementsByTagName("bll")
            ChckSumFTP = Double.Parse(pastRevNode(0).InnerText)
            xmlnodelis = docLocal.GetElementsByTagName("bll")
            ChckSumLocal = Double.Parse(xmlnodelis(0).InnerText)

            If ChckSumFTP > ChckSumLocal Then
                boolbll = True
            End If

            pastRevNode = docFTP.GetElementsByTagName("webcontrolcs")
            ChckSumFTP = Double.Parse(pastRevNode(0).InnerText)
            xmlnodelis = docLocal.GetElementsByTagName("webcontrolcs")
            ChckSumLocal = Double.Parse(xmlnodelis(0).InnerText)

            If ChckSumFTP > ChckSumLocal Then
                boolWebControlCS = True
            End If
            pastRevNode = docFTP.GetElementsByTagName("webcontrol")
            ChckSumFTP = Double.Parse(pastRevNode(0).InnerText)
            xmlnodelis = docLocal.GetElementsByTagName("webcontrol")
            ChckSumLocal = Double.Parse(xmlnodelis(0).InnerText)

            If ChckSumFTP > ChckSumLocal Then
                boolWebControl = True
            End If
            pastRevNode = docFTP.GetElementsByTagName("templets")
            ChckSumFTP = Double.Parse(pastRevNode(0).InnerText)
            xmlnodelis = docLocal.GetElementsByTagName("templets")
            ChckSumLocal = Double.Parse(xmlnodelis(0).InnerText)

            If ChckSumFTP > ChckSumLocal Then
                boolTemplets = True
            End If
            pastRevNode = docFTP.GetElementsByTagName("GSTliveupdate")
            ChckSumFTP = Double.Parse(pastRevNode(0).InnerText)
            xmlnodelis = docLocal.GetElementsByTagName("GSTliveupdate")
            ChckSumLocal = Double.Parse(xmlnodelis(0).InnerText)

            If ChckSumFTP > ChckSumLocal Then
                boolLiveUpdate = True
            End If

            pastRevNode = docFTP.GetElementsByTagName("otherutil")
            ChckSumFTP = Double.Parse(pastRevNode(0).InnerText)
            xmlnodelis = docLocal.GetElementsByTagName("otherutil")
            ChckSumLocal = Double.Parse(xmlnodelis(0).InnerText)

            If ChckSumFTP > ChckSumLocal Then
                boolOtherUtil = True
            End If
            ' True is returned once the revision is newer even if no flag was set, so movefile
            ' still refreshes the manifest.
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' The timer is disabled first so it fires once; calling RunWorkerAsync again while the worker
    ''' is busy would throw.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        BackgroundWorker1.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' The order matters: the backup is taken before movefile overwrites anything, and RollBack
    ''' restores it only when movefile returns False. RunApplication runs whether or not an update
    ''' happened, and the pass then ends the whole process.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        WriteLog("CloseApplication")
        CloseApplication()
        WriteLog("comparelocalXML")
        If comparelocalXML() Then
            WriteLog("CreateBackup")
            CreateBackup()
            WriteLog("movefile")
            If movefile() Then
                If File.Exists(Application.StartupPath & "\CUFail.txt") Then
                    Try
                        File.Delete(Application.StartupPath & "\CUFail.txt")
                    Catch ex As Exception

                    End Try
                End If
            Else
                ' The marker is written before RollBack, so it exists even if restoring some files
                ' fails.
                File.WriteAllText(Application.StartupPath & "\CUFail.txt", "")
                RollBack()
            End If

        End If
        WriteLog("RunApplication")
        Call RunApplication()
        ' End on the next line stops the process immediately, without closing forms normally.
        Application.DoEvents()
        End
    End Sub
    ''' <summary>
    ''' Copies every top-level file in BackupFolder back over the installation: a file whose name
    ''' matches xmlFileName, ignoring case and surrounding spaces, goes to Config, and every other
    ''' file goes to the startup folder. Each failure is logged and the loop continues with the next
    ''' file.
    ''' </summary>
    Private Sub RollBack()
        Dim BackupDir As New IO.DirectoryInfo(BackupFolder)

        For Each dia As FileInfo In BackupDir.GetFiles()
            Try
                If (dia.Name.Trim.ToLower = xmlFileName.ToLower) Then
                    File.Copy(dia.FullName, Application.StartupPath & "\Config\" & dia.Name, True)
                Else
                    File.Copy(dia.FullName, Application.StartupPath & "\" & dia.Name, True)
                End If
            Catch ex As Exception
                WriteLog(ex.ToString & " ->RollBack_" & dia.Name)

            End Try
        Next
    End Sub
    ''' <summary>
    ''' Recreates BackupFolder empty, then copies each listed file that exists under ApplicationPath
    ''' and finally the Config manifest into it. Emptying the folder first matters because File.Copy
    ''' without overwrite throws when the target exists. Each failure is logged and skipped, so the
    ''' backup can be partial.
    ''' </summary>
    Private Sub CreateBackup()
        Try
            WriteLog("Creating " & ProjectName & " Backup Folder")

            If IO.Directory.Exists(BackupFolder) Then
                IO.Directory.Delete(BackupFolder, True)
                IO.Directory.CreateDirectory(BackupFolder)
                File.SetAttributes(BackupFolder, FileAttributes.Normal)
            Else
                IO.Directory.CreateDirectory(BackupFolder)
                File.SetAttributes(BackupFolder, FileAttributes.Normal)
            End If
        Catch ex As Exception
            WriteLog(ex.ToString & " ->CreateBackup_" & ProjectName)
        End Try
        ' Names are concatenated directly onto ApplicationPath and BackupFolder, so those folders
        ' must end with a separator for the paths to be correct.
        For Each filetoupdate As String In ListoffileforBackup
            Try
                WriteLog("Creating " & filetoupdate & " Backup")
                If IO.File.Exists(ApplicationPath & filetoupdate) Then
                    IO.File.Copy(ApplicationPath & filetoupdate, BackupFolder & filetoupdate)
                End If
            Catch ex As Exception
                WriteLog(ex.ToString & " ->CreateBackup_" & filetoupdate)
            End Try
        Next

        Try
            WriteLog("Creating " & xmlFileName & " Backup")
            If IO.File.Exists(Application.StartupPath & "\Config\" & xmlFileName) Then
                IO.File.Copy(Application.StartupPath & "\Config\" & xmlFileName, BackupFolder & xmlFileName)
            End If

        Catch ex As Exception
            WriteLog(ex.ToString & " ->CreateBackup_" & xmlFileName)
        End Try

    End Sub
End Class
