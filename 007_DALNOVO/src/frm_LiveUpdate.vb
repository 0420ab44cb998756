Imports System.Threading
Imports System.Net
Imports System.IO
Imports Web.Ziper.Zip
Imports System.Xml
Imports WebtelDownload
Imports WebtelDownload.Core
Imports WebtelDownload.Core.Extensions
Imports WebtelDownload.Extension.Protocols
Imports WebtelDownload.Ext.Protocols
''' <summary>
''' Checks a server for newer component packages, downloads the ones that changed, backs up the
''' installed files, unpacks the packages into the startup folder and then calls the
''' ApplicationModule routines named for running the application and closing this updater, restoring
''' the backup when the install step fails. On load a BackgroundWorker runs DownloadUpdatexml to
''' fetch the server's version XML into TempFolder. Its completion handler calls compareXML, which
''' sets one boolean flag and adds one list row per component to update, then enables Timer1. The
''' tick calls loadData, which downloads each flagged zip through Download, accepts it only if its
''' size matches the size the downloader reported, and then runs CreateBackup, movefile and
''' movefileLocal. The revision fields, flags, progress counters and CurentDLFPath are form state
''' shared by these steps, so they must run in that order on one form instance.
''' </summary>
Public Class frm_LiveUpdate
    ''' <summary>
    ''' Shared loop counter: CheckedListview uses this field, not a local, as its For variable.
    ''' </summary>
    Private i As Integer = 0
    Private taketime As Integer
    ''' <summary>
    ''' _oStream, _oFile, _iTotalBytes and _oWebClient hold the state of the stream-based transfer
    ''' in AsynDownload: the network stream read from, the file written to, the running byte total
    ''' and the client disposed at end of stream.
    ''' </summary>
    Private _oStream As IO.Stream
    Private _oFile As System.IO.FileStream
    ''' <summary>
    ''' True when no transfer is in flight; loadData clears it before each package download, and
    ''' AsynDownload and addErrorExit set it back.
    ''' </summary>
    Private recived As Boolean = True
    Private _iTotalBytes As Integer
    Private _oWebClient As System.Net.WebClient
    ''' <summary>
    ''' 8192-byte buffer (indices 0 to 8191), matching the count passed to each BeginRead in
    ''' AsynDownload.
    ''' </summary>
    Private _DataBuffer(8191) As Byte
    ''' <summary>
    ''' Copy of the installed revision pair, set only on compareXML's comparison path.
    ''' </summary>
    Private glb_RevisionNo As Integer = 0
    Private glb_TokenNo As Integer = 0
    ''' <summary>
    ''' RevisionS/TokenS hold the server's maxrevisionno and minrevisionno, RevisionC/TokenC the
    ''' installed pair; compareXML fills them and Timer1_Tick compares them again before calling
    ''' loadData.
    ''' </summary>
    Private RevisionS As Integer = 0
    Private TokenS As Integer = 0
    Private RevisionC As Integer = 0
    Private TokenC As Integer = 0
    ''' <summary>
    ''' One flag per component package: compareXML sets a flag True to queue that package, and
    ''' loadData sets it back to False once the package has been attempted, whether it succeeded or
    ''' not.
    ''' </summary>
    Private boolclient As Boolean = False
    Private boolControlar As Boolean = False
    Private boolbll As Boolean = False
    Private booldalc As Boolean = False
    Private boolentity As Boolean = False
    Private boolWebControlCS As Boolean = False
    Private boolWebControlVB As Boolean = False
    Private boolServer As Boolean = False
    Private boolupdatedatabase As Boolean = False
    Private boolLiveUpdate As Boolean = False
    Private boolOtherUtil As Boolean = False
    Private boolDbSript As Boolean = False
    Private boolTemplet As Boolean = False
    Private IsClosed As Boolean = False
    ''' <summary>
    ''' True from the start of movefile until loadData's move block finishes or fails; FormClosing
    ''' restores the backup only while it is set.
    ''' </summary>
    Private IsMove As Boolean = False
    ''' <summary>
    ''' Last list row ticked by CheckedListview, kept so it can be scrolled to the top of the list.
    ''' </summary>
    Private TopItem As ListViewItem
    ''' <summary>
    ''' Size in bytes reported by the downloader for the current package; loadData compares it with
    ''' the saved file's length to accept the download, so it is reset to 0 before each package.
    ''' </summary>
    Private _iContentLength As Long = 0
    ''' <summary>
    ''' Delegates used to run VersionInfo and DisplayBar on the form's thread through Invoke or
    ''' BeginInvoke.
    ''' </summary>
    Private Delegate Sub VersionInfoInvoker()
    Private Delegate Sub BarInvoker(ByVal KbCount As Integer)
    ''' <summary>
    ''' Local path of the package being downloaded; each downlode* function sets it and loadData
    ''' reads it to measure the saved file.
    ''' </summary>
    Private CurentDLFPath As String = ""
    ''' <summary>
    ''' Protocol extensions for the download library, built in the Load handler before any download
    ''' starts.
    ''' </summary>
    Private extensions As List(Of IExtension)


    ''' <summary>
    ''' Clears the previous run's log, titles the form and registers the download protocol
    ''' extension; setup errors are swallowed, so the background worker is started in every case.
    ''' </summary>
    Private Sub frm_LiveUpdate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ClearLog()
            lblInfo.Text = ""
            Me.Text = ProjectVersion
            'support for HTTP and FTP download
            'make a list of all extensions
            extensions = New List(Of IExtension)
            'the extensions are autoconfigured by the library
            'all you need is to instantiate them
            'you can also do some initialization if the extension requires it
            extensions.Add(New HttpFtpProtocolExtension())
        Catch ex As Exception
            'doNothing
        End Try
        ' DownloadUpdatexml now runs on a worker thread; the flow continues in
        ' bkwstart_RunWorkerCompleted once it ends.
        bkwstart.RunWorkerAsync()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Shows the server revision pair as a version string; for RevisionS = 4 and TokenS = 2 the
    ''' label reads "( Download version 4.2 )".
    ''' </summary>
    Private Sub VersionInfo()
        Me.lbl_Update.Visible = True
        Me.lbl_Update.Text = "( Download version " & RevisionS.ToString & "." & TokenS.ToString & " )"
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Downloads one package synchronously on the calling thread: it applies the proxy settings,
    ''' registers the transfer with DownloadManager, waits until the remote size is known, then
    ''' polls the transferred byte count into the progress bar until the downloader reports Paused
    ''' or Finished. _iContentLength is left holding the remote size so loadData can check the saved
    ''' file against it. Every failure is caught and logged, so callers never see an exception from
    ''' here.
    ''' </summary>
    Private Sub Download(ByVal sUrl As String, ByVal sFilePath As String)

        Dim proxy As String = ""
        Dim proxyPort As Int32 = 0
        Dim proxyUserName As String = ""
        Dim proxyPassword As String
        proxyPassword = ""

        Try

            WriteLog("Fetching Proxy Sttings")
            'fetching proxy settings
            getproxySetting(Application.StartupPath, proxy, proxyPort, proxyUserName, proxyPassword)
            'setting proxy for download(LAN or WAN proxy both)
            'below if-condition confirms whether to write proxy or remove it
            Dim pl As New ProxyLAN
            ' Both a host and a port above 0 are needed; a host with port 0 resets to no proxy.
            If (proxy.Length > 0 And proxyPort > 0) Then
                WriteLog("proxy = " & proxy.ToString & vbNewLine & "port = " & proxyPort.ToString & vbNewLine & "Uid = " & proxyUserName & vbNewLine & "Pwd = ********")
                pl.setProxy(proxy, proxyPort, proxyUserName, proxyPassword)
            Else
                pl.ResetProxy()
            End If
        Catch ex As Exception
            'nothing : if failed to detect proxy then downlode on blank proxy(just like normal case)
        End Try
        'setting proxy process end here


        ' you have to allow that kind of server values
        ' "Expect:100-continue"
        ServicePointManager.Expect100Continue = False

        Try
            'create downloader(intially paused)
            Dim rl As New ResourceLocation
            rl.URL = sUrl
            Dim dl As Downloader = DownloadManager.Instance.Add_BackGround(rl, Nothing, sFilePath, 25, True)
            ' One-second pause before the first poll so the downloader has time to start.
            System.Threading.Thread.Sleep(1000)
            ' Polls once a second; the loop also ends if the downloader has already stopped, and
            ' then RemoteFileInfo can still be Nothing, so the next line throws into the outer
            ' Catch and _iContentLength stays 0, which makes loadData reject the package.
            While (True)
                'loop till filesize is obtained from the downloader
                System.Threading.Thread.Sleep(1000)
                If (dl.State = DownloaderState.Paused Or dl.State = DownloaderState.Finished) Then
                    'download can get complete/exited in between the beginning and here ,handle it
                    Exit While
                End If
                If (dl.RemoteFileInfo IsNot Nothing) Then
                    'filesize is known
                    Exit While
                End If
            End While
            'download size of remote file to progressbar size for "comfortable estimation of file size to user."
            Me.ProgressBar1.Maximum = CInt(dl.RemoteFileInfo.FileSize) \ 1024
            _iContentLength = dl.RemoteFileInfo.FileSize


            ' Busy-polls on this thread, calling DoEvents on each pass so the form keeps
            ' repainting and handling input while the download runs.
            While (True)
                Try
                    'show the progress of downlaod in the bar(by polling)
                    ProgressBar1.Value = CInt(dl.Transfered) \ 1024
                    Application.DoEvents()
                    Me.Text = "LiveUpdate ( " & ProgressBar1.Value & " Of " & ProgressBar1.Maximum & " KB Downloaded)"
                    'check for exit conditions
                    'if download complete or stoped(paused) then exit
                    If (dl.State = DownloaderState.Paused Or dl.State = DownloaderState.Finished) Then
                        Exit While
                    End If
                Catch ex As Exception
                    'the transferred size exceeded the maximum, so stretch the bar to it
                    ProgressBar1.Maximum = CInt(dl.Transfered) \ 1024
                End Try
            End While
            ' Logs the part of the URL after the last '/', e.g. "GSTBLL.zip" for a URL ending in
            ' /GSTBLL.zip.
            WriteLog(sUrl.ToString.Substring(sUrl.LastIndexOf("/") + 1).ToString & " Download Complete")

        Catch ex As Exception
            'the downlaod failed so write to log
            WriteLog(ex.Message.ToString & ":Download")
        End Try

    End Sub

    ''' <summary>
    ''' Callback for an asynchronous read on _oStream: it completes the pending read, appends the
    ''' bytes to _oFile, reports the running total to DisplayBar on the form thread and starts the
    ''' next read with itself as callback, so the chain continues until a read returns no bytes.
    ''' </summary>
    Private Sub AsynDownload(ByVal ar As System.IAsyncResult)

        Dim byteCount As Integer
        Try
            byteCount = _oStream.EndRead(ar)
            ' A 0-byte read means end of stream, so the stream, file and client are closed and
            ' recived is set to signal that the transfer ended.
            If byteCount < 1 Then
                _oStream.Close()
                _oFile.Close()
                _oWebClient.Dispose()
                recived = True
                Exit Sub
            End If

            _iTotalBytes += byteCount
            _oFile.Write(_DataBuffer, 0, byteCount)

            Dim params(0) As Object
            params(0) = _iTotalBytes
            ' The callback runs off the form's thread, so the bar update goes through Invoke,
            ' which blocks until DisplayBar has run.
            Invoke(New BarInvoker(AddressOf DisplayBar), params)
            _oStream.BeginRead(_DataBuffer, 0, 8192, AddressOf AsynDownload, Nothing)
        Catch ex As Exception
            ' Any error also sets recived, ending the transfer the same way as a normal end of
            ' stream.
            recived = True
        End Try

    End Sub

    ''' <summary>
    ''' Updates the bar only while the KB count stays strictly below Maximum; with Maximum 5120, a
    ''' total of 5,242,880 bytes (5120 KB) is skipped, and the title shows the same KB pair as the
    ''' bar.
    ''' </summary>
    Private Sub DisplayBar(ByVal byteCount As Integer)

        If (Me.ProgressBar1.Maximum > byteCount \ 1024) Then
            Me.ProgressBar1.Value = byteCount \ 1024
            Me.Refresh()
            Me.Text = ProjectVersion & " ( " & ProgressBar1.Value & " Of " & ProgressBar1.Maximum & " KB Downloaded)"
        End If
    End Sub

    ''' <summary>
    ''' Extracts every entry of a zip file into InstallDir, creating sub-folders as needed and
    ''' overwriting existing files. Because of On Error Resume Next, a failing statement neither
    ''' stops the method nor reaches the caller; execution continues at the next statement.
    ''' </summary>
    Private Sub unpack(ByVal tempFile As String, ByVal InstallDir As String)
        'Unzip the downloaded file
        On Error Resume Next

        ' This shows how to iterate through the entries in the zip file
        Dim pBuffer(2048) As Byte ' DataBuffer
        Dim pBlockSize As Integer = 2048
        Dim pFileStream As FileStream
        Dim pStream As System.IO.Stream
        Dim pTotalRead As Integer

        ' open the file
        Dim pFile As New WebZipFile(tempFile)

        ' and iterate through the contents
        Dim pEnumerator As System.Collections.IEnumerator = pFile.GetEnumerator
        Dim pEntry As WebZipEntry
        While pEnumerator.MoveNext
            pEntry = CType(pEnumerator.Current, WebZipEntry)

            ' get a stream of the decompressed text
            pStream = pFile.GetInputStream(pEntry)

            ' Entry names are joined onto InstallDir, and IsPathInside rejects names that resolve
            ' outside it, such as "..\x.dll".
            Dim pTargetPath As String = InstallDir & "\" & pEntry.Name.ToString
            If Not IsPathInside(InstallDir, pTargetPath) Then
                WriteLog(pEntry.Name.ToString & " skipped : unpack")
                Continue While
            End If

            ' Creates the entry's parent folder; for a folder entry such as "bin/" this creates
            ' the folder itself, and the next line then skips it because there is no data to
            ' write.
            Directory.CreateDirectory(Path.GetDirectoryName(pTargetPath))
            If pTargetPath.EndsWith("/") OrElse pTargetPath.EndsWith("\") Then Continue While
            ' File.Create truncates an existing file, so an installed file is replaced by the
            ' packaged one.
            pFileStream = System.IO.File.Create(pTargetPath)

            ' read until there is no data left
            Do

                ' Read returns 0 at the end of the entry, which ends the copy loop.
                pTotalRead = pStream.Read(pBuffer, 0, pBlockSize)
                If pTotalRead > 0 Then
                    pFileStream.Write(pBuffer, 0, pTotalRead)

                Else
                    ' exit the read loop
                    Exit Do
                End If

            Loop
            ' You should close the stream when your done with it
            pFileStream.Close()
        End While
        ' Disposes the enumerator when it supports it, then closes the archive so the zip file is
        ' no longer held open.
        If TypeOf pEnumerator Is IDisposable Then TryCast(pEnumerator, IDisposable).Dispose()
        pFile.Close()
        pFile = Nothing

    End Sub

    ''' <summary>
    ''' Resolves both paths and checks that the target begins with the base folder plus a trailing
    ''' separator, compared case-insensitively. The separator keeps a sibling such as C:\App2\x.dll
    ''' from matching the base C:\App. Any path error, such as illegal characters, returns False, so
    ''' unpack skips that entry.
    ''' </summary>
    Private Function IsPathInside(ByVal baseDir As String, ByVal target As String) As Boolean
        Try
            Dim basePath As String = Path.GetFullPath(baseDir & "\")
            Dim fullTarget As String = Path.GetFullPath(target)
            Return fullTarget.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Fills the four ByRef values from root/name, root/port, root/username and root/password in
    ''' Settings\proxySetting.xml under path. Each node is read in its own Try, so a missing node
    ''' (SelectSingleNode returns Nothing) resets only that value to empty or 0. If the file is
    ''' absent all four are reset; if loading the file fails, the values keep whatever the caller
    ''' passed in.
    ''' </summary>
    Sub getproxySetting(ByVal path As String, ByRef name As String, ByRef port As Integer, ByRef uname As String, ByRef pwd As String)
        'this method will check if proxy setting file exist or not
        Dim pStrFileName As String = path + "\Settings\proxySetting.xml"
        Try
            If System.IO.File.Exists(pStrFileName) Then
                ' Load the XML document        
                Dim xmlDoc As New XmlDocument
                ' No resolver, so DTDs and external entities referenced by the file are not
                ' fetched.
                xmlDoc.XmlResolver = Nothing
                xmlDoc.Load(pStrFileName)

                ' Get the company name
                Try
                    name = xmlDoc.SelectSingleNode("root/name").InnerXml
                Catch ex As Exception

                    name = ""

                End Try

                ' Get the company port
                Try
                    ' Val reads the leading number, so "8080" and "8080x" both give 8080 and "abc"
                    ' gives 0.
                    port = CInt(Val(xmlDoc.SelectSingleNode("root/port").InnerXml))
                Catch ex As Exception
                    port = 0
                End Try

                'get the company username
                Try
                    uname = xmlDoc.SelectSingleNode("root/username").InnerXml
                Catch ex As Exception
                    uname = ""

                End Try
                'get the company password
                Try
                    pwd = xmlDoc.SelectSingleNode("root/password").InnerXml
                Catch ex As Exception
                    pwd = ""
                End Try
            Else
                name = ""
                port = 0
                uname = ""
                pwd = ""
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the background worker: it prepares the local folders, applies the proxy settings and
    ''' downloads the server's version XML into TempFolder, blocking until the downloader stops. Any
    ''' failure outside the inner Try blocks ends the update through CloseAndRunApp.
    ''' </summary>
    Private Sub DownloadUpdatexml()

        Dim currDwn As WebtelDownload.Downloader
        Try
            'NOTE :Never invoke LIVEUPDATE from this procedure
            Dim remoteFileName As String = ""
            Dim localFileName As String = ""
            remoteFileName = DownLoadPath & xmlFileName
            Try

                ' LocalUpdateFolder keeps copies of the installed packages between runs; here it
                ' is only created when missing, never cleared.
                If Not IO.Directory.Exists(LocalUpdateFolder) Then
                    IO.Directory.CreateDirectory(LocalUpdateFolder)
                    IO.File.SetAttributes(LocalUpdateFolder, FileAttributes.Normal)

                End If

                ' TempFolder is emptied every run because movefile and movefileLocal process every
                ' file in it; packages left from an earlier run would otherwise be installed
                ' again.
                If Directory.Exists(TempFolder) Then
                    Directory.Delete(TempFolder, True)
                End If

                If Not Directory.Exists(TempFolder) Then
                    Directory.CreateDirectory(TempFolder)
                    File.SetAttributes(TempFolder, FileAttributes.Normal)
                End If
            Catch ex As Exception
                ' Folder errors are only logged and the download below is still attempted.
                WriteLog(ex.Message.ToString & ":DownloadUpdatexml")
            End Try

            ' compareXML reads the file back from this same folder.
            localFileName = TempFolder & xmlFileName
            Dim proxyServer As String = ""
            Dim proxyPort As Int32 = 0
            Dim proxyUserName As String = ""
            Dim proxyPassword As String = ""

            Try
                WriteLog("Fetching Proxy Settings...")
                ' Unlike Download, the proxy settings file is looked up under ApplicationPath
                ' rather than Application.StartupPath.
                getproxySetting(ApplicationPath, proxyServer, proxyPort, proxyUserName, proxyPassword)
                Dim pl As New ProxyLAN
                If (proxyServer.Length > 0 And proxyPort > 0) Then
                    WriteLog("proxy = " & proxyServer.ToString & vbNewLine & "port = " & proxyPort.ToString & vbNewLine & "Uid = " & proxyUserName & vbNewLine & "Pwd = ********")
                    pl.setProxy(proxyServer, proxyPort, proxyUserName, proxyPassword)
                Else
                    pl.ResetProxy()
                End If
            Catch ex As Exception
                ''nothing
                ''no need to process if proxy issue arrives
            End Try

            Dim rl As New ResourceLocation()
            rl.URL = remoteFileName
            currDwn = DownloadManager.Instance.Add_BackGround(rl, Nothing, localFileName, 25, True)
            System.Threading.Thread.Sleep(1000)
            ' Waits until the remote size is known or the downloader has stopped, logging the
            ' state on each one-second pass.
            While (True)
                'loop till filesize is obtained from the downloader
                System.Threading.Thread.Sleep(1000)
                WriteLog("DownloadState: " & currDwn.State.ToString)
                If (currDwn.State = DownloaderState.Paused Or currDwn.State = DownloaderState.Finished) Then
                    'download can get complete/exited in between the beginning and here ,handle it
                    Exit While
                End If
                If (currDwn.RemoteFileInfo IsNot Nothing) Then
                    'filesize is known
                    Exit While
                End If
            End While
            ' The worker thread spins here without sleeping until the downloader reports Paused or
            ' Finished.
            While (Not (currDwn.State = DownloaderState.Paused Or currDwn.State = DownloaderState.Finished))
                'loop untill downloader free by system,by an exception ,by completion of download
            End While
            WriteLog("xml Download Complete")

        Catch ex As Exception
            ' Any failure in this method ends the update through CloseAndRunApp.
            CloseAndRunApp()

        End Try

    End Sub

    ''' <summary>
    ''' Downloads WGST.zip from DownLoadPath into TempFolder and records its local path in
    ''' CurentDLFPath for loadData's size check. toReturn is never changed, so the result is always
    ''' True; a failed download shows up only as a size mismatch or a missing file in loadData.
    ''' </summary>
    Public Function downlodeClient() As Boolean
        Dim toReturn As Boolean = True

        Dim remoteFileName As String = ""
        Dim localFileName As String = ""
        remoteFileName = DownLoadPath & "WGST.zip"
        localFileName = TempFolder & "WGST.zip"
        CurentDLFPath = localFileName
        ' The bar is shown here and hidden again by DwnNext or addErrorExit after the package.
        ProgressBar1.Visible = True
        Download(remoteFileName, localFileName)


        Return toReturn
    End Function

    ''' <summary>
    ''' Same steps as downlodeClient, for WGSTSRV.zip; always returns True.
    ''' </summary>
    Public Function downlodeServer() As Boolean
        Dim toReturn As Boolean = True


        Dim remoteFileName As String = ""
        Dim localFileName As String = ""
        remoteFileName = DownLoadPath & "WGSTSRV.zip"

        localFileName = TempFolder & "WGSTSRV.zip"
        CurentDLFPath = localFileName
        ProgressBar1.Visible = True
        Download(remoteFileName, localFileName)


        Return toReturn
    End Function

    ''' <summary>
    ''' Same steps as downlodeClient, for GSTDALC.zip; always returns True.
    ''' </summary>
    Public Function downlodeDALC() As Boolean
        Dim toReturn As Boolean = True


        Dim remoteFileName As String = ""
        Dim localFileName As String = ""
        remoteFileName = DownLoadPath & "GSTDALC.zip"

        localFileName = TempFolder & "GSTDALC.zip"
        CurentDLFPath = localFileName
        ProgressBar1.Visible = True
        Download(remoteFileName, localFileName)


        Return toReturn
    End Function

    ''' <summary>
    ''' Same steps as downlodeClient, for WebControlCS.zip; always returns True.
    ''' </summary>
    Public Function downlodeWebControlCS() As Boolean
        Dim toReturn As Boolean = True


        Dim remoteFileName As String = ""
        Dim localFileName As String = ""
        remoteFileName = DownLoadPath & "WebControlCS.zip"
        localFileName = TempFolder & "WebControlCS.zip"
        CurentDLFPath = localFileName
        ProgressBar1.Visible = True
        Download(remoteFileName, localFileName)


        Return toReturn

    End Function

    ''' <summary>
    ''' Same steps as downlodeClient, for WebControl.zip; always returns True.
    ''' </summary>
    Public Function downlodeWebControl() As Boolean
        Dim toReturn As Boolean = True


        Dim remoteFileName As String = ""
        Dim localFileName As String = ""
        remoteFileName = DownLoadPath & "WebControl.zip"

        localFileName = TempFolder & "WebControl.zip"
        CurentDLFPath = localFileName
        ProgressBar1.Visible = True
        Download(remoteFileName, localFileName)

        Return toReturn
    End Function

    ''' <summary>
    ''' Same steps as downlodeClient, for GSTEntity.zip; always returns True.
    ''' </summary>
    Public Function downlodeEntity() As Boolean
        Dim toReturn As Boolean = True


        Dim remoteFileName As String = ""
        Dim localFileName As String = ""

        remoteFileName = DownLoadPath & "GSTEntity.zip"

        localFileName = TempFolder & "GSTEntity.zip"
        CurentDLFPath = localFileName
        ProgressBar1.Visible = True
        Download(remoteFileName, localFileName)


        Return toReturn
    End Function

    ''' <summary>
    ''' Same steps as downlodeClient, for DALNOVO.zip; always returns True.
    ''' </summary>
    Public Function downlodeLiveUpdate() As Boolean
        Dim toReturn As Boolean = True


        Dim remoteFileName As String = ""
        Dim localFileName As String = ""
        remoteFileName = DownLoadPath & "DALNOVO.zip"
        localFileName = TempFolder & "DALNOVO.zip"
        CurentDLFPath = localFileName
        ProgressBar1.Visible = True
        Download(remoteFileName, localFileName)


        Return toReturn
    End Function

    ''' <summary>
    ''' Same steps as downlodeClient, for OtherUtil.zip; always returns True.
    ''' </summary>
    Public Function downlodeOtherUtil() As Boolean
        Dim toReturn As Boolean = True


        Dim remoteFileName As String = ""
        Dim localFileName As String = ""
        remoteFileName = DownLoadPath & "OtherUtil.zip"
        localFileName = TempFolder & "OtherUtil.zip"
        CurentDLFPath = localFileName
        ProgressBar1.Visible = True
        Download(remoteFileName, localFileName)


        Return toReturn
    End Function

    ''' <summary>
    ''' Same steps as downlodeClient, for GSTBLL.zip; always returns True.
    ''' </summary>
    Public Function downlodeBLL() As Boolean
        Dim toReturn As Boolean = True


        Dim remoteFileName As String = ""
        Dim localFileName As String = ""

        remoteFileName = DownLoadPath & "GSTBLL.zip"

        localFileName = TempFolder & "GSTBLL.zip"
        CurentDLFPath = localFileName
        ProgressBar1.Visible = True

        Download(remoteFileName, localFileName)


        Return toReturn
    End Function

    ''' <summary>
    ''' Same steps as downlodeClient, for templets.zip; always returns True.
    ''' </summary>
    Public Function downlodeExcelTemplet() As Boolean
        Dim toReturn As Boolean = True

        Dim remoteFileName As String = ""
        Dim localFileName As String = ""
        remoteFileName = DownLoadPath & "templets.zip"
        localFileName = TempFolder & "templets.zip"

        CurentDLFPath = localFileName
        ProgressBar1.Visible = True
        Download(remoteFileName, localFileName)

        Return toReturn
    End Function


    ''' <summary>
    ''' Asks for confirmation on every close; No cancels the close. On Yes, if files are being moved
    ''' (IsMove), the backup is copied back before the ApplicationModule routines are called.
    ''' </summary>
    Private Sub frm_LiveUpdate_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        Dim DlgResOuter As DialogResult
        DlgResOuter = MessageBox.Show("Do you want to Exit?", ProjectName & " LiveUpdate", MessageBoxButtons.YesNo, MessageBoxIcon.Information)

        If DlgResOuter = Windows.Forms.DialogResult.Yes Then

            If IsMove Then
                RollBack()
            End If
            ApplicationModule.RunApplication()
            e.Cancel = False
            ApplicationModule.CloseLiveUpdateExe()

        Else
            e.Cancel = True

            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Decides which packages to fetch and fills List_status with one row per package; returns True
    ''' when there is something to download. It reads maxrevisionno and minrevisionno from the
    ''' downloaded XML into RevisionS/TokenS. Without the Direct.txt marker every package is queued;
    ''' with it, the installed XML is read and each component version is compared, but a missing
    ''' cached zip in LocalUpdateFolder switches to queuing everything. False is returned when
    ''' either XML cannot be loaded or the server revision is not newer.
    ''' </summary>
    Private Function compareXML() As Boolean

        Dim installedXmlPath As String
        installedXmlPath = ApplicationPath & "Config\" & xmlFileName
        Dim downloadedXmlPath As String
        downloadedXmlPath = TempFolder & "\" & xmlFileName

        Dim installedXml As New XmlDocument
        Dim downloadedXml As New XmlDocument
        ' Resolvers are cleared so neither document fetches external DTDs or entities.
        installedXml.XmlResolver = Nothing
        downloadedXml.XmlResolver = Nothing
        Dim nodes As XmlNodeList
        Dim nodesClient As XmlNodeList
        Dim nodesServer As XmlNodeList
        Dim nodesDALC As XmlNodeList
        Dim nodesEntity As XmlNodeList
        Dim nodesBLL As XmlNodeList
        Dim nodesWebControlCS As XmlNodeList
        Dim nodesWebControlVB As XmlNodeList
        Dim nodesTemplet As XmlNodeList
        Dim nodesLiveUpdate As XmlNodeList
        Dim nodesOtherUtil As XmlNodeList
        'load the updates xml file and take it's revision and token no.
        Try
            downloadedXml.Load(downloadedXmlPath)
        Catch ex As Exception
            Return False
        End Try


        'load the revision no. and token no. of updates.xml(latest version info on the server)into veriables RevisionS n TokenS
        nodes = downloadedXml.GetElementsByTagName("maxrevisionno")
        ' Integer.Parse throws on a non-numeric value and a missing node throws too; the exception
        ' leaves this method and RunWorkerCompleted shows it and ends the update.
        RevisionS = Integer.Parse(nodes(0).InnerText)
        nodes = downloadedXml.GetElementsByTagName("minrevisionno")
        TokenS = Integer.Parse(nodes(0).InnerText)


        ' Direct.txt selects the per-component comparison; without it control falls through into
        ' MarkAllForUpdate.
        If File.Exists(ApplicationPath & "Direct.txt") Then GoTo CompareWithInstalled
MarkAllForUpdate:
        'if updated is not initiated directly but automatically, mark every component for update
        boolclient = True
        boolServer = True
        booldalc = True
        boolentity = True
        boolbll = True
        boolWebControlCS = True
        boolWebControlVB = True
        boolTemplet = True
        boolLiveUpdate = True
        boolOtherUtil = True

        ' Forces the installed pair to 1 and 0, so Timer1_Tick treats the server as newer whenever
        ' RevisionS is above 1, or RevisionS is 1 with TokenS above 0; a server pair of 1 and 0
        ' leads to no download.
        RevisionC = 1
        TokenC = 0
        ' Clearing first matters when this label is reached by GoTo from the comparison path,
        ' where some rows may already have been added.
        List_status.Items.Clear()
        List_status.Items.Add(ProjectName + " Update")
        List_status.Items.Add(ProjectName + " Server Update")
        List_status.Items.Add(ProjectName + " Data Access Component Update")
        List_status.Items.Add(ProjectName + " Entity Update")
        List_status.Items.Add(ProjectName + " BLL Update")
        List_status.Items.Add(ProjectName + " WebControlCS Update")
        List_status.Items.Add(ProjectName + " WebControl Update")
        List_status.Items.Add(ProjectName + " Template Update")
        List_status.Items.Add(ProjectName + " Live Update")
        List_status.Items.Add(ProjectName + " OtherUtil Update")
        Me.Refresh()
        Application.DoEvents()
        List_status.Refresh()
        Application.DoEvents()
        'skip rest of the procedure
        Return True


CompareWithInstalled:

        ' Direct.txt is removed once it has been used, so a later run without it queues every
        ' package again.
        Try
            'if update found deleting it we dont need it as we already loaded it  
            System.IO.File.Delete(ApplicationPath & "Direct.txt")

        Catch


        End Try
        'load the updates.xml in the application directory into installedXml
        Try
            installedXml.Load(installedXmlPath)
        Catch ex As Exception
            Return False
        End Try
        'take revision no. and token no. of the installed application
        'put it in the variables RevisionC and TokenC
        nodes = installedXml.GetElementsByTagName("maxrevisionno")
        RevisionC = Integer.Parse(nodes(0).InnerText)
        nodes = installedXml.GetElementsByTagName("minrevisionno")
        TokenC = Integer.Parse(nodes(0).InnerText)

        ' Keeps the installed pair read from Config before any component check can jump to
        ' MarkAllForUpdate.
        glb_RevisionNo = RevisionC
        glb_TokenNo = TokenC

        'check whether the downlaoded updates.xml file is Later than installed assembly version number
        If RevisionC < RevisionS Or (RevisionC = RevisionS And TokenC < TokenS) Then
            'if Yes ,found New Updates
            'scann the xml elementwise for release of Every component.
            'check wheteher the specified component's Current version is new than installed
            'for Client
            nodesClient = downloadedXml.GetElementsByTagName("client")
            ' Reached only when the server pair is newer: with installed 2 and 3 and server 2 and
            ' 7 the revisions tie and 3 < 7, so the components are checked; server 3 and 0 against
            ' installed 2 and 9 qualifies on revision alone.
            Dim downloadedClientVersion As Double = Double.Parse(nodesClient(0).InnerText)
            nodes = installedXml.GetElementsByTagName("client")
            Dim installedClientVersion As Double = Double.Parse(nodes(0).InnerText)
            ' A missing cached copy in LocalUpdateFolder switches to queuing every package; flags
            ' already set stay True and the list is rebuilt with all rows.
            If Not File.Exists(LocalUpdateFolder + "WGST.zip") Then
                GoTo MarkAllForUpdate
            End If
            ' Versions are compared as Double, and only a strictly higher server value queues the
            ' package; equal values leave it out.
            If downloadedClientVersion > installedClientVersion Then
                boolclient = True
                List_status.Items.Add(ProjectName + " Update")
                Me.Refresh()
                Application.DoEvents()
                List_status.Refresh()
                Application.DoEvents()

            End If

            'for Server

            nodesServer = downloadedXml.GetElementsByTagName("server")
            Dim downloadedServerVersion As Double = Double.Parse(nodesServer(0).InnerText)
            nodes = installedXml.GetElementsByTagName("server")
            Dim installedServerVersion As Double = Double.Parse(nodes(0).InnerText)


            If Not File.Exists(LocalUpdateFolder + "WGSTSRV.zip") Then
                GoTo MarkAllForUpdate
            End If

            If downloadedServerVersion > installedServerVersion Then
                boolServer = True
                List_status.Items.Add(ProjectName + " Server Update")
                Me.Refresh()
                Application.DoEvents()
                List_status.Refresh()
                Application.DoEvents()
            End If

            'for DALC
            nodesDALC = downloadedXml.GetElementsByTagName("dalc")
            Dim downloadedDalcVersion As Double = Double.Parse(nodesDALC(0).InnerText)
            nodes = installedXml.GetElementsByTagName("dalc")
            Dim installedDalcVersion As Double = Double.Parse(nodes(0).InnerText)


            If Not File.Exists(LocalUpdateFolder + "GSTDALC.zip") Then
                GoTo MarkAllForUpdate
            End If

            If downloadedDalcVersion > installedDalcVersion Then
                booldalc = True
                List_status.Items.Add(ProjectName + " Data Access Component Update")
                Me.Refresh()
                Application.DoEvents()
                List_status.Refresh()
                Application.DoEvents()
            End If
            'for Entity
            nodesEntity = downloadedXml.GetElementsByTagName("entity")
            Dim downloadedEntityVersion As Double = Double.Parse(nodesEntity(0).InnerText)
            nodes = installedXml.GetElementsByTagName("entity")
            Dim installedEntityVersion As Double = Double.Parse(nodes(0).InnerText)


            If Not File.Exists(LocalUpdateFolder + "GSTEntity.zip") Then
                GoTo MarkAllForUpdate
            End If

            If downloadedEntityVersion > installedEntityVersion Then
                boolentity = True
                List_status.Items.Add(ProjectName + " Entity Update")
                Me.Refresh()
                Application.DoEvents()
                List_status.Refresh()
                Application.DoEvents()
            End If

            'for BLL
            nodesBLL = downloadedXml.GetElementsByTagName("bll")
            Dim downloadedBllVersion As Double = Double.Parse(nodesBLL(0).InnerText)
            nodes = installedXml.GetElementsByTagName("bll")
            Dim installedBllVersion As Double = Double.Parse(nodes(0).InnerText)


            If Not File.Exists(LocalUpdateFolder + "GSTBLL.zip") Then
                GoTo MarkAllForUpdate
            End If

            If downloadedBllVersion > installedBllVersion Then
                boolbll = True
                List_status.Items.Add(ProjectName + " BLL Update")
                Me.Refresh()
                Application.DoEvents()
                List_status.Refresh()
                Application.DoEvents()
            End If

            'for WebControlCS
            nodesWebControlCS = downloadedXml.GetElementsByTagName("webcontrolcs")
            Dim downloadedWebControlCSVersion As Double = Double.Parse(nodesWebControlCS(0).InnerText)
            nodes = installedXml.GetElementsByTagName("webcontrolcs")
            Dim installedWebControlCSVersion As Double = Double.Parse(nodes(0).InnerText)


            If Not File.Exists(LocalUpdateFolder + "WebControlCS.zip") Then
                GoTo MarkAllForUpdate
            End If

            If downloadedWebControlCSVersion > installedWebControlCSVersion Then
                boolWebControlCS = True
                List_status.Items.Add(ProjectName + " WebControlCS Update")
                Me.Refresh()
                Application.DoEvents()
                List_status.Refresh()
                Application.DoEvents()
            End If

            'for WebControl
            nodesWebControlVB = downloadedXml.GetElementsByTagName("webcontrol")
            Dim downloadedWebControlVBVersion As Double = Double.Parse(nodesWebControlVB(0).InnerText)
            nodes = installedXml.GetElementsByTagName("webcontrol")
            Dim installedWebControlVBVersion As Double = Double.Parse(nodes(0).InnerText)


            If Not File.Exists(LocalUpdateFolder + "WebControl.zip") Then
                GoTo MarkAllForUpdate
            End If

            If downloadedWebControlVBVersion > installedWebControlVBVersion Then
                boolWebControlVB = True
                List_status.Items.Add(ProjectName + " WebControl Update")
                Me.Refresh()
                Application.DoEvents()
                List_status.Refresh()
                Application.DoEvents()
            End If
            'for templet
            nodesTemplet = downloadedXml.GetElementsByTagName("templets")
            Dim downloadedTempletVersion As Double = Double.Parse(nodesTemplet(0).InnerText)
            nodes = installedXml.GetElementsByTagName("templets")
            Dim installedTempletVersion As Double = Double.Parse(nodes(0).InnerText)


            If Not File.Exists(LocalUpdateFolder + "templets.zip") Then
                GoTo MarkAllForUpdate
            End If

            If downloadedTempletVersion > installedTempletVersion Then
                boolTemplet = True
                List_status.Items.Add(ProjectName + " Template Update")
                Me.Refresh()
                Application.DoEvents()
                List_status.Refresh()
                Application.DoEvents()
            End If

            'for LiveUpdate

            nodesLiveUpdate = downloadedXml.GetElementsByTagName("GSTliveupdate")
            Dim downloadedLiveUpdateVersion As Double = Double.Parse(nodesLiveUpdate(0).InnerText)
            nodes = installedXml.GetElementsByTagName("GSTliveupdate")
            Dim installedLiveUpdateVersion As Double = Double.Parse(nodes(0).InnerText)


            If Not File.Exists(LocalUpdateFolder + "DALNOVO.zip") Then
                GoTo MarkAllForUpdate
            End If

            If downloadedLiveUpdateVersion > installedLiveUpdateVersion Then
                boolLiveUpdate = True
                List_status.Items.Add(ProjectName + " Live Update")
                Me.Refresh()
                Application.DoEvents()
                List_status.Refresh()
                Application.DoEvents()
            End If

            'for OtherUtil
            nodesOtherUtil = downloadedXml.GetElementsByTagName("otherutil")
            Dim downloadedOtherUtilVersion As Double = Double.Parse(nodesOtherUtil(0).InnerText)
            nodes = installedXml.GetElementsByTagName("otherutil")
            Dim installedOtherUtilVersion As Double = Double.Parse(nodes(0).InnerText)


            If Not File.Exists(LocalUpdateFolder + "OtherUtil.zip") Then
                GoTo MarkAllForUpdate
            End If

            If downloadedOtherUtilVersion > installedOtherUtilVersion Then
                boolOtherUtil = True
                List_status.Items.Add(ProjectName + " OtherUtil Update")
                Me.Refresh()
                Application.DoEvents()
                List_status.Refresh()
                Application.DoEvents()
            End If
            'update check finished : results updated into the listview

            Return True

        Else
            ' Returning False leaves Timer1 disabled, so loadData never runs in this case.
            MessageBox.Show("Updates are not available at this time !", ProjectName + " LiveUpdate", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False

        End If
    End Function


    ''' <summary>
    ''' Failure path for one package: marks the transfer finished, empties and hides the bar, then
    ''' calls CloseAndRunApp, which writes the Err.txt marker.
    ''' </summary>
    Private Sub addErrorExit()
        recived = True
        List_status.Refresh()
        ' New Integer is 0.
        ProgressBar1.Value = New Integer
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = 0
        ProgressBar1.Visible = False
        CloseAndRunApp()
    End Sub

    ''' <summary>
    ''' Resets the per-package counters, path and bar after each package so the next one starts from
    ''' zero.
    ''' </summary>
    Private Sub DwnNext()
        _iTotalBytes = 0
        _iContentLength = 0
        CurentDLFPath = ""
        List_status.Refresh()
        ProgressBar1.Value = New Integer
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = 0
        ProgressBar1.Visible = False
    End Sub

    ''' <summary>
    ''' Runs the whole install on the form's thread. One block per queued package downloads it,
    ''' accepts it only when the saved file's length equals the size the downloader reported, and
    ''' ticks its list row. Packages are fetched in a fixed order: client, server, DALC, entity,
    ''' WebControlCS, WebControl, LiveUpdate, OtherUtil, BLL, templates. Then the installed files
    ''' are backed up, the running executables are closed, the packages are unpacked and cached, and
    ''' marker files record the outcome.
    ''' </summary>
    Public Sub loadData()
        Dim errListFile As New ArrayList
        Me.StartPosition = FormStartPosition.CenterScreen

        Dim isSucc As Boolean
        Dim errfiles As String = ""

        If boolclient = True Then
            Try
                lblInfo.Refresh()
                lblInfo.Text = "Downloading the List Of Updates..(" + ProjectName + ")"
                Application.DoEvents()
                ' Counters and path are cleared before each download so a size or path left from
                ' the previous package cannot make this package's check pass.
                recived = False
                _iTotalBytes = 0
                _iContentLength = 0
                CurentDLFPath = ""
                isSucc = downlodeClient()

                If isSucc Then
                    ' The flag is cleared on every outcome, so each package is attempted at most
                    ' once per run.
                    boolclient = False
                    ' Reads the saved zip to measure its length; a missing file throws and lands
                    ' in the Catch below.
                    Dim FILESIZE As Long = System.IO.File.ReadAllBytes(CurentDLFPath).Length
                    ' A reported size of 1,048,576 bytes is accepted only if the file on disk has
                    ' exactly 1,048,576 bytes; the 0 left by a failed Download rejects any
                    ' non-empty file.
                    If _iContentLength = FILESIZE Then

                        CheckedListview(ProjectName + " Update")

                    Else
                        errListFile.Add("Client")
                        boolclient = False
                        addErrorExit()
                    End If
                Else
                    errListFile.Add("Client")
                    boolclient = False
                    addErrorExit()
                End If
                DwnNext()
            Catch ex As Exception
                errListFile.Add("Client")
                boolclient = False
                addErrorExit()
            End Try
        End If


        ' Server package: same reset, download, size check and list tick as the client block.
        If boolServer = True Then

            Try
                lblInfo.Refresh()
                lblInfo.Text = "Downloading the List Of Updates..(" + ProjectName + " Server)"
                Application.DoEvents()

                _iTotalBytes = 0
                _iContentLength = 0
                CurentDLFPath = ""
                recived = False
                isSucc = downlodeServer()

                If isSucc Then
                    boolServer = False
                    Dim FILESIZE As Long = System.IO.File.ReadAllBytes(CurentDLFPath).Length
                    If _iContentLength = FILESIZE Then

                        CheckedListview(ProjectName + " Server Update")
                    Else
                        errListFile.Add("Server")
                        boolServer = False
                        addErrorExit()
                    End If
                Else
                    errListFile.Add("Server")
                    boolServer = False
                    addErrorExit()
                End If
                DwnNext()
            Catch ex As Exception
                errListFile.Add("Server")
                boolServer = False
                addErrorExit()
            End Try
        End If

        ' Data access package; the row name passed to CheckedListview must match the text
        ' compareXML added.
        If booldalc = True Then
            Try
                lblInfo.Refresh()
                lblInfo.Text = "Downloading the List Of Updates..(" + ProjectName + " DBService)"
                Application.DoEvents()
                recived = False
                _iTotalBytes = 0
                _iContentLength = 0
                CurentDLFPath = ""
                isSucc = downlodeDALC()

                If isSucc Then
                    booldalc = False
                    Dim FILESIZE As Long = System.IO.File.ReadAllBytes(CurentDLFPath).Length
                    If _iContentLength = FILESIZE Then
                        CheckedListview(ProjectName + " Data Access Component Update")
                    Else
                        errListFile.Add("DBService")
                        booldalc = False
                        addErrorExit()
                    End If



                Else
                    errListFile.Add("DBService")
                    booldalc = False
                    addErrorExit()
                End If
                DwnNext()
            Catch ex As Exception
                errListFile.Add("DBService")
                booldalc = False
                addErrorExit()
            End Try
        End If

        ' Entity package, handled like the blocks above.
        If boolentity = True Then

            Try
                lblInfo.Refresh()
                lblInfo.Text = "Downloading the List Of Updates..(" + ProjectName + " Entity)"
                Application.DoEvents()
                _iTotalBytes = 0
                _iContentLength = 0
                CurentDLFPath = ""
                recived = False
                isSucc = downlodeEntity()
                If isSucc Then
                    boolentity = False
                    Dim FILESIZE As Long = System.IO.File.ReadAllBytes(CurentDLFPath).Length
                    If _iContentLength = FILESIZE Then

                        CheckedListview(ProjectName + " Entity Update")

                    Else
                        errListFile.Add("Entity")
                        boolentity = False
                        addErrorExit()
                    End If
                Else
                    errListFile.Add("Entity")
                    boolentity = False
                    addErrorExit()
                End If
                DwnNext()
            Catch ex As Exception
                errListFile.Add("Entity")
                boolentity = False
                addErrorExit()
            End Try
        End If

        ' WebControlCS package, handled like the blocks above.
        If boolWebControlCS = True Then

            Try


                lblInfo.Refresh()
                lblInfo.Text = "Downloading the List Of Updates..(" + ProjectName + " WebControlCS)"
                Application.DoEvents()
                recived = False
                _iTotalBytes = 0
                _iContentLength = 0
                CurentDLFPath = ""
                isSucc = downlodeWebControlCS()
                If isSucc Then
                    boolWebControlCS = False

                    Dim FILESIZE As Long = System.IO.File.ReadAllBytes(CurentDLFPath).Length
                    If _iContentLength = FILESIZE Then

                        CheckedListview(ProjectName + " WebControlCS Update")
                    Else
                        errListFile.Add("WebcontrolCS")
                        boolWebControlCS = False
                        addErrorExit()
                    End If
                Else
                    errListFile.Add("WebcontrolCS")
                    boolWebControlCS = False
                    addErrorExit()
                End If
                DwnNext()
            Catch ex As Exception
                errListFile.Add("WebcontrolCS")
                boolWebControlCS = False
                addErrorExit()
            End Try


        End If

        ' WebControl package, handled like the blocks above.
        If boolWebControlVB = True Then

            Try

                lblInfo.Refresh()
                lblInfo.Text = "Downloading the List Of Updates..(" + ProjectName + " WebControl)"
                Application.DoEvents()
                recived = False
                _iTotalBytes = 0
                _iContentLength = 0
                CurentDLFPath = ""
                isSucc = downlodeWebControl()
                If isSucc Then
                    boolWebControlVB = False

                    Dim FILESIZE As Long = System.IO.File.ReadAllBytes(CurentDLFPath).Length
                    If _iContentLength = FILESIZE Then
                        CheckedListview(ProjectName + " WebControl Update")
                    Else
                        errListFile.Add("WebcontrolVB")
                        boolWebControlVB = False
                        addErrorExit()
                    End If
                Else
                    errListFile.Add("WebcontrolVB")
                    boolWebControlVB = False
                    addErrorExit()
                End If
                DwnNext()
            Catch ex As Exception
                errListFile.Add("WebcontrolVB")
                boolWebControlVB = False
                addErrorExit()
            End Try


        End If

        ' LiveUpdate package; the download result is tested directly instead of through isSucc.
        If boolLiveUpdate = True Then
            'Checking  LiveUpdate and running through IF
            Try

                lblInfo.Refresh()
                lblInfo.Text = "Downloading the List Of Updates..(" + ProjectName + " LiveUpdate)"
                Application.DoEvents()
                _iTotalBytes = 0
                _iContentLength = 0
                CurentDLFPath = ""
                recived = False

                If downlodeLiveUpdate() Then
                    boolLiveUpdate = False
                    Dim FILESIZE As Long = System.IO.File.ReadAllBytes(CurentDLFPath).Length
                    If _iContentLength = FILESIZE Then

                        CheckedListview(ProjectName + " Live Update")

                    Else
                        errListFile.Add("Liveupdate")
                        boolLiveUpdate = False
                        addErrorExit()
                    End If

                Else
                    errListFile.Add("Liveupdate")
                    boolLiveUpdate = False
                    addErrorExit()
                End If
                DwnNext()
            Catch ex As Exception
                errListFile.Add("Liveupdate")
                boolLiveUpdate = False
                addErrorExit()
            End Try
        End If

        ' OtherUtil package, handled like the LiveUpdate block.
        If boolOtherUtil = True Then
            'Checking  OtherUtil and running through IF
            Try

                lblInfo.Refresh()
                lblInfo.Text = "Downloading the List Of Updates..(" + ProjectName + " OtherUtil)"
                Application.DoEvents()
                _iTotalBytes = 0
                _iContentLength = 0
                CurentDLFPath = ""
                recived = False

                If downlodeOtherUtil() Then
                    boolOtherUtil = False
                    Dim FILESIZE As Long = System.IO.File.ReadAllBytes(CurentDLFPath).Length
                    If _iContentLength = FILESIZE Then

                        CheckedListview(ProjectName + " OtherUtil Update")

                    Else
                        errListFile.Add("OtherUtil")
                        boolOtherUtil = False
                        addErrorExit()
                    End If

                Else
                    errListFile.Add("OtherUtil")
                    boolOtherUtil = False
                    addErrorExit()
                End If
                DwnNext()
            Catch ex As Exception
                errListFile.Add("OtherUtil")
                boolOtherUtil = False
                addErrorExit()
            End Try
        End If

        ' BLL package; it is fetched after LiveUpdate and OtherUtil even though compareXML queues
        ' it earlier.
        If boolbll = True Then

            Try
                lblInfo.Refresh()
                lblInfo.Text = "Downloading the List Of Updates..(" + ProjectName + " BLL)"
                Application.DoEvents()
                _iTotalBytes = 0
                _iContentLength = 0
                CurentDLFPath = ""
                recived = False
                If downlodeBLL() Then
                    boolbll = False
                    Dim FILESIZE As Long = System.IO.File.ReadAllBytes(CurentDLFPath).Length
                    If _iContentLength = FILESIZE Then

                        CheckedListview(ProjectName + " BLL Update")

                    Else
                        errListFile.Add("BLL")
                        boolbll = False
                        addErrorExit()
                    End If

                Else
                    errListFile.Add("BLL")
                    boolbll = False
                    addErrorExit()
                End If
                DwnNext()
            Catch ex As Exception
                errListFile.Add("BLL")
                boolbll = False
                addErrorExit()
            End Try
        End If

        ' Template package, the last download before the install steps.
        If boolTemplet = True Then

            Try

                lblInfo.Refresh()
                lblInfo.Text = "Downloading the List Of Updates..(" + ProjectName + " Template)"
                Application.DoEvents()
                _iTotalBytes = 0
                _iContentLength = 0
                CurentDLFPath = ""
                recived = False
                isSucc = downlodeExcelTemplet()
                If isSucc Then
                    boolTemplet = False

                    Dim FILESIZE As Long = System.IO.File.ReadAllBytes(CurentDLFPath).Length
                    If _iContentLength = FILESIZE Then

                        CheckedListview(ProjectName + " Template Update")
                    Else
                        errListFile.Add("Templets")
                        boolTemplet = False
                        addErrorExit()
                    End If
                Else
                    errListFile.Add("Templets")
                    boolTemplet = False
                    addErrorExit()
                End If
                DwnNext()
            Catch ex As Exception
                errListFile.Add("ExcelTemplet")
                boolTemplet = False
                addErrorExit()
            End Try
        End If


        ' The backup is made after all downloads and before any installed file is replaced, so
        ' RollBack can restore the previous files; a backup failure is only logged and the install
        ' continues.
        Try
            lblInfo.Refresh()
            lblInfo.Text = "Creating backup files.."
            Application.DoEvents()
            CreateBackup()
        Catch ex As Exception
            WriteLog(ex.Message.ToString & " : CreateBackup")

        End Try

        Try
            Me.Refresh()
            'Killing running Applications and Terminated if open any applications 
            ApplicationModule.CloseAutoBackupExe()
            ApplicationModule.CloseClientExe()
            ApplicationModule.CloseServerExe()
            lblInfo.Refresh()
            lblInfo.Text = "Moving Files........"
            Me.Refresh()
            Application.DoEvents()
            lblInfo.Refresh()
            ' movefile sets IsMove, copies the version XML into Config and unpacks every other
            ' file in TempFolder into the startup folder.
            movefile()
            lblInfo.Refresh()
            lblInfo.Text = "Moving Files Local........"
            Me.Refresh()
            Application.DoEvents()
            lblInfo.Refresh()
            ' Caches the same files in LocalUpdateFolder, where compareXML looks for them on the
            ' next run.
            movefileLocal()
            ' NUpAv.txt is created on success and deleted in the Catch below, so whether it exists
            ' follows the outcome of the last run.
            If Not System.IO.File.Exists(ApplicationPath & "NUpAv.txt") Then

                File.Create(ApplicationPath & "NUpAv.txt")

            End If
            'deleting failure file if exist for next live update run 
            If System.IO.File.Exists(ApplicationPath & "CUFail.txt") Then
                Try
                    System.IO.File.Delete(ApplicationPath & "CUFail.txt")
                Catch ex As Exception

                End Try


            End If
            ' Success marker in TempFolder; IsMove is then cleared so a later close does not
            ' restore the backup.
            createSuccfile()
            IsMove = False
        Catch ex As Exception
            IsMove = False
            RollBack()
            If System.IO.File.Exists(ApplicationPath & "NUpAv.txt") Then
                File.Delete(ApplicationPath & "NUpAv.txt")
            End If
            createErrfile()
            lblInfo.Refresh()
            lblInfo.Text = "LiveUpdate Failed"
            CloseAndRunApp()
        End Try

        Me.Refresh()

        lblInfo.Refresh()
        lblInfo.Text = "Live Update Complete !"

        ApplicationModule.RunApplication()



        ApplicationModule.CloseLiveUpdateExe()

    End Sub

    ''' <summary>
    ''' Ticks the first row whose text matches name case-insensitively and scrolls it to the top; if
    ''' no row matches, nothing is ticked. Row texts come from compareXML, so loadData must pass the
    ''' same strings, e.g. ProjectName + " BLL Update".
    ''' </summary>
    Public Sub CheckedListview(ByVal name As String)

        List_status.Refresh()

        For i = 0 To List_status.Items.Count - 1
            If List_status.Items(i).Text.ToLower = name.ToLower Then

                TopItem = Me.List_status.Items(i)
                List_status.TopItem = TopItem
                List_status.Items(i).Checked = True
                Exit For

            End If
        Next
        List_status.Refresh()
    End Sub

    ''' <summary>
    ''' Keeps one of Succ.txt and Err.txt in TempFolder: creates the success marker and removes the
    ''' error marker.
    ''' </summary>
    Private Sub createSuccfile()
        If Not System.IO.File.Exists(TempFolder & "\Succ.txt") Then
            File.Create(TempFolder & "\Succ.txt")
        End If
        If System.IO.File.Exists(TempFolder & "\Err.txt") Then
            File.Delete(TempFolder & "\Err.txt")
        End If
    End Sub
    ''' <summary>
    ''' Mirror of createSuccfile for the failure case: creates Err.txt and removes Succ.txt.
    ''' </summary>
    Private Sub createErrfile()
        If Not System.IO.File.Exists(TempFolder & "\Err.txt") Then
            File.Create(TempFolder & "\Err.txt")
        End If
        If System.IO.File.Exists(TempFolder & "\Succ.txt") Then
            File.Delete(TempFolder & "\Succ.txt")
        End If
    End Sub

    ''' <summary>
    ''' Copies every file directly inside BackupFolder back over the installed copy, overwriting it:
    ''' the version XML into Config and all others into ApplicationPath, matching the layout
    ''' CreateBackup wrote. Each copy has its own Try, so one locked file does not stop the rest.
    ''' </summary>
    Private Sub RollBack()

        Dim di As New IO.DirectoryInfo(BackupFolder)

        Dim aryFi As IO.FileInfo() = di.GetFiles()
        Dim fi As IO.FileInfo

        For Each fi In aryFi
            Try
                If fi.Name.Trim.ToLower = xmlFileName.ToLower Then
                    System.IO.File.Copy(fi.FullName, ApplicationPath & "Config\" & fi.Name, True)
                Else
                    System.IO.File.Copy(fi.FullName, ApplicationPath & fi.Name, True)
                End If
            Catch ex As Exception

            End Try

        Next

    End Sub

    ''' <summary>
    ''' Closing goes through FormClosing, which asks for confirmation.
    ''' </summary>
    Private Sub btn_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_cancel.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' Installs everything in TempFolder: the file named like the version XML goes to Config with
    ''' overwrite, and every other file is unpacked as a zip into the startup folder. Errors are
    ''' logged per file and the loop continues with the next one.
    ''' </summary>
    Private Sub movefile()
        ' Set before any file is touched, so a close from here on triggers RollBack.
        IsMove = True
        Dim di As New IO.DirectoryInfo(TempFolder)

        Dim aryFi As IO.FileInfo() = di.GetFiles()
        Dim fi As IO.FileInfo

        For Each fi In aryFi
            Try
                If fi.Name.Trim.ToLower = xmlFileName.ToLower Then
                    System.IO.File.Copy(fi.FullName, ApplicationPath & "Config\" & fi.Name, True)
                Else

                    unpack(fi.FullName, Application.StartupPath)
                End If
            Catch ex As Exception
                WriteLog(ex.Message.ToString & " : movefile")

            End Try
        Next
    End Sub
    ''' <summary>
    ''' Copies each TempFolder file, the version XML included, into LocalUpdateFolder with
    ''' overwrite; errors are logged per file.
    ''' </summary>
    Private Sub movefileLocal()

        Dim di As New IO.DirectoryInfo(TempFolder)

        Dim aryFi As IO.FileInfo() = di.GetFiles()
        Dim fi As IO.FileInfo

        For Each fi In aryFi
            Try

                System.IO.File.Copy(fi.FullName, LocalUpdateFolder & fi.Name, True)

            Catch ex As Exception
                WriteLog(ex.Message.ToString & " : movefileLocal")

            End Try
        Next
    End Sub

    ''' <summary>
    ''' Timer1 is enabled by RunWorkerCompleted; the tick disables it first so the long-running
    ''' loadData, which pumps messages with DoEvents, is not started again by a later tick.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Timer1.Enabled = False
        Application.DoEvents()

        ' Same newer-revision test as compareXML, using the pair it stored; after MarkAllForUpdate
        ' the installed pair is 1 and 0.
        If RevisionC < RevisionS Or (RevisionC = RevisionS And TokenC < TokenS) Then


            Me.loadData()

        End If
    End Sub

    ''' <summary>
    ''' Replaces any earlier backup with a fresh folder, then copies each listed file that exists
    ''' under ApplicationPath, plus the installed version XML. Because the folder is new, File.Copy
    ''' without overwrite meets no old copies; missing files are skipped and per-file errors are
    ''' logged.
    ''' </summary>
    Private Sub CreateBackup()

        If Directory.Exists(BackupFolder) Then
            Directory.Delete(BackupFolder, True)
            Directory.CreateDirectory(BackupFolder)
            File.SetAttributes(BackupFolder, FileAttributes.Normal)
        Else
            Directory.CreateDirectory(BackupFolder)
            File.SetAttributes(BackupFolder, FileAttributes.Normal)
        End If
        Dim fl As String

        For Each fl In ListoffileforBackup

            Try
                WriteLog("Creating " & fl & " Backup")
                If System.IO.File.Exists(ApplicationPath & fl) Then

                    System.IO.File.Copy(ApplicationPath & fl, BackupFolder & fl)
                End If

            Catch ex As Exception
                WriteLog(ex.ToString & " ->CreateBackup_" & fl)
            End Try
        Next
        If System.IO.File.Exists(ApplicationPath & "Config\" & xmlFileName) Then
            System.IO.File.Copy(ApplicationPath & "Config\" & xmlFileName, BackupFolder & xmlFileName)
        End If

    End Sub
    ''' <summary>
    ''' Appends a timestamped line to LiveUpdate.log under ApplicationPath; any I/O error is ignored
    ''' so logging never interrupts the update. It is called from both the worker thread and the
    ''' form thread.
    ''' </summary>
    Public Sub WriteLog(ByVal MSG As String)
        Try
            Dim LogWriter As New System.IO.StreamWriter(ApplicationPath & "LiveUpdate.log", True)
            LogWriter.WriteLine(Date.Now.ToString & " : " & MSG)
            LogWriter.Close()
            LogWriter.Dispose()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Deletes the previous log when the form loads, so the file holds only the current run.
    ''' </summary>
    Private Sub ClearLog()
        Try
            If System.IO.File.Exists(ApplicationPath & "LiveUpdate.log") Then
                System.IO.File.Delete(ApplicationPath & "LiveUpdate.log")
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on the worker thread; an exception escaping DownloadUpdatexml also ends the update
    ''' through CloseAndRunApp.
    ''' </summary>
    Private Sub bkwstart_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bkwstart.DoWork
        Try
            DownloadUpdatexml()
        Catch ex As Exception

            CloseAndRunApp()

        End Try
    End Sub

    ''' <summary>
    ''' Runs after the worker ends: compareXML decides what to fetch, the version label is shown,
    ''' and Timer1 starts loadData on its next tick. Any exception, including parse errors from
    ''' compareXML, is shown in a message box and ends the update.
    ''' </summary>
    Private Sub bkwstart_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bkwstart.RunWorkerCompleted
        Try
            If compareXML() Then
                ' RunWorkerAsync was called from Load on the form's thread, so this event arrives
                ' on that thread and the BeginInvoke branch queues VersionInfo.
                If Me.InvokeRequired Then
                    Me.Invoke(New VersionInfoInvoker(AddressOf VersionInfo))
                Else
                    Me.BeginInvoke(New VersionInfoInvoker(AddressOf VersionInfo))
                End If

                Timer1.Enabled = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            CloseAndRunApp()
        End Try
    End Sub
    ''' <summary>
    ''' Common failure exit: shows the failure text, writes the Err.txt marker, calls the
    ''' ApplicationModule close and run routines, then asks the message loops to end with
    ''' Application.Exit.
    ''' </summary>
    Private Sub CloseAndRunApp()
        lblInfo.Refresh()
        lblInfo.Text = "LiveUpdate Failed."
        createErrfile()

        ApplicationModule.CloseApplication()
        ApplicationModule.RunApplication()
        'kill this application ,may or may not give go ahead for hosting app
        ApplicationModule.CloseLiveUpdateExe()
        Application.Exit()
        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()

    End Sub


End Class
