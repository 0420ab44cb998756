' The registration form's controls are the suite's own (012_WebControl), under this part's names.

Public Class WebTextBox
    Inherits WebControl.WebTextBox
End Class

Public Class WebBaloonTTip
    Inherits WebControl.WebBaloonTTip
End Class

Public Class WebString
    Inherits WebControl.WebString
End Class
