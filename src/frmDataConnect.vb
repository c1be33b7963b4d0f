' The form collects server, database, credentials, a trusted-connection flag and a database type
' into an eLoginInfo, assigns it to data.LoginInfo, and runs data.TestConnection. On load it
' prefills the fields from GetConfig values, passing the stored user name and password through
' Decrypt3DES first. A passing test closes the form with DialogResult.OK, a failing test keeps it
' open with a message, and Close quits the whole application.
Imports TCData.TCDataHelper

Public Class frmDataConnect

    Private Sub btnConnect_Click(sender As System.Object, e As System.EventArgs) Handles btnConnect.Click
        Try
            Dim li As New eLoginInfo
            li.Server = txtServer.Text
            li.UserName = txtUserName.Text
            li.Password = txtPassword.Text
            li.Database = txtDBName.Text
            li.UseTrustedConnection = chkUseTrusted.Checked

            'Set data type
            If optDBv2000.Checked Then
                li.DatabaseType = eDataBaseType.SQLServer2000
            ElseIf optDBv2008.Checked Then
                li.DatabaseType = eDataBaseType.SQLServer2008
            ElseIf optDBOracle.Checked Then
                li.DatabaseType = eDataBaseType.Oracle
            ElseIf optDBMySQL.Checked Then
                li.DatabaseType = eDataBaseType.MySQL
            End If

            ' TestConnection takes no arguments, so the record must be assigned before the test.
            data.LoginInfo = li

            Dim test As Boolean = data.TestConnection
            If test Then
                ' Setting DialogResult is what tells a ShowDialog caller the connection succeeded.
                Me.DialogResult = DialogResult.OK
                Me.Close()
            Else
                MessageBox.Show("Connection to the database failed." & vbCrLf & _
                                "Please ensure that you have specified the correct database and that it is currently running.", _
                                "Data Connection", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            ' ex.ToString shows the exception type, message and stack trace, not just the message.
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        ' This ends the application rather than just dismissing this dialog.
        Application.Exit()
    End Sub

    Private Sub chkUseTrusted_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkUseTrusted.CheckedChanged
        ' A trusted connection needs no password, so the box is locked, and it gets focus only
        ' when it becomes editable.
        txtPassword.ReadOnly = chkUseTrusted.Checked

        If txtPassword.ReadOnly = False Then
            txtPassword.Focus()
        End If
    End Sub

    Private Sub frmDataConnect_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try

            Dim Secure As New TCSecurity.TCSecurityHelper

            If GetConfig("Server") <> "" Then txtServer.Text = GetConfig("Server")
            If GetConfig("Database") <> "" Then txtDBName.Text = GetConfig("Database")
            If GetConfig("UserName") <> "" Then txtUserName.Text = Secure.Decrypt3DES(GetConfig("UserName"))
            If GetConfig("Password") <> "" Then txtPassword.Text = Secure.Decrypt3DES(GetConfig("Password"))

            ' A non-numeric setting makes CInt throw into the handler below, while an unmatched
            ' number leaves the option buttons as designed.
            Select Case CInt(GetConfig("DatabaseVersion", CStr(eDataBaseType.SQLServer2000)))
                Case eDataBaseType.SQLServer2000
                    optDBv2000.Checked = True
                Case eDataBaseType.SQLServer2008
                    optDBv2008.Checked = True
                Case eDataBaseType.Oracle
                    optDBOracle.Checked = True
                Case eDataBaseType.MySQL
                    optDBMySQL.Checked = True
            End Select

            ' A value CBool cannot read, such as "yes", throws and is reported by the handler.
            If GetConfig("UseTrusted", "False") <> "" Then chkUseTrusted.Checked = CBool(GetConfig("UseTrusted", "False"))
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
End Class
