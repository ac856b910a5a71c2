''' <summary>
''' The menu frmLogin shows after a good login. Each button opens one screen modally, so only one
''' screen (and so one QuickBooks session) is open at a time. Closing the menu returns to frmLogin,
''' which then closes and ends the program.
''' </summary>
Public Class mainMenu

    Private Sub mainMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = General.ApplicationName
    End Sub

    Private Sub btnInvoices_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInvoices.Click
        Try
            Dim objFrm As New frmMain
            objFrm.ShowDialog(Me)
        Catch ex As Exception
            MessageBox.Show("Error in loading invoices..." & ex.Message, Me.Text)
        End Try
    End Sub

    Private Sub btnBills_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBills.Click
        Try
            Dim objFrm As New frmQBExport
            objFrm.ShowDialog(Me)
        Catch ex As Exception
            MessageBox.Show("Error in loading bills..." & ex.Message, Me.Text)
        End Try
    End Sub

    Private Sub btnPayoutBills_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPayoutBills.Click
        Try
            Dim objFrm As New frmBillList
            objFrm.ShowDialog(Me)
        Catch ex As Exception
            MessageBox.Show("Error in loading payout bills..." & ex.Message, Me.Text)
        End Try
    End Sub

    Private Sub btnChecks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChecks.Click
        Try
            Dim objFrm As New frmCheckList
            objFrm.ShowDialog(Me)
        Catch ex As Exception
            MessageBox.Show("Error in loading checks..." & ex.Message, Me.Text)
        End Try
    End Sub

    Private Sub btnExportReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportReport.Click
        Try
            Dim objFrm As New frmExportReport
            ' frmExportReport closes with OK only after it has written the report file.
            If objFrm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                MessageBox.Show("Report exported to " & objFrm.OutputFile, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Error in loading export report..." & ex.Message, Me.Text)
        End Try
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
End Class
