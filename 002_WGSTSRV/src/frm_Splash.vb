Imports System.Net
Imports System.IO
Imports System.Xml
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Data.OleDb
Imports System.Threading
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Tcp
Imports System.Runtime.Remoting.Formatters
Imports System.Runtime.Remoting.Formatters.Binary
Imports System.Runtime.Serialization.Formatters
Imports System.Net.Sockets
Imports System.Security
Imports GSTUtility


''' <summary>
''' Startup splash form for the server process: it clips itself to a rounded outline, tidies DLL
''' files, refuses to continue when CheckMultiUser or CheckInstance says so, and then runs the main
''' startup from a timer tick. That tick handles registration, config and file moves, the database
''' type and its checks, a schema repair and finally a remoting channel that exposes
''' GSTDALC.GetRemotClassObject on the configured port. Processinfo reports each step and pumps the
''' message loop, so the label and bar repaint during this long synchronous run on the UI thread.
''' RegId and CDId are filled by CheckRegistration and used by the blocking and last-registration
''' checks, ServerName decides whether CheckMySQLDatabase may start or install MySQL locally, and
''' Port feeds both the channel and the tray text. A second timer polls for a newer API version and
''' hands over to an updater executable, and tmr_Hide fades the form out once the server is up.
''' </summary>
Public Class frm_Splash
    ''' <summary>
    ''' Set from obj.Get_RegID at the end of CheckRegistration; ChkLastReg replaces Nothing with an
    ''' empty string before sending it to the web service.
    ''' </summary>
    Public RegId As String
    ''' <summary>
    ''' Set from obj.Get_CDID in CheckRegistration; the blocking checks compare it, trimmed and
    ''' upper-cased, against every cdkey node of the decrypted list.
    ''' </summary>
    Public CDId As String
    ''' <summary>
    ''' Web service proxy, created afresh in ChkLastReg before each call with the auth header
    ''' attached.
    ''' </summary>
    Private CHK_LastRegistration As CDBlock.Service1
    Private TH_CheckLastRegistration As Thread
    Private TH_Block As Thread
    ''' <summary>
    ''' Rounded outline built in the constructor and kept as the source of the form's Region.
    ''' </summary>
    Dim graphicsPath As GraphicsPath
    ''' <summary>
    ''' Database host. The dialog or DatabaseConfig.xml sets it for premium multi-user keys,
    ''' non-premium keys always use localhost, and any read failure falls back to localhost.
    ''' </summary>
    Public ServerName As String
    ''' <summary>
    ''' Filled from GetPort during tmr_start_Tick and reused for the channel, the tray tooltip and
    ''' the Exit menu handler.
    ''' </summary>
    Dim Port As Integer

#Region "Main"
    ''' <summary>
    ''' The region is built after InitializeComponent, so Width and Height already hold the designer
    ''' size. Passing one pixel less than the form keeps the outline inside the window, and
    ''' everything outside the curved corners is clipped away.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        graphicsPath = CreateRoundRectangle(Me.Width - 1, Me.Height - 1, 20)
        Me.Region = New Region(graphicsPath)

        ' Refresh plus DoEvents make the reshaped form paint before Load starts its blocking file
        ' work.
        Me.Refresh()
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Traces the outline clockwise from the top-left, with a quarter arc of diameter 2r at each
    ''' corner joined by straight edges. Example: w=399, h=299, r=20 gives d=40. The first arc sits
    ''' in (0,0,40,40) and sweeps from 180 degrees, the top edge runs from x=20 to x=379, and the
    ''' next arc sits in (359,0,40,40). The right and bottom edges are placed at w+1 and h+1.
    ''' </summary>
    Private Function CreateRoundRectangle(ByVal w As Integer, ByVal h As Integer, ByVal r As Integer) As GraphicsPath
        ' A left shift by one doubles r, giving the side of each corner arc's bounding square.
        Dim d As Integer = r << 1
        Dim gp As GraphicsPath = New GraphicsPath()
        gp.StartFigure()
        gp.AddArc(New Rectangle(0, 0, d, d), 180, 90)
        gp.AddLine(r, 0, w - r, 0)
        gp.AddArc(New Rectangle(w - d, 0, d, d), 270, 90)
        gp.AddLine(w + 1, r, w + 1, h - r)
        gp.AddArc(New Rectangle(w - d, h - d, d, d), 0, 90)
        gp.AddLine(w - r, h + 1, r, h + 1)
        gp.AddArc(New Rectangle(0, h - d, d, d), 90, 90)
        gp.AddLine(0, h - r, 0, r)
        ' CloseFigure joins the last line back to the start of the first arc, so the region is a
        ' closed shape.
        gp.CloseFigure()
        Return gp
    End Function

    Private Sub frm_Splash_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub
    ''' <summary>
    ''' Refreshes ExtExpress.dll and Express.dll in the startup folder from the latest subfolder.
    ''' Each file is checked and copied on its own, with failures swallowed, so one failed copy does
    ''' not stop the other.
    ''' </summary>
    Private Sub CheckDLLExpress()
        Try
            ' Makes sure the latest folder exists before its files are probed; errors are ignored.
            If Directory.Exists(Application.StartupPath & "\latest") = False Then
                Directory.CreateDirectory(Application.StartupPath & "\latest")
            End If
        Catch ex As Exception

        End Try
        'Update Express dll
        If File.Exists(Application.StartupPath & "\latest\ExtExpress.dll") Then
            Try
                ' Only the day part of each write time is compared, so two files written on the
                ' same day count as equal and are not copied. Any difference, older or newer,
                ' triggers an overwrite. A missing target file reports the framework's very early
                ' placeholder time and so always differs.
                If GetDateToNumber(File.GetLastWriteTime(Application.StartupPath & "\latest\ExtExpress.dll").Date) <> GetDateToNumber(File.GetLastWriteTime(Application.StartupPath & "\ExtExpress.dll").Date) Then
                    Try
                        File.Copy(Application.StartupPath & "\latest\ExtExpress.dll", Application.StartupPath & "\ExtExpress.dll", True)
                    Catch ex As Exception
                    End Try
                End If
            Catch ex As Exception
            End Try
        End If
        If File.Exists(Application.StartupPath & "\latest\Express.dll") Then
            Try
                ' Same day-level comparison and overwrite as above, applied to Express.dll.
                If GetDateToNumber(File.GetLastWriteTime(Application.StartupPath & "\latest\Express.dll").Date) <> GetDateToNumber(File.GetLastWriteTime(Application.StartupPath & "\Express.dll").Date) Then
                    Try
                        File.Copy(Application.StartupPath & "\latest\Express.dll", Application.StartupPath & "\Express.dll", True)
                    Catch ex As Exception
                    End Try
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Packs a date into a yyyymmdd number by appending the zero-padded month and day to the year.
    ''' Example: the 2000, 1, 1 date becomes "2000" &amp; "01" &amp; "01", which is 20000101.
    ''' Because the digits keep place order, these numbers compare in date order.
    ''' </summary>
    Function GetDateToNumber(ByVal Date_To_Number As Date) As Long


        Dim lngReceipt_No As String = CStr(Year(Date_To_Number))


        ' Months below 10 get a leading zero so every result has eight digits.
        If Val(Month(Date_To_Number)) < 10 Then
            lngReceipt_No = lngReceipt_No & "0" & CStr(Month(Date_To_Number))
        Else
            lngReceipt_No = lngReceipt_No & CStr(Month(Date_To_Number))
        End If

        If Date_To_Number.Day < 10 Then
            lngReceipt_No = lngReceipt_No & "0" & CStr(Date_To_Number.Day)
        Else
            lngReceipt_No = lngReceipt_No & CStr(Date_To_Number.Day)
        End If

        ' Val turns the digit string into a Double, which is then narrowed to the Long return
        ' value.
        GetDateToNumber = Val(lngReceipt_No)


    End Function
    ''' <summary>
    ''' Sets the version numbers, does the DLL file housekeeping and the multi-user and
    ''' single-instance checks, then enables the timers. The heavy startup is left to tmr_start so
    ''' the splash can appear first.
    ''' </summary>
    Private Sub frm_Splash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' These two globals make the label read "Version 1.4".
        Glb_Pub_RevNo = 1
        Glb_Pub_TokenNo = 4

        ' When VBHDisk1.dll exists, the unsuffixed VBHDisk.dll is removed so only the suffixed
        ' copy remains; a failed delete is only logged.
        If File.Exists(Application.StartupPath & "\VBHDisk1.dll") = True Then
            If File.Exists(Application.StartupPath & "\VBHDisk.dll") Then
                Try
                    File.Delete(Application.StartupPath & "\VBHDisk.dll")
                Catch ex As Exception
                    WriteErrorLog("Deleting VBHDisk.dll : " & ex.Message.ToString())
                End Try
            End If
        End If

        ' Same rule for HDisk1.dll and HDisk.dll.
        If File.Exists(Application.StartupPath & "\HDisk1.dll") = True Then
            If File.Exists(Application.StartupPath & "\HDisk.dll") Then
                Try
                    File.Delete(Application.StartupPath & "\HDisk.dll")
                Catch ex As Exception

                    WriteErrorLog("Delete HDisk.dll : " & ex.Message.ToString())
                End Try
            End If
        End If

        ' With ExpressDisk.dll present, VBHDisk.dll is moved to VBHDisk1.dll by an overwriting
        ' copy followed by a delete.
        If File.Exists(Application.StartupPath & "\ExpressDisk.dll") AndAlso File.Exists(Application.StartupPath & "\VBHDisk.dll") Then
            Try
                File.Copy(Application.StartupPath & "\VBHDisk.dll", Application.StartupPath & "\VBHDisk1.dll", True)
                File.Delete(Application.StartupPath & "\VBHDisk.dll")
            Catch ex As Exception
                WriteErrorLog("Deleting VBHDisk.dll : " & ex.Message.ToString())
            End Try
        End If

        ' When CheckMultiUser returns False, WGST.exe is launched if it exists and this process
        ' ends. If Process.Start throws, End is skipped and startup goes on.
        If CheckMultiUser() = False Then
            Try
                If File.Exists(Application.StartupPath & "\WGST.exe") Then
                    Dim obj As New Process
                    obj.StartInfo.FileName = Application.StartupPath & "\WGST.exe"
                    obj.Start()
                End If
                End
            Catch ex As Exception
            End Try
        End If

        Call CheckApplicationType()

        ' The "#0" format prints each number with at least one digit.
        lbl_info.Text = "Version " & Glb_Pub_RevNo.ToString("#0") & "." & Glb_Pub_TokenNo.ToString("#0")
        Application.DoEvents()
        Try
            SetDateFormattoShort()
        Catch ex As Exception
            ' This failure is appended straight to ServerLog.txt with the current short date
            ' instead of going through WriteErrorLog.
            Dim swt As System.IO.StreamWriter = New StreamWriter(Application.StartupPath & "\ServerLog.txt", True)
            swt.Write("SetShortDateFormat " & ex.Message.ToString() & Date.Now.ToShortDateString() & vbNewLine)
            swt.Close()
            swt.Dispose()
        End Try

        Thread.Sleep(100)

        ' A True result from CheckInstance closes the form and ends the process before any timer
        ' starts.
        If CheckInstance() = True Then
            Me.Close()
            End
        End If

        ' tmr_start runs the main sequence once the message loop is running. Timer1 begins polling
        ' for API updates on the same UI thread.
        tmr_start.Enabled = True
        Timer1.Enabled = True
    End Sub
    Private Sub tmr_start_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmr_start.Tick
        ' Disabled first because Processinfo calls DoEvents, which would otherwise let further
        ' ticks re-enter this sequence.
        tmr_start.Enabled = False
        Create_Setupversion()
        Create_abc_FileAssociation()

        ' Progress values are absolute, not cumulative. The bar moves through 10, 30, 40, 50, 50,
        ' 30, 60, 80 and 100, so it steps backwards at "Updating Database".
        Processinfo("Registration Info.", 10, 100)
        ' Has to run before the CD key range test below, because it sets Glb_CDKey.
        CheckRegistration()
        DeleteShortCut()
        Processinfo("Create Folder Structure", 30, 100)


        Try
            ' Config creation and the file moves below are best effort; any exception is swallowed
            ' and startup continues.
            CreateConfigFile()
        Catch ex As Exception
        End Try
        Processinfo("Move files", 40, 100)
        Try
            MoveFiles()
        Catch ex As Exception
        End Try
        ' Only CD keys inside the premium multi-user range may choose between SQL Server and
        ' MySQL. Every other key is fixed to MySQL on localhost.
        If Glb_CDKey >= Val(glbPremiumMultiFkey2017) And Glb_CDKey <= Val(glbPremiumMultiTkey2017) Then
            ' Starts at the enum default. If the saved config holds neither "1" nor "2", it stays
            ' there and neither database check below runs.
            Dim DatabaseType As New DatabaseType
            If File.Exists(Application.StartupPath & "\Config\DatabaseConfig.xml") = False Then
                ' The splash is hidden so the modal database dialog is not covered, then shown
                ' again after the dialog closes.
                Me.Hide()
                If Me.Visible = True Then
                    Me.Hide()
                End If
                System.Windows.Forms.Application.DoEvents()

                Dim frm_DatabaseType As New WGST.frm_DatabaseType
                frm_DatabaseType.SendOption(0)
                frm_DatabaseType.ShowDialog()
                Dim objGetRemotClassObject As New GSTDALC.GetRemotClassObject
                ' Choosing SQL Server leaves ServerName unset; only the MySQL path reads it.
                If frm_DatabaseType.rbn_Sql.Checked = True Then
                    objGetRemotClassObject.ApplicationRegistration_DALC_SetDBType(GSTUtility.DatabaseType.MSSqlServer)
                    DatabaseType = GSTUtility.DatabaseType.MSSqlServer
                Else
                    objGetRemotClassObject.ApplicationRegistration_DALC_SetDBType(GSTUtility.DatabaseType.MySQL)
                    DatabaseType = GSTUtility.DatabaseType.MySQL
                    Try
                        ServerName = frm_DatabaseType.txt_serverIP.Text
                    Catch ex As Exception
                        ServerName = "localhost"
                    End Try
                End If
                frm_DatabaseType = Nothing
                objGetRemotClassObject = Nothing
                MyBase.Show()
                If Me.Visible = False Then
                    MyBase.Show()
                End If
                System.Windows.Forms.Application.DoEvents()

            Else
                ' Reads the saved choice: DatabaseType "1" means SQL Server, and "2" means MySQL
                ' with the host taken from MYSQLString/SystemIp. Errors loading the file are
                ' swallowed and leave the type at its default.
                Try
                    Dim xmldoc As New System.Xml.XmlDocument
                    Dim xmlnode As System.Xml.XmlNode
                    xmldoc.Load(Application.StartupPath & "\Config\DatabaseConfig.xml")
                    xmlnode = xmldoc.SelectSingleNode("DatabaseConfig/DatabaseType")
                    If Not xmlnode Is Nothing Then
                        Dim objGetRemotClassObject As New GSTDALC.GetRemotClassObject
                        If UtilityFunction.DBNullToStr(xmlnode.InnerText) = "1" Then
                            objGetRemotClassObject.ApplicationRegistration_DALC_SetDBType(GSTUtility.DatabaseType.MSSqlServer)
                            DatabaseType = GSTUtility.DatabaseType.MSSqlServer
                        ElseIf UtilityFunction.DBNullToStr(xmlnode.InnerText) = "2" Then
                            objGetRemotClassObject.ApplicationRegistration_DALC_SetDBType(GSTUtility.DatabaseType.MySQL)
                            DatabaseType = GSTUtility.DatabaseType.MySQL
                            Try
                                ' A missing SystemIp node throws on InnerText and falls back to
                                ' localhost.
                                ServerName = xmldoc.SelectSingleNode("DatabaseConfig/MYSQLString/SystemIp").InnerText
                            Catch ex As Exception
                                ServerName = "localhost"
                            End Try
                        End If
                        objGetRemotClassObject = Nothing
                    End If
                Catch ex As Exception
                End Try
            End If

            Processinfo("Checking Database Configuration", 50, 100)
            ' The MySQL path may start or install a local server. The SQL Server path only
            ' verifies the database and ends the process when it is missing.
            If DatabaseType = GSTUtility.DatabaseType.MySQL Then
                CheckMySQLDatabase()
            ElseIf DatabaseType = GSTUtility.DatabaseType.MSSqlServer Then
                If New GSTDALC.GetRemotClassObject().GSTApplicatationClass_CheckMsQLData() = False Then
                    MessageBox.Show("MS Server Database is not exist.", ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End
                End If
            End If
        Else
            ' Non-premium keys are always MySQL. When no DatabaseConfig.xml exists,
            ' CreateDatabaseType writes a default one without showing the dialog.
            Dim objGetRemotClassObject As New GSTDALC.GetRemotClassObject
            objGetRemotClassObject.ApplicationRegistration_DALC_SetDBType(GSTUtility.DatabaseType.MySQL)

            objGetRemotClassObject = Nothing

            If File.Exists(Application.StartupPath & "\Config\DatabaseConfig.xml") = False Then
                Dim frm_DatabaseType As New WGST.frm_DatabaseType
                frm_DatabaseType.CreateDatabaseType()
                frm_DatabaseType = Nothing

            End If
            Processinfo("Checking Database Configuration", 50, 100)
            ServerName = "localhost"
            CheckMySQLDatabase()
        End If

        Processinfo("Checking Organisation", 50, 100)
        CheckOrganisation()
        Processinfo("Updating Database", 30, 100)
        ' Repair runs only when CheckDBUpdate asks for it. The version is recorded only after a
        ' successful repair, so a failed repair is attempted again on the next start.
        If CheckDBUpdate() = True Then
            Dim objGstDalC As New GSTDALC.GetRemotClassObject
            If objGstDalC.GSTApplicatationClass_RepairDatabase = True Then
                UpdateDBVersion()
            End If
            objGstDalC.Dispose()

        End If
        ' The longer sleep of 200 ms per step keeps these messages readable.
        Processinfo("Activating Server.", 60, 200)
        SetMasterLavelAndType()
        Port = GetPort()
        ' The Boolean result is not checked. ActivateServer reports its own failures in message
        ' boxes, and startup continues to the tray icon either way.
        ActivateServer(Port)
        AddInSystemStartup()
        Processinfo("Activating Server...", 80, 200)
        Processinfo("Server Activated Successfully....", 100, 200)

        Dim hostName As String = System.Net.Dns.GetHostName
        ' The tooltip shows the host name and port, for example "Running [PC1 : 8078]  :: WEB GST
        ' Server".
        NotifyIcon1.Text = "Running [" & hostName & " : " & Port.ToString() & "]  :: WEB GST Server"
        NotifyIcon1.Visible = True

        ' Starts the fade-out once the server is running; the tray icon stays as the visible
        ' presence.
        tmr_Hide.Enabled = True
    End Sub
    ''' <summary>
    ''' Reads the MasterType and MasterLavel integers from PartySetting.xml and passes them to the
    ''' DALC. Without that file, both enum defaults are sent.
    ''' </summary>
    Private Sub SetMasterLavelAndType()
        Dim MstType As New PartyMasterType
        Dim MstLavel As New PartyMasterLavel
        Dim objGetRemotClassObject As New GSTDALC.GetRemotClassObject
        If File.Exists(Application.StartupPath & "\Config\PartySetting.xml") = True Then
            Dim objxmldoc As New Xml.XmlDocument
            objxmldoc.Load(Application.StartupPath & "\Config\PartySetting.xml")
            Dim objMasterType As Xml.XmlNode = objxmldoc.SelectSingleNode("Config/MasterType")
            Dim objMasterLavel As Xml.XmlNode = objxmldoc.SelectSingleNode("Config/MasterLavel")
            ' DBNullToint turns the node text into an integer, which is then converted to the
            ' enum.
            MstType = UtilityFunction.DBNullToint(objMasterType.InnerText)
            MstLavel = UtilityFunction.DBNullToint(objMasterLavel.InnerText)
        End If
        objGetRemotClassObject.ApplicationRegistration_DALC_SetMasterAndLavel(MstType, MstLavel)
    End Sub
    ''' <summary>
    ''' Callers rely on this never returning, because End terminates the process after the message.
    ''' </summary>
    Private Sub ShowMysqlInstallError()
        MessageBox.Show("MySql Database is not Install Properly.", ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End
    End Sub
    ''' <summary>
    ''' Acts only when the MySQL database check fails. For a local host it starts the WEBTELGST
    ''' service, installs MySQL if the service cannot be run, then polls. For a remote host it
    ''' reports the error and ends the process.
    ''' </summary>
    Private Sub CheckMySQLDatabase()
        Dim objGetRemotClassObject As New GSTDALC.GetRemotClassObject
        If objGetRemotClassObject.GSTApplicatationClass_CheckMySqlDatabase() = False Then
            ' A host counts as local when it is localhost, the machine name or the first address
            ' from GetIPAddress. Only the localhost test trims; all comparisons ignore case. Or,
            ' not OrElse, evaluates all three tests.
            If ServerName.Trim().ToLower = "localhost" Or Environment.MachineName.ToLower = ServerName.ToLower Or GetIPAddress().ToLower = ServerName.ToLower Then
                Processinfo("CheckandRunMysqlND", 70, 100)
                If CheckandRunMysql() = False Then
                    Processinfo("Installing Database", 70, 100)
                    If InstallMySql() = True Then
                        Processinfo("Initializing Database", 70, 100)
                        Application.DoEvents()
                        ' A fixed 10-second wait gives the freshly installed service time to come
                        ' up before polling starts.
                        Thread.Sleep(10000)
                        Dim blnSet As Boolean
                        ' Each pass first tries the database, then the service, sleeping 5 s when
                        ' the service is not running. Success on either stops the loop. The worst
                        ' case is 10 + 9 x 5 = 55 seconds of sleep plus the time of the calls.
                        For a As Integer = 1 To 9
                            If objGetRemotClassObject.GSTApplicatationClass_CheckMySqlDatabase() = True Then
                                blnSet = True
                                Exit For
                            Else
                                If CheckandRunMysql() = False Then
                                    Thread.Sleep(5000)
                                Else
                                    blnSet = True
                                    Exit For
                                End If
                            End If
                        Next
                        ' After nine failed passes the error is shown and the process ends.
                        If blnSet = False Then
                            ShowMysqlInstallError()
                        End If
                    Else
                        ShowMysqlInstallError()
                    End If
                End If
            Else
                MessageBox.Show("MySql Database is not Installed in remote database server.", ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End
            End If
        End If
        objGetRemotClassObject = Nothing
    End Sub
    ''' <summary>
    ''' Returns the first address in the local host entry, or an empty string when the list is empty
    ''' or the lookup throws. The order of AddressList decides which adapter's address is used.
    ''' </summary>
    Public Function GetIPAddress() As String
        Dim ipAddress As String
        ipAddress = ""
        Try

            Dim IpEntry As IPHostEntry = Dns.GetHostByName(Dns.GetHostName)
            Dim IpAddr() As IPAddress
            IpAddr = IpEntry.AddressList
            If IpAddr.Length > 0 Then
                ipAddress = IpAddr(0).ToString.Trim
            End If


        Catch ex As Exception

        End Try
        Return ipAddress
    End Function
    ''' <summary>
    ''' Looks up the WEBTELGST service on the local machine. If it exists but is not running,
    ''' RunWndService is called, and the result is the running state checked afterwards. A missing
    ''' service returns False, which leads CheckMySQLDatabase to install MySQL.
    ''' </summary>
    Public Shared Function CheckandRunMysql() As Boolean
        Dim IsMySQLRunning As Boolean
        IsMySQLRunning = False
        Dim objWinServiceHelper As New WinServiceHelper("WEBTELGST", "localhost")
        If objWinServiceHelper.CheckServiceExist() = ServiceStatus.Exist Then
            If objWinServiceHelper.CheckServiceRuning() = False Then
                objWinServiceHelper.RunWndService()
            End If
            IsMySQLRunning = objWinServiceHelper.CheckServiceRuning()
        End If
        objWinServiceHelper = Nothing
        Return IsMySQLRunning
    End Function
    ''' <summary>
    ''' ProgressBar.Value throws ArgumentOutOfRangeException outside Minimum..Maximum, so callers
    ''' must stay within the bar's range. DoEvents around the sleep lets the label and bar repaint,
    ''' but it can also dispatch Timer1 ticks in the middle of startup.
    ''' </summary>
    Public Sub Processinfo(ByVal info As String, ByVal _Value As Integer, Optional ByVal _SleepTime As Integer = 100)
        lbl_info.Text = info
        ProgressBar1.Value = _Value
        Application.DoEvents()
        Thread.Sleep(_SleepTime)
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Starts webse.exe from the startup folder when present; launch errors are only logged.
    ''' </summary>
    Private Sub Runwebse()
        If File.Exists(Application.StartupPath & "\webse.exe") Then

            Try
                Process.Start(Application.StartupPath & "\webse.exe")
            Catch ex As Exception
                WriteErrorLog("Runwebse1: " & ex.Message.ToString())
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Registers a TCP channel when the tcpchannel.dll marker file exists, otherwise an HTTP
    ''' channel, on the given port. It then publishes one shared GetRemotClassObject instance under
    ''' the URI "WGSTServer" for all clients. Returns True only when every step succeeded.
    ''' </summary>
    Private Function ActivateServer(ByVal port As Integer) As Boolean
        Dim blnStatus As Boolean
        Try
            If File.Exists(Application.StartupPath & "\tcpchannel.dll") Then
                ChannelServices.RegisterChannel(New System.Runtime.Remoting.Channels.Tcp.TcpChannel(port), False)
            Else
                ChannelServices.RegisterChannel(New System.Runtime.Remoting.Channels.Http.HttpChannel(port), False)
            End If
            ' With custom errors off, remote callers receive full exception details from the
            ' server object.
            System.Runtime.Remoting.RemotingConfiguration.CustomErrorsMode = System.Runtime.Remoting.CustomErrorsModes.Off
            RemotingConfiguration.RegisterWellKnownServiceType(GetType(GSTDALC.GetRemotClassObject), "WGSTServer", WellKnownObjectMode.Singleton)
            blnStatus = True
        Catch ex As SocketException
            MessageBox.Show(ex.Message.ToString(), "ActivateServer->1", MessageBoxButtons.OK)
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString(), "ActivateServer->2", MessageBoxButtons.OK)
        End Try
        Return blnStatus
    End Function

    ''' <summary>
    ''' Runs two independent checks, each backed by a pair of marker files, one in the config folder
    ''' and one in the system folder. When offline, an existing marker from an earlier failed check
    ''' enables tmr_Exit. When online, the markers are removed and the web service decides; a failed
    ''' check recreates them and enables tmr_Exit.
    ''' </summary>
    Private Sub ChkLastReg()
        Try
            If (IsInternetAvailable() = False) Then
                If File.Exists(Application.StartupPath & "\config\RegSTRV.enc") Or File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.System) & "\WinSTRV.enc") Then
                    tmr_Exit.Enabled = True
                End If
            Else
                Dim Authent As New CDBlock.AuthHeader
                Authent.UserName = "SERVICE_USERNAME"
                Authent.Password = "SERVICE_PASSWORD"
                ' Markers are cleared before the online check, so a passing result leaves none
                ' behind.
                If File.Exists(Application.StartupPath & "\config\RegSTRV.enc") Then
                    Try
                        File.Delete(Application.StartupPath & "\config\RegSTRV.enc")
                    Catch ex As Exception
                    End Try
                End If
                If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.System) & "\WinSTRV.enc") Then
                    Try
                        File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.System) & "\WinSTRV.enc")
                    Catch ex As Exception
                    End Try
                End If
                If CDId Is Nothing Then CDId = ""
                If RegId Is Nothing Then RegId = ""
                CHK_LastRegistration = New CDBlock.Service1
                CHK_LastRegistration.AuthHeaderValue = Authent
                ' CheckLastRegistration receives the CD id and registration id, with Nothing
                ' replaced by an empty string just above.
                If CHK_LastRegistration.CheckLastRegistration(CDId, RegId) = False Then
                    Try
                        System.IO.File.Create(Application.StartupPath & "\config\RegSTRV.enc")
                    Catch ex As Exception
                    End Try
                    Try
                        System.IO.File.Create(Environment.GetFolderPath(Environment.SpecialFolder.System) & "\WinSTRV.enc")
                        System.GC.Collect()
                        System.Windows.Forms.Application.DoEvents()
                        ' The system-folder marker gets the fixed DateTime built here as its last
                        ' write time.
                        Dim oldFileDate As New DateTime(2000, 1, 1)
                        File.SetLastWriteTime(Environment.GetFolderPath(Environment.SpecialFolder.System) & "\WinSTRV.enc", oldFileDate)
                    Catch ex As Exception

                    End Try

                    ' Exit is deferred to the timer, so the process ends from the message loop
                    ' after this method returns, not in the middle of it.
                    tmr_Exit.Enabled = True
                End If
            End If
        Catch ex As Exception
            WriteErrorLog("ChkLastReg " & ex.Message.ToString())
        End Try

        Try
            ' The second check repeats the offline rule with its own marker pair and then leaves
            ' the method, since nothing else can be done without the service.
            If (IsInternetAvailable() = False) Then
                If File.Exists(Application.StartupPath & "\config\RegSTRVV.enc") Or File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.System) & "\WinSTRVV.enc") Then
                    tmr_Exit.Enabled = True
                End If
                Exit Sub
            End If

            Dim Authent As New CDBlock.AuthHeader
            Authent.UserName = "SERVICE_USERNAME"
            Authent.Password = "SERVICE_PASSWORD"
            If File.Exists(Application.StartupPath & "\config\RegSTRVV.enc") Or File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.System) & "\WinSTRVV.enc") Then
                Try
                    File.Delete(Application.StartupPath & "\config\RegSTRVV.enc")
                Catch ex As Exception
                End Try
                Try
                    File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.System) & "\WinSTRVV.enc")
                Catch ex As Exception
                End Try
            End If
            If CDId Is Nothing Then CDId = ""
            If RegId Is Nothing Then RegId = ""
            ' Ids made only of dashes and spaces skip the CD key check entirely.
            If CDId.ToString.Trim.Replace("-", "") = "" Then Exit Sub
            CHK_LastRegistration = New CDBlock.Service1
            CHK_LastRegistration.AuthHeaderValue = Authent
            ' CheckCDKey checks the CD id alone; a False result writes the second marker pair and
            ' schedules exit.
            If CHK_LastRegistration.CheckCDKey(CDId) = False Then
                Try
                    System.IO.File.Create(Application.StartupPath & "\config\RegSTRVV.enc")
                Catch ex As Exception
                End Try
                Try
                    System.IO.File.Create(Environment.GetFolderPath(Environment.SpecialFolder.System) & "\WinSTRVV.enc")
                    System.GC.Collect()
                    System.Windows.Forms.Application.DoEvents()
                    Dim oldFileDate As New DateTime(2000, 1, 1)
                    File.SetLastWriteTime(Environment.GetFolderPath(Environment.SpecialFolder.System) & "\WinSTRVV.enc", oldFileDate)
                Catch ex As Exception

                End Try

                tmr_Exit.Enabled = True
            Else
                ' A passing CD key clears any leftover second-pair markers.
                If File.Exists(Application.StartupPath & "\config\RegSTRVV.enc") Then
                    File.Delete(Application.StartupPath & "\config\RegSTRVV.enc")
                End If
                If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.System) & "\WinSTRVV.enc") Then
                    File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.System) & "\WinSTRVV.enc")
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Decrypts the local block list and returns True when CDId matches any root/cdkey node,
    ''' ignoring case and surrounding spaces. When the Settings copy is absent and IsCombo is set,
    ''' the copy under the MySQL install folder on the system drive is read instead. Decrypt or
    ''' parse errors are logged and treated as not blocked.
    ''' </summary>
    Private Function CheckBlocking_Local() As Boolean
        Dim IsFile As Boolean = False
        If File.Exists(Application.StartupPath & "\Settings\WEBeTAX.enc") = True Then
            Try
                Dim xmldoc As New XmlDataDocument
                Dim Xmlnode As XmlNodeList
                xmldoc.LoadXml(DecryptFile(Application.StartupPath & "\Settings\WEBeTAX.enc", "p?M???[?"))
                Xmlnode = xmldoc.SelectNodes("root/cdkey")
                For Each node As XmlNode In Xmlnode
                    If CDId.Trim.ToUpper = node.InnerText.Trim.ToUpper Then
                        Return True
                    End If
                Next
            Catch ex As Exception
                WriteErrorLog("CheckBlocking_Local " & ex.Message.ToString())
                Return False
            End Try

        ElseIf IsCombo = True Then
            ' The drive letter is the first character of the system folder path, for example "C"
            ' from "C:\Windows\system32".
            If File.Exists(Microsoft.VisualBasic.Left(Environment.GetFolderPath(Environment.SpecialFolder.System), 1) + ":\Program Files\MySQL\MySQL Server 5.0\Settings\WEBeTAX.enc") = True Then
                Try
                    Dim xmldoc As New XmlDataDocument
                    Dim Xmlnode As XmlNodeList
                    xmldoc.LoadXml(DecryptFile(Microsoft.VisualBasic.Left(Environment.GetFolderPath(Environment.SpecialFolder.System), 1) + ":\Program Files\MySQL\MySQL Server 5.0\Settings\WEBeTAX.enc", "p?M???[?"))
                    Xmlnode = xmldoc.SelectNodes("root/cdkey")
                    For Each node As XmlNode In Xmlnode
                        If CDId.Trim.ToUpper = node.InnerText.Trim.ToUpper Then
                            Return True
                        End If
                    Next
                Catch ex As Exception
                    WriteErrorLog("CheckBlocking_Local " & ex.Message.ToString())
                    Return False
                End Try

            End If
        End If
        Return False


    End Function

    ''' <summary>
    ''' Online only: refreshes the list through DownloadBlockFile, then matches CDId like
    ''' CheckBlocking_Local. When offline, when the download returns 3 or more, or when the id is
    ''' shorter than six characters after trimming, the result is False.
    ''' </summary>
    Private Function CheckBlocking() As Boolean

        Dim xmldoc As New XmlDataDocument
        Dim Xmlnode As XmlNodeList
        Dim DownStatus As Double
        If IsInternetAvailable() = False Then
            Return False
        End If
        DownStatus = DownloadBlockFile()
        ' DownloadBlockFile returns 4 on a download exception and otherwise the number of failed
        ' passes before success, so this treats those larger counts as unusable.
        If DownStatus >= 3 Then
            Return False
        End If

        If CDId.Trim.Length < 6 Then
            Return False
        End If

        Try
            xmldoc.LoadXml(DecryptFile(Application.StartupPath & "\Settings\WEBeTAX.enc", "p?M???[?"))
            Xmlnode = xmldoc.SelectNodes("root/cdkey")
            For Each node As XmlNode In Xmlnode
                If CDId.Trim.ToUpper = node.InnerText.Trim.ToUpper Then
                    Return True
                End If
            Next
        Catch ex As Exception
            WriteErrorLog("CheckBlocking " & ex.Message.ToString())
            Return False
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Downloads the block list into Temp1, copies it over Settings\WEBeTAX.enc and checks that the
    ''' Settings copy decrypts into XML. A download exception returns 4 at once. A failed decrypt or
    ''' other error adds one to Status, and the loop repeats while Status was at most 2 before the
    ''' increment.
    ''' </summary>
    Private Function DownloadBlockFile() As Double
        Dim obj As New WebClient
        Dim blnStatus As Boolean = False
        Dim Status As Double = 0
        Do
            Try
                ' Temp1 is wiped and recreated on each pass, so a download from an earlier pass is
                ' never copied.
                If Directory.Exists(Application.StartupPath & "\Temp1") Then
                    Directory.Delete(Application.StartupPath & "\Temp1", True)
                End If
                If Directory.Exists(Application.StartupPath & "\Temp1") = False Then
                    Directory.CreateDirectory(Application.StartupPath & "\Temp1")
                End If
                Try
                    obj.DownloadFile("http://www.gstvendor.example/CDBLOCK/ServiceTax.zip", Application.StartupPath & "\Temp1\WEBeTAX.enc")
                    obj = Nothing
                Catch ex As Exception
                    WriteErrorLog("DownloadBlockFile1 " & ex.Message.ToString())
                    Return 4
                End Try

                If File.Exists(Application.StartupPath & "\Temp1\WEBeTAX.enc") Then
                    ' The new file overwrites the Settings copy before it has been verified, so an
                    ' unreadable download replaces the previous list.
                    File.Copy(Application.StartupPath & "\Temp1\WEBeTAX.enc", Application.StartupPath & "\Settings\WEBeTAX.enc", True)
                Else
                    blnStatus = True
                End If

                Dim xmldoc As New Xml.XmlDocument
                Try
                    xmldoc.LoadXml(DecryptFile(Application.StartupPath & "\Settings\WEBeTAX.enc", "p?M???[?"))
                    blnStatus = True
                Catch ex As Exception
                    WriteErrorLog("DownloadBlockFile2 " & ex.Message.ToString())
                    ' Status values 0, 1 and 2 retry; once Status has reached 3, the next failure
                    ' ends the loop and 4 is returned.
                    If Status <= 2 Then
                        blnStatus = False
                    Else
                        blnStatus = True
                    End If
                    Status = Status + 1
                End Try

            Catch ex As Exception
                WriteErrorLog("DownloadBlockFile3 " & ex.Message.ToString())
                If Status <= 2 Then
                    blnStatus = False
                Else
                    blnStatus = True
                End If
                Status = Status + 1
            End Try
        Loop Until blnStatus = True
        Return Status
    End Function

    ''' <summary>
    ''' Reachability is taken to mean a successful ICMP ping to the update host, so networks that
    ''' drop ping look offline here.
    ''' </summary>
    Public Function IsInternetAvailable() As Boolean
        Dim blnFlag As Boolean
        blnFlag = PingServerSystem()
        Return blnFlag
    End Function

    ''' <summary>
    ''' Ping.Send waits up to its default timeout. Name resolution or network errors throw
    ''' PingException and give False.
    ''' </summary>
    Public Function PingServerSystem() As Boolean
        Dim varPing As New System.Net.NetworkInformation.Ping
        Try
            Dim varPingReply As System.Net.NetworkInformation.PingReply = varPing.Send("www.gstvendor.example")
            If varPingReply.Status = System.Net.NetworkInformation.IPStatus.Success Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Ends the process on the first tick; ChkLastReg enables it instead of calling End itself.
    ''' </summary>
    Private Sub tmr_Exit_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmr_Exit.Tick
        End
    End Sub

#End Region
#Region "Const Defs"

    ''' <summary>
    ''' Defaults to 8078 and reads the first serverport element of portset.xml. A missing file or
    ''' element keeps the default, while non-numeric text gives 0 through Val.
    ''' </summary>
    Private Function GetPort() As Integer
        Dim port As Integer = 8078
        Dim doc As New XmlDocument
        Try
            doc.Load(Application.StartupPath + "\Config\portset.xml")
            port = Val(doc.GetElementsByTagName("serverport").Item(0).InnerText)
        Catch ex As Exception

        End Try

        Return port
    End Function
#End Region

#Region "Menu Function"
    Private Sub ClientListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClientListToolStripMenuItem.Click
        ' The client list opens non-modally, so the tray menu stays usable while it is shown.
        Dim objfrm As New frm_ClientList
        objfrm.SendOption()
        objfrm.Show()

    End Sub


    Private Sub BackupDataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackupDataToolStripMenuItem.Click

    End Sub

    Private Sub RestoreDataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestoreDataToolStripMenuItem.Click

    End Sub

    Private Sub AboutUsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutUsToolStripMenuItem.Click
        Dim ObjAbout As New frm_About
        ObjAbout.ShowDialog()

    End Sub

    Private Sub RemoteSupportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoteSupportToolStripMenuItem.Click
        If File.Exists(Application.StartupPath & "\Tools\Viewer.exe") Then
            System.Diagnostics.Process.Start(Application.StartupPath & "\Tools\Viewer.exe")
        Else
            MessageBox.Show("Viewer not found", ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    Private Sub RegisterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegisterToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' Disposes the tray icon first so it does not linger in the notification area. Then every
    ''' process named WGSTSRV is asked to close its main window and killed if it has not exited.
    ''' HasExited is read immediately, with no wait.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Try
            Me.NotifyIcon1.Dispose()
            ChannelServices.UnregisterChannel(New System.Runtime.Remoting.Channels.Http.HttpChannel(Port))
        Catch ex As Exception
        End Try

        Try
            Dim prcss As Process
            Dim prcssarry() As Process = Process.GetProcessesByName("WGSTSRV")
            For Each prcss In prcssarry
                prcss.CloseMainWindow()
                If prcss.HasExited = False Then
                    prcss.Kill()
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Uses ClsMain with IsCombo to validate the multi-user activation. If validation fails, the
    ''' splash is hidden while the register dialog runs, and the process ends when registration is
    ''' still missing. Both paths store the CD key and the 2017 flag in the DALC. Only the
    ''' already-registered path also calls SetNoofUser and SetIsCombo. Any exception shows the full
    ''' exception text and ends the process.
    ''' </summary>
    Private Sub CheckRegistration()
        Try
            Dim obj As New WebGSTUtil.ClsMain(IsCombo)
            If obj.CheckSettingsMultiUser(obj.GetActKeyMultiUser) = False Then
                Me.Hide()
                If Me.Visible = True Then
                    Me.Hide()
                End If
                System.Windows.Forms.Application.DoEvents()
                obj.ShowRegisterMultiUser()
                MyBase.Show()
                If Me.Visible = False Then
                    MyBase.Show()
                End If
                System.Windows.Forms.Application.DoEvents()
                ' GetIsRegister reflects the outcome of the register dialog just shown.
                If obj.GetIsRegister = False Then
                    MessageBox.Show("Problem in registration" & vbNewLine & "Please Contact vender", ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    System.Windows.Forms.Application.DoEvents()
                    End
                Else
                    Dim CDKEySuc As String = ""
                    Dim code As String = ""
                    Dim ServerIP As String = ""
                    Dim CDK As String = ""
                    CDK = obj.GetCDKeyStrMultiUser(CDKEySuc, code, ServerIP)           'just to set dates in db
                    Dim objApplicationRegistration_DALC As New GSTDALC.ApplicationRegistration_DALC
                    objApplicationRegistration_DALC.SetCDKey(CDK)
                    If obj.IsActivate2017 = True Then
                        objApplicationRegistration_DALC.SetRegistrationYear(2017)
                    End If
                    Dim UserName As String = ""
                    obj.GetUserInfo(UserName)
                    objApplicationRegistration_DALC = Nothing
                    Glb_Noofusers = obj.NoofUsers
                End If
            Else
                Dim CDKEySuc As String = ""
                Dim code As String = ""
                Dim ServerIP As String = ""
                Dim CDK As String = ""
                CDK = obj.GetCDKeyStrMultiUser(CDKEySuc, code, ServerIP)           'just to set dates in db
                Dim objApplicationRegistration_DALC As New GSTDALC.ApplicationRegistration_DALC
                objApplicationRegistration_DALC.SetCDKey(CDK)
                If obj.IsActivate2017 = True Then
                    objApplicationRegistration_DALC.SetRegistrationYear(2017)
                End If
                Dim UstrName As String = ""
                obj.GetUserInfo(UstrName)
                ' SetNoofUser is shared and is reached only when the activation was already valid.
                GSTDALC.ApplicationRegistration_DALC.SetNoofUser(obj.NoofUsers)
                objApplicationRegistration_DALC.SetIsCombo(IsCombo)
                objApplicationRegistration_DALC = Nothing
                Glb_Noofusers = obj.NoofUsers
            End If
            ' These globals and fields are read later: Glb_CDKey by the database branch in
            ' tmr_start_Tick, and RegId and CDId by the blocking and last-registration checks.
            IsActivate_2017 = obj.IsActivate2017
            Glb_CDKey = obj.Get_CDKey
            RegId = obj.Get_RegID
            CDId = obj.Get_CDID
        Catch ex As Exception
            MessageBox.Show("Problem in registration " & ex.ToString() & vbNewLine & "Please Contact vender", ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            System.Windows.Forms.Application.DoEvents()
            End
        End Try
    End Sub

    ''' <summary>
    ''' Each tick makes sure APItemp exists, downloads the server's APILiveUpdate.xml and compares
    ''' versions. When the server is newer, the timer stops; if APILU.exe is present it is launched
    ''' and the process exits immediately. Without APILU.exe the timer stays off, so no further
    ''' checks happen in this run.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        WriteErrorLog("Checking API Folder")
        If Directory.Exists(Application.StartupPath & "\APItemp") = False Then
            WriteErrorLog("API Folder Not Found. Creating API Folder")
            Directory.CreateDirectory(Application.StartupPath & "\APItemp")
            WriteErrorLog("API Folder Created Successfully")

        End If

        WriteErrorLog("Downloading xml file from server")
        DownloadUpdatexml()
        ' Logged whatever happened, since DownloadUpdatexml swallows its own errors.
        WriteErrorLog("File Downloaded Successfully")

        WriteErrorLog("Comparing XML Files")
        If compareXMLAPIFiles() = True Then
            WriteErrorLog("XML Files Compared Successfully")
            WriteErrorLog("Checking Live Update .exe File")
            Timer1.Enabled = False
            If File.Exists(Application.StartupPath + "\APILU.exe") = True Then
                WriteErrorLog("APILU.exe found")
                WriteErrorLog("Updating API from Live Server")
                Process.Start(Application.StartupPath + "\APILU.exe")
                Environment.Exit(0)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Downloads from the URL in the APILiveUpdatePath setting into APItemp, overwriting any
    ''' earlier copy. Errors are ignored, so the comparison then sees the previous download or no
    ''' file at all.
    ''' </summary>
    Private Sub DownloadUpdatexml()
        Try
            Dim urlAddress As String = ""
            Dim LocalDefaultPath As String = ""
            urlAddress = My.Settings.APILiveUpdatePath

            Try
                If Directory.Exists(Application.StartupPath + "\APItemp") = True Then
                    ' Tries to reset the folder's attributes before writing; any failure is
                    ' ignored.
                    File.SetAttributes(Application.StartupPath + "\APItemp", FileAttributes.Normal)
                End If
            Catch ex As Exception
            End Try
            LocalDefaultPath = Application.StartupPath & "\APItemp\APILiveUpdate.xml"

            Dim myWebClient As New WebClient
            myWebClient.DownloadFile(urlAddress, LocalDefaultPath)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when both files load and the server's first Ver value is strictly greater
    ''' than the local one. Example: local 1.2 and server 1.3 give True, while equal values give
    ''' False. Double.Parse uses the current culture's number format.
    ''' </summary>
    Private Function compareXMLAPIFiles() As Boolean
        Dim localVersionFile As String = Application.StartupPath & "\Config\APILiveUpdate.xml"
        Dim serverVersionFile As String = Application.StartupPath & "\APItemp\APILiveUpdate.xml"

        Dim localDoc As New XmlDocument
        Dim serverDoc As New XmlDocument
        ' With no resolver, the downloaded file cannot pull in external DTDs or entities while
        ' loading.
        serverDoc.XmlResolver = Nothing

        Try
            serverDoc.Load(serverVersionFile)
        Catch ex As Exception
            Return False
        End Try

        Try
            localDoc.Load(localVersionFile)
        Catch ex As Exception
            Return False
        End Try

        Dim varVerServer As Double = Double.Parse(serverDoc.GetElementsByTagName("Ver").Item(0).InnerText)
        Dim varVerLocal As Double = Double.Parse(localDoc.GetElementsByTagName("Ver").Item(0).InnerText)

        If varVerLocal < varVerServer Then
            Return True
        Else
            Return False
        End If


    End Function

    ''' <summary>
    ''' Lowers opacity from 0.9 to 0.1 in nine steps of 0.1, about 70 ms apart (roughly 630 ms in
    ''' total), then hides the form, repeating until it reports not visible.
    ''' </summary>
    Private Sub tmr_Hide_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmr_Hide.Tick
        ' Turned off first so DoEvents inside the fade cannot start a second fade.
        tmr_Hide.Enabled = False
        Dim Transcnt As Integer = 90
        Do
            Me.Opacity = Transcnt / 100
            System.Windows.Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(70)
            System.Windows.Forms.Application.DoEvents()
            Transcnt = Transcnt + (-10)

        Loop While Transcnt >= 10
        Do
            Me.Hide()
        Loop While Me.Visible

    End Sub
End Class
