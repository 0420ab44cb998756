Imports System
Imports System.IO

''' <summary>Paths into the checkout and the VB parts' build output.</summary>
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
End Module
