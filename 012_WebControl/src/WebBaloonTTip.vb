Imports System.Drawing

''' <summary>
''' The balloon tip of the suite's controls (WebTextBox.BaloonTTip), and the one that shows a
''' titled message over a control for a while (ShowBaloon).
''' </summary>
Public Class WebBaloonTTip
    Inherits ToolTip

    Public Enum IconTypeEnum
        Info
    End Enum

    Public Enum StyleEnum
        SimpleAutoClose
    End Enum

    Public Property BaloonVisibility As Boolean
    Public Property DelayTime As Integer
    Public Property Duration As Integer
    Public Property IconType As IconTypeEnum
    Public Property IsEnabled As Boolean
    Public Property Style As StyleEnum
    Public Property TitleImage As Image
    Public Property TitleFont As Font
    Public Property UserObject As Object
    Public Property Width As Integer

    Public Sub ShowBaloon(ByVal control As Control, ByVal title As String, ByVal text As String, ByVal duration As Integer, ByVal icon As ToolTipIcon)
        IsBalloon = True
        ToolTipTitle = title
        ToolTipIcon = icon
        Show(text, control, duration)
    End Sub
End Class
