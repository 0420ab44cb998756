Imports System.IO
Imports System.Xml
Imports System.Xml.Linq
Imports Microsoft.Win32

''' <summary>
''' The server program's globals and the start-up steps frm_Splash runs: the log, the installation's run
''' type, the folders and files it keeps beside the program, and its entries in the (user's) registry.
''' </summary>
Module ServerModule
    Public Const ApplicationName As String = "WEB GST Server"

    ' The program's version (Major.Minor), set at the start.
    Public Glb_Pub_RevNo As Integer
    Public Glb_Pub_TokenNo As Integer

    ' What the licence check found: the CD key, the seats and the licence's kind.
    Public Glb_CDKey As Double
    Public Glb_Noofusers As Integer
    Public IsCombo As Boolean
    Public IsActivate_2017 As Boolean

    ' The CD-key range of the premium multi-user edition (which may choose SQL Server): licence keys, not in
    ' the tree (README), so declared without a value.
    Public glbPremiumMultiFkey2017 As String
    Public glbPremiumMultiTkey2017 As String

    Private ReadOnly Property ConfigFolder() As String
        Get
            Return Application.StartupPath & "\Config"
        End Get
    End Property

    ''' <summary>Adds a line with the time to ErrorLog.txt beside the program; a failure to write is ignored.</summary>
    Public Sub WriteErrorLog(ByVal Message As String)
        Try
            File.AppendAllText(Application.StartupPath & "\ErrorLog.txt", Date.Now.ToString() & " : " & Message & vbNewLine)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The CD-key block list (Settings\WEBeTAX.enc) is encrypted with a key whose bytes are lost from the
    ''' files (README): it cannot be read, as a damaged file can't.
    ''' </summary>
    Public Function DecryptFile(ByVal FilePath As String, ByVal Key As String) As String
        Throw New NotSupportedException("The block list's key is not in the tree: " & FilePath)
    End Function

    ''' <summary>
    ''' Whether this installation runs the server: False where Config\runtype.xml (the suite's run type, as
    ''' the launcher reads it) says Client; the desktop client is then started instead.
    ''' </summary>
    Public Function CheckMultiUser() As Boolean
        Try
            Dim doc As New XmlDocument
            doc.Load(ConfigFolder & "\runtype.xml")
            Return doc.SelectSingleNode("runtype/WGST").InnerText.Trim() <> "Client"
        Catch ex As Exception
            Return True
        End Try
    End Function

    ''' <summary>A combo installation keeps its settings in the database server's folder (as the block list check reads them).</summary>
    Public Sub CheckApplicationType()
        IsCombo = Directory.Exists(Microsoft.VisualBasic.Left(Environment.GetFolderPath(Environment.SpecialFolder.System), 1) & ":\Program Files\MySQL\MySQL Server 5.0\Settings")
    End Sub

    ''' <summary>The user's short date format becomes day/month/year, for this program and in the user's settings.</summary>
    Public Sub SetDateFormattoShort()
        Using international As RegistryKey = Registry.CurrentUser.CreateSubKey("Control Panel\International")
            international.SetValue("sShortDate", "dd/MM/yyyy")
        End Using
        Dim culture As Globalization.CultureInfo = CType(Threading.Thread.CurrentThread.CurrentCulture.Clone(), Globalization.CultureInfo)
        culture.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
        Threading.Thread.CurrentThread.CurrentCulture = culture
    End Sub

    ''' <summary>Whether the server already runs (a process of its name besides this one).</summary>
    Public Function CheckInstance() As Boolean
        Return Process.GetProcessesByName("WGSTSRV").Length > 1
    End Function

    ''' <summary>Config\Major_Minor_Bug_Version.xml: the server's version, which it reports to its clients (001's LocalUpdate_DALC).</summary>
    Public Sub Create_Setupversion()
        Try
            Directory.CreateDirectory(ConfigFolder)
            Dim version As XElement = <Version><Major><%= Glb_Pub_RevNo %></Major><Minor><%= Glb_Pub_TokenNo %></Minor><Bug>0</Bug></Version>
            version.Save(ConfigFolder & "\Major_Minor_Bug_Version.xml")
        Catch ex As Exception
            WriteErrorLog("Create_Setupversion " & ex.Message)
        End Try
    End Sub

    ''' <summary>Files of type .abc open in the desktop client (the user's file associations).</summary>
    Public Sub Create_abc_FileAssociation()
        Try
            Using extension As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Classes\.abc")
                extension.SetValue("", "WGST.abc")
            End Using
            Using command As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Classes\WGST.abc\shell\open\command")
                command.SetValue("", """" & Application.StartupPath & "\WGST.exe"" ""%1""")
            End Using
        Catch ex As Exception
            WriteErrorLog("Create_abc_FileAssociation " & ex.Message)
        End Try
    End Sub

    ''' <summary>The server starts with the user's session (AddInSystemStartup): its desktop shortcut goes.</summary>
    Public Sub DeleteShortCut()
        Try
            Dim shortcut As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), ApplicationName & ".lnk")
            If File.Exists(shortcut) Then File.Delete(shortcut)
        Catch ex As Exception
            WriteErrorLog("DeleteShortCut " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The folders the server keeps beside it (Config; LocalUpdate, the archives it serves its clients;
    ''' TempUpdate, the ones a client uploads) and Config\portset.xml with the default port when there is none.
    ''' </summary>
    Public Sub CreateConfigFile()
        For Each folder As String In {"Config", "LocalUpdate", "TempUpdate"}
            Directory.CreateDirectory(Application.StartupPath & "\" & folder)
        Next
        If Not File.Exists(ConfigFolder & "\portset.xml") Then
            Dim portset As XElement = <portset><serverport>8078</serverport></portset>
            portset.Save(ConfigFolder & "\portset.xml")
        End If
    End Sub

    ''' <summary>The archives a client uploaded (TempUpdate) before the server restarted become the ones it serves (LocalUpdate).</summary>
    Public Sub MoveFiles()
        For Each uploaded As String In Directory.GetFiles(Application.StartupPath & "\TempUpdate")
            Dim served As String = Path.Combine(Application.StartupPath & "\LocalUpdate", Path.GetFileName(uploaded))
            If File.Exists(served) Then File.Delete(served)
            File.Move(uploaded, served)
        Next
    End Sub

    ''' <summary>Creates the organisation database when it is not there.</summary>
    Public Sub CheckOrganisation()
        Dim objGetRemotClassObject As New GSTDALC.GetRemotClassObject
        If objGetRemotClassObject.GSTApplicatationClass_CheckOrganisationMaster() = False Then
            objGetRemotClassObject.GSTApplicatationClass_CreateOrganisationMaster()
        End If
    End Sub

    Private ReadOnly Property DBVersionFile() As String
        Get
            Return ConfigFolder & "\DBVersion.xml"
        End Get
    End Property

    Private ReadOnly Property ProgramVersion() As String
        Get
            Return Glb_Pub_RevNo & "." & Glb_Pub_TokenNo
        End Get
    End Property

    ''' <summary>Whether the database was last brought up to another version of the program (Config\DBVersion.xml).</summary>
    Public Function CheckDBUpdate() As Boolean
        Try
            Return XElement.Load(DBVersionFile).Value <> ProgramVersion
        Catch ex As Exception
            Return True
        End Try
    End Function

    ''' <summary>Records that the database is up to this version.</summary>
    Public Sub UpdateDBVersion()
        Dim version As XElement = <DBVersion><%= ProgramVersion %></DBVersion>
        version.Save(DBVersionFile)
    End Sub

    ''' <summary>The server starts with the user's session (the user's Run entry).</summary>
    Public Sub AddInSystemStartup()
        Try
            Using run As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
                run.SetValue(ApplicationName, """" & Application.ExecutablePath & """")
            End Using
        Catch ex As Exception
            WriteErrorLog("AddInSystemStartup " & ex.Message)
        End Try
    End Sub
End Module
