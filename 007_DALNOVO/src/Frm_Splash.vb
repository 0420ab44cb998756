' Splash form whose load event fills the backup file list and then picks the update dialog: if
' IsLocalUpdate.txt exists in the startup folder, the client update form runs, otherwise the live
' update form. The dialog runs modally while the splash stays hidden. Afterward the flag file is
' deleted so the next start uses live update, and the splash closes.
Imports System.IO
Public Class Frm_Splash

    Dim filepath As String = Application.StartupPath + "\IsLocalUpdate.txt"
    Private Sub Frm_Splash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AddListoffileforBackup()
        If File.Exists(filepath) Then
            Dim frmClientUpdate As New frm_ClientUpdate
            Me.Hide()
            frmClientUpdate.ShowDialog()
        Else
            Dim frmLiveUpdate As New frm_LiveUpdate
            Me.Hide()
            frmLiveUpdate.ShowDialog()
        End If
        If File.Exists(filepath) Then
            File.Delete(filepath)
        End If
        Me.Close()
    End Sub
    Sub AddZipFile()
        ' A fresh table each call keeps Add from throwing on keys already present.
        ht_Zip = New Hashtable
        ht_Zip.Add("client", "WGST")
        ht_Zip.Add("server", "WGSTSRV")
        ht_Zip.Add("dalc", "GSTDALC")
        ht_Zip.Add("entity", "GSTEntity")
        ht_Zip.Add("bll", "GSTBLL")
        ht_Zip.Add("templets", "templets")
        ht_Zip.Add("webcontrolcs", "WebControlCS")
        ht_Zip.Add("webcontrol", "WebControl")
        ht_Zip.Add("otherutil", "OtherUtil")
        ht_Zip.Add("GSTliveupdate", "DALNOVO")

    End Sub
    Sub AddListoffileforBackup()
        ListoffileforBackup = New List(Of String)
        ListoffileforBackup.Add("WGST.exe")
        ListoffileforBackup.Add("WGSTSRV.exe")
        ListoffileforBackup.Add("GSTDALC.dll")
        ListoffileforBackup.Add("GSTBLL.dll")
        ListoffileforBackup.Add("DALNOVO.exe")

        ListoffileforBackup.Add("GSTEntity.dll")
        ListoffileforBackup.Add("WebControl.dll")
        ListoffileforBackup.Add("WebControlCS.dll")
    End Sub
End Class
