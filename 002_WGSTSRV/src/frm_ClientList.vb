Imports System.Drawing

''' <summary>The tray menu's Client List: the desktops that hold a seat on this server.</summary>
Public Class frm_ClientList
    Inherits Form

    Friend lst_Clients As New ListBox With {.Dock = DockStyle.Fill}

    Public Sub New()
        Text = "Client List"
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(260, 240)
        Controls.Add(lst_Clients)
    End Sub

    ''' <summary>Fills the list with the registered clients.</summary>
    Public Sub SendOption()
        lst_Clients.Items.Clear()
        For Each client As Object In GSTDALC.ApplicationRegistration_DALC.GetClientList()
            lst_Clients.Items.Add(client)
        Next
    End Sub
End Class
