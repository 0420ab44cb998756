' Shared settings read by the other modules: folder paths built on the startup folder, and the
' names of the program's executables without their extension.
Imports System.IO
Module global_var

#Region "Tcp Server "
    Public Global_ProtoColType As Int32 = 1
    Public Global_ServerPort As Int32 = 8090
    Public Global_ServerName As String = "localhost"
#End Region
    Public DownLoadPath As String = My.Settings.DownLoadPath
    Public xmlFileName As String = "gstliveupdate.xml"
    ''' <summary>
    ''' The trailing backslash lets names be appended directly, e.g. ApplicationPath + "WGSTSRV" +
    ''' ".exe" gives &lt;startup&gt;\WGSTSRV.exe.
    ''' </summary>
    Public ApplicationPath As String = Application.StartupPath + "\"
    Public LocalUpdateFolder As String = ApplicationPath + "LocalUpdate\"
    Public TempFolder As String = ApplicationPath + "WGSTTemp\"
    Public LTempFolder As String = ApplicationPath + "WGSTLTemp\"

    Public ht_Zip As New Hashtable
    Public BackupFolder As String = ApplicationPath + "WGSTBackup\"
    Public ListoffileforBackup As New List(Of String)
    Public ProjectName As String = "Web-e-GST"
    Public ProjectVersion As String = ProjectName + " Live Update 1.0"


    ''' <summary>
    ''' Name of the XML element in runtype.xml whose text holds the run type.
    ''' </summary>
    Public RuntypeTag As String = "WGST"
    'Executable File Name
    Public AutoBackupexe As String = "AutoBackup"
    Public ClientExe As String = "WGST"
    Public ServerExe As String = "WGSTSRV"
    Public LiveUpdateExe As String = "DALNOVO"

End Module
