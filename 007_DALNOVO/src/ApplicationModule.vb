Imports System.Diagnostics
Imports System.Xml

Module ApplicationModule


    Public Sub CloseApplication()
        Dim runtypexmlpath As String = Application.StartupPath + "\Config\runtype.xml"
        Dim runxml As New XmlDocument
        runxml.Load(runtypexmlpath)
        Dim nl As XmlNodeList
        Dim runtype As String = ""
        nl = runxml.GetElementsByTagName(RuntypeTag)
        ' The file must hold at least one element named by RuntypeTag, or Item(0) is Nothing and
        ' this line throws; only the first such element is used, with surrounding whitespace
        ' removed.
        runtype = nl.Item(0).InnerText.Trim()

        CloseAutoBackupExe()
        CloseClientExe()
        ' Both sides are lowered, so the match ignores case: a value of "SERVER" or "server" also
        ' closes WGSTSRV.
        If runtype.ToLower() = "Server".ToLower() Then
            CloseServerExe()
        End If



    End Sub
    Public Sub RunApplication()
        Dim runtypexmlpath As String = Application.StartupPath + "\Config\runtype.xml"
        Dim runxml As New XmlDocument
        runxml.Load(runtypexmlpath)
        Dim nl As XmlNodeList
        Dim runtype As String = ""
        nl = runxml.GetElementsByTagName(RuntypeTag)
        runtype = nl.Item(0).InnerText.Trim()


        ' Shell starts the executable without waiting for it; a run type that is neither Server
        ' nor Client starts nothing.
        If runtype.ToLower() = "Server".ToLower() Then
            Shell(ApplicationPath + ServerExe + ".exe")
        End If

        If runtype.ToLower() = "Client".ToLower() Then
            Shell(ApplicationPath + ClientExe + ".exe")
        End If

    End Sub


    ''' <summary>
    ''' GetProcessesByName takes the name without ".exe". A process that got the close request has
    ''' 10 seconds to end before it is killed; one without a main window is killed at once. An exception
    ''' for one process is ignored and the loop goes on to the next process in the list.
    ''' </summary>
    Public Sub CloseAutoBackupExe()
        Try
            Dim thisproc As Process
            Dim procall() As Process
            procall = Process.GetProcessesByName(AutoBackupexe)
            For Each thisproc In procall
                Try
                    If thisproc.CloseMainWindow() Then thisproc.WaitForExit(10000)
                    If thisproc.HasExited = False Then thisproc.Kill()
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception

        End Try
    End Sub
    Public Sub CloseClientExe()
        Try
            Dim thisproc As Process
            Dim procall() As Process

            procall = Process.GetProcessesByName(ClientExe)
            For Each thisproc In procall
                Try
                    If thisproc.CloseMainWindow() Then thisproc.WaitForExit(10000)
                    If thisproc.HasExited = False Then thisproc.Kill()
                Catch ex As Exception

                End Try
            Next


        Catch ex As Exception

        End Try
    End Sub


    Public Sub CloseServerExe()
        Try
            Dim thisproc As Process
            Dim procall() As Process
            procall = Process.GetProcessesByName(ServerExe)
            For Each thisproc In procall
                Try
                    If thisproc.CloseMainWindow() Then thisproc.WaitForExit(10000)
                    If thisproc.HasExited = False Then thisproc.Kill()
                Catch ex As Exception

                End Try
            Next

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Unlike the other Close routines, this one frees cached resource sets first and does not wait
    ''' after the close request, so any matching process still running on the next line is killed at
    ''' once.
    ''' </summary>
    Public Sub CloseLiveUpdateExe()
        Try
            My.Resources.ResourceManager.ReleaseAllResources()
            Dim thisproc As Process
            Dim procall() As Process
            procall = Process.GetProcessesByName(LiveUpdateExe)
            For Each thisproc In procall
                Try
                    thisproc.CloseMainWindow()
                    If thisproc.HasExited = False Then thisproc.Kill()
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception

        End Try
    End Sub
End Module
