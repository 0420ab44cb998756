Imports System
Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>Paths into the checkout and the VB parts' build output, and starting a program under Mono.</summary>
Module Repo
    Public ReadOnly Root As String = FindRoot()

    Private Function FindRoot() As String
        Dim dir As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While Not File.Exists(Path.Combine(dir.FullName, "GST.sln"))
            dir = dir.Parent
        End While
        Return dir.FullName
    End Function

    Public Function Output(project As String) As String
        Return Path.Combine(Root, project, "bin", "Debug")
    End Function

    ''' <summary>Where the tests make their folders and files: the run's folder that tests/run sets (GSTTEST_TMP) and removes, else the system's.</summary>
    Public ReadOnly Temp As String = If(Environment.GetEnvironmentVariable("GSTTEST_TMP"), Path.GetTempPath())

    ''' <summary>A fresh folder holding a copy of a program's build output, subfolders too, so a run can change it.</summary>
    Public Function CopyOutput(project As String) As String
        Dim source As String = Output(project)
        Dim dir As String = Path.Combine(Temp, "gsttest-" & Guid.NewGuid().ToString("N"))
        For Each f As String In Directory.GetFiles(source, "*", SearchOption.AllDirectories)
            Dim target As String = Path.Combine(dir, f.Substring(source.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            File.Copy(f, target)
        Next
        Return dir
    End Function

    ''' <summary>
    ''' Starts a program as a user does: mono in its own folder, with MONO_IOMAP=all; given a home, Mono keeps
    ''' the user's registry there.
    ''' </summary>
    Public Function StartMono(exe As String, Optional home As String = Nothing) As Process
        Dim psi As New ProcessStartInfo("mono", """" & exe & """") With {
            .UseShellExecute = False,
            .WorkingDirectory = Path.GetDirectoryName(exe)}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        If home IsNot Nothing Then psi.EnvironmentVariables("HOME") = home
        Return Process.Start(psi)
    End Function

    ''' <summary>Writes a shell script that a test starts in place of a program.</summary>
    Public Sub WriteScript(file As String, text As String)
        IO.File.WriteAllText(file, text)
        Process.Start("chmod", "+x """ & file & """").WaitForExit()
    End Sub

    Public Function FreePort() As Integer
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Return port
    End Function

    ''' <summary>
    ''' Starts the live-update stand-in (stubs/LiveUpdate) over a folder on a free port, points the program's
    ''' config (its 127.0.0.1:8091) there, and returns once it listens.
    ''' </summary>
    Public Function StartLiveUpdate(config As String, folder As String) As Process
        Dim port As Integer = FreePort()
        File.WriteAllText(config, File.ReadAllText(config).Replace("127.0.0.1:8091", "127.0.0.1:" & port))
        Dim stub As String = Path.Combine(Output("stubs/LiveUpdate"), "LiveUpdate.exe")
        Dim server As Process = Process.Start(New ProcessStartInfo("mono", """" & stub & """ """ & folder & """ " & port) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        server.StandardOutput.ReadLine() ' "Serving ..." once it listens
        Return server
    End Function

    ''' <summary>Waits up to the given seconds for a condition, polling.</summary>
    Public Function WaitFor(condition As Func(Of Boolean), seconds As Integer, Optional [each] As Action = Nothing) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew()
        While sw.Elapsed.TotalSeconds < seconds
            If condition() Then Return True
            If [each] IsNot Nothing Then [each]()
            Threading.Thread.Sleep(300)
        End While
        Return condition()
    End Function
End Module

''' <summary>Answers the dialogs of a WinForms program under Xvfb the way a user does: a click on the named button.</summary>
Module Screen
    Private Function Xdotool(args As String) As String
        Dim p As Process = Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        Dim text As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return text
    End Function

    ''' <summary>Whether a window with this title is shown.</summary>
    Public Function Shown(title As String) As Boolean
        Return Xdotool("search --onlyvisible --name ""^" & title & "$""").Trim() <> ""
    End Function

    ''' <summary>Clicks every visible button with this caption; true when one was found.</summary>
    Public Function Click(caption As String) As Boolean
        Dim found As Boolean = False
        For Each id As String In Xdotool("search --onlyvisible --name ""^" & caption & "$""").Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            found = True
            Xdotool("mousemove --window " & id & " 5 5")
            Threading.Thread.Sleep(200)
            Xdotool("mousedown 1")
            Threading.Thread.Sleep(100)
            Xdotool("mouseup 1")
        Next
        Return found
    End Function
End Module
