Imports System.Diagnostics
Imports System.IO
Imports System.IO.Compression
Imports Xunit

''' <summary>007_DALNOVO: the launcher started as a user starts it, under Xvfb, with the live-update stand-in
''' (stubs/LiveUpdate) serving a temp folder. The programs it starts are scripts that leave a mark.</summary>
Public Class Part007Tests
    Const Project As String = "007_DALNOVO/src"
    Const InstalledText As String = "# the installed version, longer than the update" & vbLf

    Private Shared Function ProgramText(label As String) As String
        Return "#!/bin/sh" & vbLf & "echo " & label & " >> ""$(dirname ""$0"")/started.txt""" & vbLf
    End Function

    ''' <summary>A copy of the program with Config\runtype.xml naming the run type.</summary>
    Private Shared Function PrepareApp(runType As String) As String
        Dim app As String = Repo.CopyOutput(Project)
        Dim runTypeFile As String = Path.Combine(app, "Config", "runtype.xml")
        File.WriteAllText(runTypeFile, File.ReadAllText(runTypeFile).Replace(">Server<", ">" & runType & "<"))
        Return app
    End Function

    ''' <summary>The shipped version file, with the release and one component raised to 2.</summary>
    Private Shared Function NewerVersion(component As String) As String
        Return File.ReadAllText(Path.Combine(Repo.Output(Project), "Config", "gstliveupdate.xml")) _
            .Replace("<maxrevisionno>1<", "<maxrevisionno>2<").Replace("<" & component & ">1.0<", "<" & component & ">2.0<")
    End Function

    Private Shared Sub WriteArchive(file As String, entry As String, text As String)
        Using zip As New ZipArchive(IO.File.Create(file), ZipArchiveMode.Create)
            Using w As New StreamWriter(zip.CreateEntry(entry).Open())
                w.Write(text)
            End Using
        End Using
    End Sub

    ''' <summary>Runs DALNOVO against the stand-in serving app-server while the user acts; it closes itself once
    ''' the program runs.</summary>
    Private Shared Sub RunWithLiveUpdate(app As String, user As Action)
        Dim server As Process = Repo.StartLiveUpdate(Path.Combine(app, "DALNOVO.exe.config"), app & "-server")
        Dim p As Process = Repo.StartMono(Path.Combine(app, "DALNOVO.exe"))
        Try
            user()
            Assert.True(p.WaitForExit(20000), "DALNOVO stayed open")
        Finally
            If Not p.HasExited Then p.Kill()
            server.Kill()
        End Try
    End Sub

    Private Shared Function Started(app As String) As String
        Dim mark As String = Path.Combine(app, "started.txt")
        Return If(File.Exists(mark), File.ReadAllText(mark), "")
    End Function

    <Fact>
    Public Sub LiveUpdateUnpacksTheNewerArchivesOverTheProgramAndStartsTheServer()
        Dim app As String = PrepareApp("Server")
        Repo.WriteScript(Path.Combine(app, "WGSTSRV.exe"), ProgramText("old") & InstalledText)
        Dim folder As String = Path.Combine(app & "-server", "LiveUpdate", "WGST")
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "gstliveupdate.xml"), NewerVersion("server"))
        ' A first update takes every archive; the server's holds the new server program.
        For Each name As String In {"WGST", "GSTDALC", "GSTEntity", "GSTBLL", "WebControl", "WebControlCS", "DALNOVO", "OtherUtil", "templets"}
            WriteArchive(Path.Combine(folder, name & ".zip"), name & ".txt", name)
        Next
        WriteArchive(Path.Combine(folder, "WGSTSRV.zip"), "WGSTSRV.exe", ProgramText("new"))
        WriteArchive(Path.Combine(folder, "templets.zip"), "Templets/templets.txt", "templets")

        RunWithLiveUpdate(app, Sub() Assert.True(Repo.WaitFor(Function() Started(app) <> "", 120), "no program was started"))
        Assert.Equal("new" & vbLf, Started(app))
        Assert.Equal(ProgramText("new"), File.ReadAllText(Path.Combine(app, "WGSTSRV.exe")))
        Assert.Equal("GSTDALC", File.ReadAllText(Path.Combine(app, "GSTDALC.txt")))
        Assert.Equal("templets", File.ReadAllText(Path.Combine(app, "Templets", "templets.txt")))
        Assert.Equal(NewerVersion("server"), File.ReadAllText(Path.Combine(app, "Config", "gstliveupdate.xml")))
        Assert.True(File.Exists(Path.Combine(app, "LocalUpdate", "WGSTSRV.zip")), "the archive was not kept for the clients")
    End Sub

    <Fact>
    Public Sub LiveUpdateWithNoNewerVersionOnlyStartsTheProgram()
        Dim app As String = PrepareApp("Server")
        Repo.WriteScript(Path.Combine(app, "WGSTSRV.exe"), ProgramText("installed"))
        ' Direct.txt: the update was asked for, so the installed version is compared; the server holds no archive.
        File.WriteAllText(Path.Combine(app, "Direct.txt"), "")
        Dim folder As String = Path.Combine(app & "-server", "LiveUpdate", "WGST")
        Directory.CreateDirectory(folder)
        File.Copy(Path.Combine(app, "Config", "gstliveupdate.xml"), Path.Combine(folder, "gstliveupdate.xml"))

        ' "Updates are not available at this time !", then the user cancels and answers Yes to "Do you want to Exit?".
        Dim answer As Action = Sub()
                                   Screen.Click("OK")
                                   Screen.Click("&Cancel")
                                   Screen.Click("Yes")
                               End Sub
        RunWithLiveUpdate(app, Sub()
                                   Assert.True(Repo.WaitFor(Function() Screen.Click("OK"), 60), "no message that no update is available")
                                   Assert.True(Repo.WaitFor(Function() Started(app) <> "", 30, answer), "no program was started")
                               End Sub)
        Assert.Equal("installed" & vbLf, Started(app))
        Assert.False(Directory.Exists(Path.Combine(app, "WGSTBackup")), "an update was installed")
    End Sub

    <Fact>
    Public Sub ClientUpdateUnpacksTheLocalServersArchiveAndStartsTheClient()
        Dim app As String = PrepareApp("Client")
        Repo.WriteScript(Path.Combine(app, "WGST.exe"), ProgramText("old") & InstalledText)
        ' What the client took from its server: the newer version file and the client's archive.
        Dim fromServer As String = Path.Combine(app, "WGSTLTemp")
        Directory.CreateDirectory(fromServer)
        File.WriteAllText(Path.Combine(fromServer, "gstliveupdate.xml"), NewerVersion("client"))
        WriteArchive(Path.Combine(fromServer, "WGST.zip"), "WGST.exe", ProgramText("new"))
        File.WriteAllText(Path.Combine(app, "IsLocalUpdate.txt"), "")

        Using p As Process = Repo.StartMono(Path.Combine(app, "DALNOVO.exe"))
            Assert.True(p.WaitForExit(60000), "DALNOVO stayed open")
        End Using
        Assert.Equal("new" & vbLf, Started(app))
        Assert.Equal(ProgramText("new"), File.ReadAllText(Path.Combine(app, "WGST.exe")))
        Assert.Equal(NewerVersion("client"), File.ReadAllText(Path.Combine(app, "Config", "gstliveupdate.xml")))
        Assert.True(File.Exists(Path.Combine(app, "LocalUpdate", "WGST.zip")), "the archive was not kept")
    End Sub

    <Fact>
    Public Sub ClientUpdateStopsAtAnEntryThatCannotBeReadAndStillStartsTheClient()
        Dim app As String = PrepareApp("Client")
        Repo.WriteScript(Path.Combine(app, "WGST.exe"), ProgramText("old"))
        Dim fromServer As String = Path.Combine(app, "WGSTLTemp")
        Directory.CreateDirectory(fromServer)
        File.WriteAllText(Path.Combine(fromServer, "gstliveupdate.xml"), NewerVersion("client"))
        ' An archive damaged halfway through its entry, so that reading the entry fails after its first part.
        Dim data(300000) As Byte
        Call New Random(1).NextBytes(data)
        Dim archive As String = Path.Combine(fromServer, "WGST.zip")
        WriteArchive(archive, "data.txt", Convert.ToBase64String(data))
        Dim bytes As Byte() = File.ReadAllBytes(archive)
        For i As Integer = bytes.Length \ 2 To bytes.Length \ 2 + 199
            bytes(i) = bytes(i) Xor CByte(&H5A)
        Next
        File.WriteAllBytes(archive, bytes)
        File.WriteAllText(Path.Combine(app, "IsLocalUpdate.txt"), "")

        Using p As Process = Repo.StartMono(Path.Combine(app, "DALNOVO.exe"))
            Dim ended As Boolean = p.WaitForExit(60000)
            If Not ended Then p.Kill()
            Assert.True(ended, "DALNOVO stayed open")
        End Using
        Assert.Equal("old" & vbLf, Started(app))
    End Sub

    ''' <summary>The run type closes the client always and the server only when it is Server, then starts the
    ''' program it names; another starts none. The running programs are copies of sleep under the programs'
    ''' names (what is found by name here), started elsewhere.</summary>
    <Theory>
    <InlineData("Server", "WGSTSRV", True)>
    <InlineData("Client", "WGST", False)>
    <InlineData("Standalone", "", False)>
    Public Sub TheRunTypeDecidesWhatIsClosedAndStarted(runType As String, startedName As String, serverClosed As Boolean)
        Dim app As String = PrepareApp(runType)
        Repo.WriteScript(Path.Combine(app, "WGST.exe"), ProgramText("WGST"))
        Repo.WriteScript(Path.Combine(app, "WGSTSRV.exe"), ProgramText("WGSTSRV"))
        File.WriteAllText(Path.Combine(app, "IsLocalUpdate.txt"), "")
        Dim running As String = app & "-running"
        Directory.CreateDirectory(running)
        Dim client As Process = Nothing, server As Process = Nothing
        Try
            For Each name As String In {"WGST", "WGSTSRV"}
                File.Copy("/bin/sleep", Path.Combine(running, name & ".exe"))
                Dim sleeper As Process = Process.Start(Path.Combine(running, name & ".exe"), "120")
                If name = "WGST" Then client = sleeper Else server = sleeper
            Next
            Using p As Process = Repo.StartMono(Path.Combine(app, "DALNOVO.exe"))
                Assert.True(p.WaitForExit(60000), "DALNOVO stayed open")
            End Using
            Repo.WaitFor(Function() Started(app) <> "", 5)
            Assert.Equal(If(startedName = "", "", startedName & vbLf), Started(app))
            Assert.True(client.WaitForExit(5000), "the client was not closed")
            Assert.Equal(serverClosed, server.WaitForExit(2000))
        Finally
            For Each sleeper As Process In {client, server}
                If sleeper IsNot Nothing AndAlso Not sleeper.HasExited Then sleeper.Kill()
            Next
        End Try
    End Sub
End Class
