Imports System.IO

Public Class frmLogin

    Private Sub frmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        WelcomeMessage()
        lbl.Text = ApplicationName

        'Load last company id.
        txtCompanyID.Text = My.Settings.LastCompanyID

        'Load last username and password if exists.
        If My.Settings.LastUserName.Trim <> "" Then
            txtUserName.Text = clsCryptography.Decrypt(My.Settings.LastUserName)
            chkRemenberLogin.Checked = True 'If user name was saved before, obviously user wanted to save in the past
            'so might as well want to save now.
        End If

        If My.Settings.LastPassword.Trim <> "" Then
            txtPassword.Text = clsCryptography.Decrypt(My.Settings.LastPassword)
        End If

    End Sub


    Private Sub frmLogin_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        GoodByeMessage()
    End Sub
    Private Sub txtCompanyID_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCompanyID.GotFocus
        Try
            txtCompanyID.Select(0, txtCompanyID.TextLength)
        Catch ex As Exception
            'Do nothing
        End Try
    End Sub

    Private Sub txtUserName_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserName.GotFocus
        Try
            txtUserName.Select(0, txtUserName.TextLength)
        Catch ex As Exception
            'Do nothing
        End Try
    End Sub

    Private Sub txtPassword_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassword.GotFocus
        Try
            txtPassword.Select(0, txtPassword.TextLength)
        Catch ex As Exception
            'Do nothing
        End Try
    End Sub

    Private Sub OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK.Click
        'Check all the data in the UI
        If txtCompanyID.Text.Trim = "" Then
            MessageBox.Show("Please, enter company id...", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtCompanyID.Focus()
            Return
        End If

        If txtUserName.Text.Trim = "" Then
            MessageBox.Show("Please, enter user name...", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtUserName.Focus()
            Return
        End If
        If txtPassword.Text.Trim = "" Then
            MessageBox.Show("Please, enter password...", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtPassword.Focus()
            Return
        End If

        'Get the username and password encrypted since the webservice always expects encrypted values
        Dim encryptUserName As String = clsCryptography.Encrypt(txtUserName.Text)
        Dim encryptPassword As String = clsCryptography.Encrypt(txtPassword.Text)

        'Now authenticate the user to the webservice
        Dim ws As New VELDERIOWebService.VELDERIOService
        Try
            If ws.AuthenticateUser(txtCompanyID.Text, encryptUserName, encryptPassword) = False Then
                MessageBox.Show("Invalid username/password" & NewLine() & "Can not proceed...", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtUserName.Focus()
                Return
            End If
            'Check if any new version of the application is published and update to it.
            CheckUpdate(ws)


        Catch ex As Exception
            'Show the error to the user, in the event of a web service error
            WriteLog("Error: While authenticating user..." & NewLineWithTab() & ex.Message & NewLineWithTab() & "Source: AuthenticateUser")
            MessageBox.Show("Error in authenticating user..." & NewLine() & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        Finally
            ws = Nothing
        End Try
        'Save or delete the username and password
        'If Auth succeeded and remember me is checked save the encrypted data
        'otherwise clear the configuration file of the data
        If chkRemenberLogin.Checked = True Then
            My.Settings.LastCompanyID = txtCompanyID.Text.Trim
            My.Settings.LastUserName = encryptUserName
            My.Settings.LastPassword = encryptPassword
        Else
            My.Settings.LastCompanyID = ""
            My.Settings.LastUserName = ""
            My.Settings.LastPassword = ""
        End If
        My.Settings.Save()

        'Ok, so now we take user to the main application
        Me.Hide()
        CompanyID = txtCompanyID.Text.Trim
        UserName = encryptUserName
        Password = encryptPassword

        'Just before we call the main menu, lets get the ACID
        GetACID()

        WriteLog("Logged in user: " & txtUserName.Text)
        WriteLog("Application Version: " & Application.ProductVersion)
        Dim objFrm As mainMenu
        Try
            objFrm = New mainMenu()
            objFrm.ShowDialog()
        Catch ex As Exception
            MessageBox.Show("Error in loading " & ApplicationName & "..." & ControlChars.NewLine & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            objFrm = Nothing
        End Try

        'Exit the application.
        Me.Close()
    End Sub

    Private Sub Cancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel.Click
        'Cancel the login
        Me.Close()
    End Sub

    Private Sub CheckUpdate(ByVal pWS As VELDERIOWebService.VELDERIOService)
        Dim curVer As Long
        Dim webVer As Long
        Dim targetFile As String
        Dim packageFilePath As String
        Dim downloadURL As String = String.Empty
        Try
            curVer = GetNumericVersion(Application.ProductVersion)
            webVer = GetNumericVersion(pWS.GetLatestVersion())
            If curVer < webVer Then
                downloadURL = pWS.GetDownloadURL()

                If downloadURL <> "" Then
                    MessageBox.Show("A mandatory update is available." & vbCrLf & "Please click OK below and the update will occur automatically." & vbCrLf & "Typical updates take less than 1 minute to process." & vbCrLf & "The utility will automatically restart when the update is complete.", "Update Information", MessageBoxButtons.OK, MessageBoxIcon.Information)

                    Try
                        packageFilePath = System.IO.Path.Combine(My.Application.Info.DirectoryPath, downloadURL.Substring(downloadURL.LastIndexOf("/") + 1))

                        My.Computer.Network.DownloadFile(downloadURL, packageFilePath, "", "", True, 100, True)

                        If File.Exists(packageFilePath) Then
                            'start the external live update application with the two required parameters - filename and path to check.
                            targetFile = """" & Path.Combine(My.Application.Info.DirectoryPath, "LiveUpdate.Exe") & """"
                            targetFile += " """ & packageFilePath & """"
                            targetFile += " """ & Application.ExecutablePath & """"
                            Application.Exit()
                            Shell(targetFile, AppWinStyle.NormalFocus)
                            End
                        End If
                    Catch ex As OperationCanceledException
                        'Cancelled, do nothing.
                    Catch ex As Exception
                        MessageBox.Show("Error in updating application..." & ControlChars.NewLine & ex.Message, "Live Update", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End Try

                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Error: " & ex.Message)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Return a version number as a long from "3.09.100.12345" string format
    ''' </summary>
    Private Function GetNumericVersion(ByVal pVersion As String) As Long
        Dim result As Long = 0
        Dim tokens() As String

        Dim fullVersion As String = String.Empty

        If Not String.IsNullOrEmpty(pVersion) Then
            'Separate the versions to get each part
            tokens = pVersion.Trim().Split(".")

            'use padding to adjust the verison to a standard number of digits, then concatenate
            '01.02.34.56 becomes 010203400056
            '09.50.200.67 becomes 095020000067
            fullVersion = tokens(0)
            fullVersion += Format(Integer.Parse(tokens(1)), "00")
            fullVersion += Format(Integer.Parse(tokens(2)), "000")
            fullVersion += Format(Integer.Parse(tokens(3)), "00000")
            result = CLng(fullVersion)
        End If

        Return result

    End Function
End Class
