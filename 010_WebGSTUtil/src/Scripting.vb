Imports System.IO

Namespace Scripting
    ' The Scripting Runtime's file objects (COM, scrrun.dll), which this machine hasn't: the members
    ' that ClsMain and frm_RegistrationMU call, over System.IO.

    Public Enum IOMode
        ForReading = 1
    End Enum

    Public Enum Tristate
        TristateUseDefault = -2
    End Enum

    <Runtime.InteropServices.ProgId("Scripting.FileSystemObject")>
    Public Class FileSystemObject
        Public Function FileExists(ByVal FileSpec As String) As Boolean
            Return File.Exists(FileSpec)
        End Function

        ''' <summary>Force also deletes a read-only file.</summary>
        Public Sub DeleteFile(ByVal FileSpec As String, Optional ByVal Force As Boolean = False)
            If Force Then File.SetAttributes(FileSpec, FileAttributes.Normal)
            File.Delete(FileSpec)
        End Sub

        Public Function CreateTextFile(ByVal FileName As String, Optional ByVal Overwrite As Boolean = True, Optional ByVal Unicode As Boolean = False) As TextStream
            Return New TextStream(New StreamWriter(New FileStream(FileName, If(Overwrite, FileMode.Create, FileMode.CreateNew)), If(Unicode, Text.Encoding.Unicode, Text.Encoding.Default)))
        End Function

        ''' <summary>Opens the file for reading; Create makes an empty one where there is none.</summary>
        Public Function OpenTextFile(ByVal FileName As String, Optional ByVal IOMode As IOMode = IOMode.ForReading, Optional ByVal Create As Boolean = False, Optional ByVal Format As Tristate = Tristate.TristateUseDefault) As TextStream
            Return New TextStream(New StreamReader(New FileStream(FileName, If(Create, FileMode.OpenOrCreate, FileMode.Open), FileAccess.Read, FileShare.ReadWrite)))
        End Function
    End Class

    Public Class TextStream
        Private ReadOnly stream As IDisposable

        Friend Sub New(ByVal stream As IDisposable)
            Me.stream = stream
        End Sub

        Public Sub WriteLine(Optional ByVal Text As String = "")
            CType(stream, TextWriter).WriteLine(Text)
        End Sub

        Public Sub Close()
            stream.Dispose()
        End Sub
    End Class
End Namespace
