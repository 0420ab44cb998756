Imports System.Drawing

''' <summary>The tray menu's Contact Us: the program, its version and whom to ask.</summary>
Public Class frm_About
    Inherits Form

    ''' <summary>
    ''' Builds the dialog in code: a fixed-size box, centred, that can't be resized, maximised or
    ''' minimised.
    ''' </summary>
    Public Sub New()
        Text = "Contact Us"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Size(280, 110)
        ' The version comes from Glb_Pub_RevNo and Glb_Pub_TokenNo as they stand when the form is
        ' created, so it reads 0.0 until they are set.
        Dim info As New Label With {.Location = New Point(20, 20), .AutoSize = True,
            .Text = ApplicationName & vbNewLine & "Version " & Glb_Pub_RevNo & "." & Glb_Pub_TokenNo & vbNewLine & vbNewLine & "For help please contact your vendor."}
        ' With a DialogResult, the button closes a dialog opened with ShowDialog without any click
        ' handler, and AcceptButton lets Enter do the same.
        Dim ok As New Button With {.Text = "OK", .Location = New Point(185, 75), .DialogResult = DialogResult.OK}
        Controls.AddRange(New Control() {info, ok})
        AcceptButton = ok
    End Sub
End Class
