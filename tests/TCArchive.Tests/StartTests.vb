Imports Microsoft.Win32
Imports TCArchive

' The program starts with the Database Connection dialog, filled from the saved
' configuration, and opens the main window once the source connects.
Public Class StartTests

    ''' <summary>
    ''' Both tests that start from the dialog call this first, so the registry holds known values
    ''' before frmDataConnect reads them; each call overwrites what the last test left.
    ''' </summary>
    Private Sub SaveConfiguration()
        Using Key As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\CyviNia\TeraCash\Configuration")
            Key.SetValue("Server", "(local)\TeraCash")
            Key.SetValue("Database", "TCTestStart")
            ' "sa" and "secret", encrypted as the README shows.
            Key.SetValue("UserName", "pyiqTDV71vc=")
            Key.SetValue("Password", "7m82JVjKDWI=")
            ' The first test expects this version value to select optDBv2008.
            Key.SetValue("DatabaseVersion", "2")
            ' With UseTrusted set, the dialog shows the password box read-only until the box is
            ' unchecked.
            Key.SetValue("UseTrusted", "True")
        End Using
    End Sub

    <Fact>
    Public Sub DialogShowsTheSavedConfiguration()
        SaveConfiguration()
        Using Dialog As New frmDataConnect
            Dialog.Show()
            Assert.Equal("(local)\TeraCash", Dialog.txtServer.Text)
            Assert.Equal("TCTestStart", Dialog.txtDBName.Text)
            Assert.Equal("sa", Dialog.txtUserName.Text)
            Assert.Equal("secret", Dialog.txtPassword.Text)
            Assert.True(Dialog.optDBv2008.Checked)
            Assert.True(Dialog.chkUseTrusted.Checked)
            Assert.True(Dialog.txtPassword.ReadOnly)
            ' Unchecking trusted login must make the password editable, so the dialog reacts to
            ' the change and not only when it loads.
            Dialog.chkUseTrusted.Checked = False
            Assert.False(Dialog.txtPassword.ReadOnly)
        End Using
    End Sub

    <Fact>
    Public Sub MainOpensTheArchiveWindowOnceTheSourceConnects()
        ' The source must exist for Connect to succeed and the main window to open.
        MakeSource("TCTestStart")
        SaveConfiguration()
        ' Cleared so the last assert proves the dialog set LoginInfo from the saved configuration.
        modGlobal.data.LoginInfo = Nothing
        Dim Titles As New List(Of String)
        Dim Said As List(Of String) = Nothing
        ' Application.Run leaves its thread's message loop ended, so the program runs on a thread
        ' of its own.
        Dim Program As New Threading.Thread(
            Sub() Said = Answer(AddressOf modGlobal.Main,
                Sub()
                    ' ToList copies the open forms, because clicking Connect or closing a window
                    ' changes the collection during the loop.
                    For Each Window As Form In Application.OpenForms.Cast(Of Form).ToList()
                        Titles.Add(Window.Text)
                        ' Clicking Connect stands in for the user; once the source connects, Main
                        ' opens frmMain.
                        If TypeOf Window Is frmDataConnect Then CType(Window, frmDataConnect).btnConnect.PerformClick()
                        ' Closing frmMain ends Main's message loop, so the thread and Join can
                        ' finish.
                        If TypeOf Window Is frmMain Then Window.Close()
                    Next
                End Sub))
        Program.Start()
        Program.Join()
        ' An empty list means no message box opened, so nothing failed along the way.
        Assert.Empty(Said)
        Assert.Contains("Database Connection", Titles)
        Assert.Contains(Titles, Function(t) t.StartsWith("TeraCash Archive"))
        Assert.Equal("TCTestStart", modGlobal.data.LoginInfo.Database)
    End Sub

    <Fact>
    Public Sub DialogStaysOpenWhenTheSourceFailsToConnect()
        Using Dialog As New frmDataConnect
            Dialog.Show()
            Dialog.txtDBName.Text = "TCTestNoSuchDatabase"
            ' The click runs inside Answer, whose timer closes the error box the failed connection
            ' raises, letting PerformClick return.
            Dim Said As List(Of String) = Answer(AddressOf Dialog.btnConnect.PerformClick)
            Assert.Single(Said)
            Assert.StartsWith("Data Connection: Connection to the database failed.", Said(0))
            Assert.True(Dialog.Visible)
            ' The dialog result stays unset, so the dialog does not report success.
            Assert.NotEqual(DialogResult.OK, Dialog.DialogResult)
        End Using
    End Sub
End Class
