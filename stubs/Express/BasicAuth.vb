' Stand-in for Express.BasicAuth and ExtExpress.BasicAuth (the motherboard's serial number), which
' aren't to be had: the serial this machine shows in /sys/class/dmi/id/board_serial ("" where it
' shows none). The authorisation keys are not checked.

Namespace Express
    Public Class BasicAuth
        Public Sub New(ByVal authKeys As String())
        End Sub

        Public Function GetHyperVMotherBoaordSerialNo() As String
            Const serial As String = "/sys/class/dmi/id/board_serial"
            Try
                Return IO.File.ReadAllText(serial).Trim()
            Catch ex As Exception
                Return ""
            End Try
        End Function
    End Class
End Namespace

Namespace ExtExpress
    Public Class BasicAuth
        Inherits Express.BasicAuth

        Public Sub New(ByVal authKeys As String())
            MyBase.New(authKeys)
        End Sub
    End Class
End Namespace
