''' <summary>Text settings of the suite's controls.</summary>
Public Class WebString
    Public Enum StringCase
        Normal
        Upper
    End Enum
End Class
