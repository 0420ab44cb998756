''' <summary>The suite's combo box, as the IxbeVik dialogs (014) set it up.</summary>
Public Class WebCombo
    Inherits ComboBox

    Public Enum AUTOFORMAT_SETTINGS
        NONE
        SHAREPOINT
    End Enum

    Public Property AutoFormat As AUTOFORMAT_SETTINGS
End Class
