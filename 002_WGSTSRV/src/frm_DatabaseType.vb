Imports System.Drawing
Imports System.Xml.Linq

Namespace WGST
    ''' <summary>
    ''' The database the server works on: MS SQL Server, or MySQL on the machine named (Config\DatabaseConfig.xml,
    ''' DatabaseType 1 or 2, which frm_Splash reads at the next start).
    ''' </summary>
    Public Class frm_DatabaseType
        Inherits Form

        ''' <summary>
        ''' MySQL starts checked, so a form opened without SendOption offers MySQL with the server
        ''' box enabled.
        ''' </summary>
        Friend WithEvents rbn_MySql As New RadioButton With {.Text = "MySQL", .Location = New Point(20, 20), .AutoSize = True, .Checked = True}
        Friend WithEvents rbn_Sql As New RadioButton With {.Text = "MS SQL Server", .Location = New Point(20, 45), .AutoSize = True}
        Friend lbl_serverIP As New Label With {.Text = "MySQL server", .Location = New Point(20, 78), .AutoSize = True}
        Friend txt_serverIP As New TextBox With {.Text = "localhost", .Location = New Point(110, 75), .Width = 150}
        Friend WithEvents btn_OK As New Button With {.Text = "OK", .Location = New Point(185, 110)}

        Public Sub New()
            Text = "Database Type"
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            MaximizeBox = False
            MinimizeBox = False
            ClientSize = New Size(280, 145)
            Controls.AddRange(New Control() {rbn_MySql, rbn_Sql, lbl_serverIP, txt_serverIP, btn_OK})
            AcceptButton = btn_OK
        End Sub

        ''' <summary>Which database is offered first: 0 MySQL, 1 MS SQL Server.</summary>
        Public Sub SendOption(ByVal Opt As Integer)
            ' Any value other than 1 falls back to MySQL: SendOption(0) and SendOption(2) both
            ' check MySQL.
            rbn_Sql.Checked = (Opt = 1)
            rbn_MySql.Checked = (Opt <> 1)
        End Sub

        ''' <summary>
        ''' Only MySQL uses a server name. Checking MS SQL Server unchecks this button, which also
        ''' raises this event and greys the box out.
        ''' </summary>
        Private Sub rbn_MySql_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbn_MySql.CheckedChanged
            txt_serverIP.Enabled = rbn_MySql.Checked
        End Sub

        Private Sub btn_OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_OK.Click
            ' Closing the window any other way writes nothing, so the earlier DatabaseConfig.xml
            ' stays.
            CreateDatabaseType()
            Close()
        End Sub

        ''' <summary>Writes the choice (MySQL on localhost unless chosen otherwise) to Config\DatabaseConfig.xml.</summary>
        Public Sub CreateDatabaseType()
            ' DatabaseType is 1 for MS SQL Server and 2 for MySQL. SystemIp is saved even for MS
            ' SQL Server, taken from whatever the disabled box holds.
            Dim config As XElement = <DatabaseConfig>
                                         <DatabaseType><%= If(rbn_Sql.Checked, "1", "2") %></DatabaseType>
                                         <MYSQLString><SystemIp><%= txt_serverIP.Text.Trim() %></SystemIp></MYSQLString>
                                     </DatabaseConfig>
            ' CreateDirectory does nothing when Config already exists, and Save replaces any
            ' earlier file.
            IO.Directory.CreateDirectory(Application.StartupPath & "\Config")
            config.Save(Application.StartupPath & "\Config\DatabaseConfig.xml")
        End Sub
    End Class
End Namespace
