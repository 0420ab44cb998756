' Stand-in for the Storage library's GMine (the machine's registration ID), which isn't to be had:
' here it is the machine's own ID from /etc/machine-id ("" where there is none).

Public Class GMine
    Public Shared ReadOnly Property RegID As String
        Get
            Return If(IO.File.Exists("/etc/machine-id"), IO.File.ReadAllText("/etc/machine-id").Trim(), "")
        End Get
    End Property
End Class
