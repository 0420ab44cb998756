Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports MySql.Data.MySqlClient
Imports Xunit

''' <summary>
''' 002_WGSTSRV: the server program started as a user starts it, under Xvfb: its splash, its licence check
''' (no key passes, so the registration form opens and the server ends) and its live-update poll, which runs
''' meanwhile. Behind the check, its publishing of the data layer's facade (ActivateServer, as the program
''' calls it once registered) answers a client in an application domain of its own, over TCP and over HTTP.
''' </summary>
Public Class Part002Tests
    Const Project As String = "002_WGSTSRV/src"

    ''' <summary>Starts a copy of the server with a home of its own: Mono keeps the user's registry there.</summary>
    Private Shared Function StartServer(app As String) As Process
        Return Repo.StartMono(Path.Combine(app, "WGSTSRV.exe"), app)
    End Function

    ''' <summary>Runs a copy of the server up to its registration form, then the user's part, and ends it.</summary>
    Private Shared Sub UntilTheRegistrationForm(app As String, user As Action(Of Process))
        Using server As Process = StartServer(app)
            Try
                Assert.True(Repo.WaitFor(Function() Screen.Shown("Data Import System"), 60), "the registration form did not open")
                user(server)
            Finally
                If Not server.HasExited Then server.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TheServerStartsWithItsVersionAndOpensTheRegistrationForm()
        Dim app As String = Repo.CopyOutput(Project)
        UntilTheRegistrationForm(app, Sub(server)
                                          ' The splash's version, kept for the clients (001's LocalUpdate_DALC reads it).
                                          Dim version As XElement = XElement.Load(Path.Combine(app, "Config", "Major_Minor_Bug_Version.xml"))
                                          Assert.Equal("1.4", version.<Major>.Value & "." & version.<Minor>.Value)
                                          Assert.False(server.HasExited)
                                      End Sub)
    End Sub

    <Fact>
    Public Sub TheLicenceCheckEndsTheServerWhenTheRegistrationFails()
        Dim app As String = Repo.CopyOutput(Project)
        UntilTheRegistrationForm(app, Sub(server)
                                          Screen.Click("&Close")
                                          ' "Problem in registration", then the server ends before its folders, config and channel.
                                          Assert.True(Repo.WaitFor(Function() Screen.Click("OK"), 20), "no message that the registration failed")
                                          Assert.True(server.WaitForExit(20000), "the server stayed open")
                                      End Sub)
        Assert.False(File.Exists(Path.Combine(app, "Config", "portset.xml")))
        Assert.False(Directory.Exists(Path.Combine(app, "LocalUpdate")))
    End Sub

    <Fact>
    Public Sub TheLiveUpdatePollStartsTheAPIUpdateWhenTheServerHasANewerVersion()
        Dim app As String = Repo.CopyOutput(Project)
        Dim apilu As String = Path.Combine(app, "APILU.exe")
        Repo.WriteScript(apilu, "#!/bin/sh" & vbLf & "echo started > ""$(dirname ""$0"")/apilu.txt""" & vbLf)
        Dim folder As String = Path.Combine(app & "-server", "liveupdate", "GSTCorporate")
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "APILiveUpdate.xml"), File.ReadAllText(Path.Combine(app, "Config", "APILiveUpdate.xml")).Replace("<Ver>1.0<", "<Ver>1.1<"))
        Dim stub As Process = Repo.StartLiveUpdate(Path.Combine(app, "WGSTSRV.exe.config"), app & "-server")
        Using server As Process = StartServer(app)
            Try
                Assert.True(Repo.WaitFor(Function() File.Exists(Path.Combine(app, "apilu.txt")), 60), "APILU.exe was not started")
                Assert.True(server.WaitForExit(20000), "the server stayed open for the update")
            Finally
                If Not server.HasExited Then server.Kill()
                stub.Kill()
            End Try
        End Using
    End Sub

    <Theory>
    <InlineData("tcp")>
    <InlineData("http")>
    Public Sub ARemoteClientTakesASeatAndReadsAPartyThroughTheServer(transport As String)
        Dim port As Integer = Repo.FreePort()
        Dim serverDomain As AppDomain = AppDomain.CreateDomain("server-" & transport, Nothing, AppDomain.CurrentDomain.SetupInformation)
        Dim clientDomain As AppDomain = AppDomain.CreateDomain("client-" & transport, Nothing, AppDomain.CurrentDomain.SetupInformation)
        Try
            Dim server As ServerHost = CType(serverDomain.CreateInstanceAndUnwrap(GetType(ServerHost).Assembly.FullName, GetType(ServerHost).FullName), ServerHost)
            Assert.True(server.Publish(transport, port, "gst002_" & transport))
            Dim client As RemoteClient = CType(clientDomain.CreateInstanceAndUnwrap(GetType(RemoteClient).Assembly.FullName, GetType(RemoteClient).FullName), RemoteClient)
            client.Connect(transport & "://127.0.0.1:" & port & "/WGSTServer")
            Assert.True(client.IsConnectedToServer())
            Assert.True(client.AssesseeExists())

            Dim desk As String = "DESK-" & transport
            Assert.Equal("", client.TakeSeat(desk))
            Assert.True(client.HasSeat(desk))
            Assert.StartsWith("Maximum user limit of", client.TakeSeat(desk & "-2"))
            Assert.True(client.LeaveSeat(desk))
            Assert.Equal("Asha Traders", client.PartyName(client.PartyId("P1")))
        Finally
            AppDomain.Unload(clientDomain)
            AppDomain.Unload(serverDomain)
        End Try
    End Sub
End Class

''' <summary>
''' A desktop client of the server, in an application domain of its own: its channel and the facade as a
''' well-known client type, as 006's ApplicationRegistration_BLL registers them, then calls on the facade.
''' </summary>
Public Class RemoteClient
    Inherits MarshalByRefObject

    Public Sub Connect(url As String)
        ChannelServices.RegisterChannel(If(url.StartsWith("tcp"), CType(New Tcp.TcpChannel(), IChannel), New Http.HttpChannel()), False)
        RemotingConfiguration.RegisterWellKnownClientType(GetType(GSTDALC.GetRemotClassObject), url)
    End Sub

    ''' <summary>A new proxy of the facade, as 006 makes one for each call (a variable: Visual Basic calls a member of
    ''' a New expression directly, which would run it on the proxy here).</summary>
    Private Shared Function Facade() As GSTDALC.GetRemotClassObject
        Return New GSTDALC.GetRemotClassObject()
    End Function

    Public Function IsConnectedToServer() As Boolean
        Return Facade().ApplicationRegistration_DALC_IsConnectedToServer()
    End Function

    Public Function AssesseeExists() As Boolean
        Return Facade().OrganisationMaster_DALC_CheckAssesseeExist()
    End Function

    ''' <summary>Asks for a seat for the desktop: "" when it has one, else the server's message.</summary>
    Public Function TakeSeat(desk As String) As String
        Dim ex As New BrasatiaException.BrasatiaException()
        Return If(Facade().ApplicationRegistration_DALC_AddClient(desk, ex), "", ex.Error_Message.ToString())
    End Function

    Public Function HasSeat(desk As String) As Boolean
        Return Facade().ApplicationRegistration_DALC_CheckValidClient(desk, New BrasatiaException.BrasatiaException())
    End Function

    Public Function LeaveSeat(desk As String) As Boolean
        Return Facade().ApplicationRegistration_DALC_RemoveClient(desk, New BrasatiaException.BrasatiaException())
    End Function

    Public Function PartyId(code As String) As Integer
        Return CInt(Facade().PartyMaster_DALC_CheckPartyExist(code, New BrasatiaException.BrasatiaException()).Tables(0).Rows(0)("ID"))
    End Function

    Public Function PartyName(id As Integer) As String
        Return CStr(Facade().PartyMaster_DALC_GetDataParty_ById(id, New BrasatiaException.BrasatiaException()).Tables(0).Rows(0)("DealerName"))
    End Function
End Class

''' <summary>
''' The server behind its licence check, in an application domain of its own (Remoting takes one channel of
''' a kind and one object URI a domain): the host's part, which the product reads from its encrypted config
''' (README), with a party in its database, then the steps of frm_Splash's start that follow a passed check: the
''' database type, the seats, and its own ActivateServer, which takes TCP when tcpchannel.dll lies beside the
''' program, else HTTP.
''' </summary>
Public Class ServerHost
    Inherits MarshalByRefObject

    Public Function Publish(transport As String, port As Integer, database As String) As Boolean
        GSTUtility.clsSQLServer.ApplicationServerName = "127.0.0.1"
        GSTUtility.clsSQLServer.Userid = "root"
        GSTUtility.clsSQLServer.Password = "gst"
        Using connection As New MySqlConnection(GSTDALC.clsMySQLDatabaseUtil.GetMySqlConnectionString(""))
            connection.Open()
            Call New MySqlCommand("DROP DATABASE IF EXISTS " & database & "; CREATE DATABASE " & database, connection).ExecuteNonQuery()
            connection.ChangeDatabase(database)
            For Each schema As String In {"gst.sql", "registers.sql"}
                Call New MySqlScript(connection, File.ReadAllText(Path.Combine(Repo.Root, "001_GSTDALC/db", schema))).Execute()
            Next
            Call New MySqlCommand("INSERT INTO tblassessee () VALUES ()", connection).ExecuteNonQuery()
            ' A party for the client to read, put in directly: saving one through the facade rests on the hidden strings (README).
            Dim party As New MySqlCommand("INSERT INTO gst_partymaster (AssesseeID, PremiseID, PartyCode, DealerName) VALUES (@assessee, @premise, @code, @name)", connection)
            party.Parameters.AddWithValue("@assessee", 1)
            party.Parameters.AddWithValue("@premise", 2)
            party.Parameters.AddWithValue("@code", "P1")
            party.Parameters.AddWithValue("@name", "Asha Traders")
            party.ExecuteNonQuery()
        End Using
        GSTDALC.clsMySQLDatabaseUtil.CreateMySQLConnection(database)
        clconstException.Commonvariables.MYSQLDBNAME = database

        Call New GSTDALC.GetRemotClassObject().ApplicationRegistration_DALC_SetDBType(GSTUtility.DatabaseType.MySQL)
        GSTDALC.ApplicationRegistration_DALC.SetNoofUser(1)
        Dim marker As String = Path.Combine(Windows.Forms.Application.StartupPath, "tcpchannel.dll")
        If transport = "tcp" Then File.WriteAllText(marker, "") Else File.Delete(marker)
        Try
            Dim activate As MethodInfo = GetType(WGSTSRV.frm_Splash).GetMethod("ActivateServer", BindingFlags.NonPublic Or BindingFlags.Instance)
            Return CBool(activate.Invoke(New WGSTSRV.frm_Splash(), New Object() {port}))
        Finally
            File.Delete(marker)
        End Try
    End Function
End Class
