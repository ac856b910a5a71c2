''' <summary>
''' Drives the login form through SignIn, which fills company, user and password, ticks
''' remember-login and clicks OK. A good login must open the main menu, set General.ACID, store the
''' remembered values and write the user to the log file; a wrong or empty password must only show a
''' message and leave the form open.
''' </summary>
Public Class LoginTests
    Inherits Harness

    Private Shared Function SignIn(ByVal company As String, ByVal user As String, ByVal password As String) As frmLogin
        Dim frm As New frmLogin
        frm.Show()
        frm.txtCompanyID.Text = company
        frm.txtUserName.Text = user
        frm.txtPassword.Text = password
        frm.chkRemenberLogin.Checked = True
        Ui.Run(Sub() frm.OK.PerformClick())
        Return frm
    End Function

    <Fact>
    Public Sub GoodLoginRemembersItEncryptedFetchesACIDAndOpensTheMenu()
        Dim menuShown As Boolean = False
        ' Registered before SignIn because the menu opens during the OK click; closing it keeps it
        ' from staying open after the test.
        Ui.Answer(Of mainMenu)(Sub(m)
                                   menuShown = True
                                   m.Close()
                               End Sub)
        SignIn("1904", "admin", "admin")

        Assert.True(menuShown)
        Assert.Equal(1904, General.ACID)
        Assert.Equal("1904", Global.VELDERIO.My.Settings.LastCompanyID)
        ' Comparing with a fresh Encrypt call only passes if Encrypt gives the same output for the
        ' same input; the password is only checked not to be stored as plain text.
        Assert.Equal(clsCryptography.Encrypt("admin"), Global.VELDERIO.My.Settings.LastUserName)
        Assert.NotEqual("admin", Global.VELDERIO.My.Settings.LastPassword)
        Assert.Contains("Logged in user: admin", File.ReadAllText(General.LogFileName))
    End Sub

    <Fact>
    Public Sub WrongPasswordOrEmptyFieldIsRefused()
        Dim frm As frmLogin = SignIn("1", "admin", "wrong")
        Assert.Contains("Invalid username/password", Ui.Messages.Single())
        Assert.True(frm.Visible)

        frm.txtPassword.Text = ""
        Ui.Run(Sub() frm.OK.PerformClick())
        Assert.Equal("Please, enter password...", Ui.Messages.Single())
        ' Two refused logins with remember-login ticked leave LastUserName empty, so a refusal
        ' must not store the user name.
        Assert.Equal("", Global.VELDERIO.My.Settings.LastUserName)
    End Sub
End Class
