''' <summary>
''' Holds a single zip name string, which starts as an empty string.
''' </summary>
Public Class cls_File
    Private _ZipName As String = ""
    Public Property ZipName() As String
        Get
            Return _ZipName
        End Get
        Set(ByVal value As String)
            _ZipName = value
        End Set
    End Property

End Class
