Imports System.Drawing

''' <summary>
''' The suite's text box: the IxbeVik dialogs' input settings (014) and the registration form's
''' look, balloon and case settings (010). INT input takes digits (and SpecialAllowChar) only, and
''' StringCase Upper types in capitals; the other settings are kept for the forms that set them.
''' </summary>
Public Class WebTextBox
    Inherits TextBox

    Public Enum AUTOFORMAT_SETTINGS
        NONE
    End Enum

    Public Enum INPUTTYPES_SETTINGS
        NONE
        INT
    End Enum

    Public Property AutoFormat As AUTOFORMAT_SETTINGS
    Public Property InputType As INPUTTYPES_SETTINGS
    Public Property SpecialAllowChar As String = ""
    Public Property ErrorMessage As String
    Public Property FormatString As String
    Public Property IsRequired As Boolean
    Public Property Prefix As String = ""
    Public Property PrefixColor As Color
    Public Property ActiveBackColor As Color
    Public Property DisabledBackColor As Color
    Public Property DisabledForeColor As Color
    Public Property HighlightBackColor As Color
    Public Property HighlightForeColor As Color
    Public Property ToolTipBackColor As Color
    Public Property ToolTipForeColor As Color
    Public Property ToolTipDuration As Integer
    Public Property ToolTipWidth As Integer
    Public Property ToolTipFont As Font
    Public Property BaloonTTip As WebBaloonTTip
    Public Property DecimalAllowed As Boolean
    Public Property DecimalPlaces As Short
    Public Property MinValue As Double
    Public Property MaxValue As Double
    Public Property MinLength As Integer
    Public Property InputMask As String
    Public Property SequenceNo As Integer

    Public Property StringCase As WebString.StringCase
        Get
            Return If(CharacterCasing = CharacterCasing.Upper, WebString.StringCase.Upper, WebString.StringCase.Normal)
        End Get
        Set(ByVal value As WebString.StringCase)
            CharacterCasing = If(value = WebString.StringCase.Upper, CharacterCasing.Upper, CharacterCasing.Normal)
        End Set
    End Property

    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        If InputType = INPUTTYPES_SETTINGS.INT AndAlso Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) AndAlso Not (SpecialAllowChar & "").Contains(e.KeyChar) Then
            e.Handled = True
        End If
        MyBase.OnKeyPress(e)
    End Sub
End Class
