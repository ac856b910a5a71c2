''' <summary>
''' A settings dialog that copies stored application settings into radio buttons, check boxes and a
''' combo box when it opens, and writes the controls back to those settings when OK is pressed. Load
''' runs LoadControls, and any failure there is reported in a message box. OK runs Save, which
''' copies every control into My.Settings, sets FilterChange and then persists with
''' My.Settings.Save, after which the form closes. Cancel closes the form without touching any
''' setting.
''' </summary>
Public Class frmSetting

#Region "Event handlers"

    Private Sub frmSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadControls()
        Catch ex As Exception
            ' Any controls set before the failing step keep their new state, and the form stays
            ' open.
            MessageBox.Show("Error in loading setting details..." & ex.Message, Me.Text)
        End Try
    End Sub
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            ' Save catches its own exceptions, so Close is reached even when saving fails partway.
            Save()
            Me.Close()
        Catch ex As Exception
        End Try

    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
#End Region

#Region "Methods"
    Private Sub LoadControls()
        Try
            If My.Settings.UseServiceName Then
                rbtnService.Checked = True
            Else
                rbtnItem.Checked = True
            End If
            ' The check boxes are only ever set to checked here; a False setting leaves the box in
            ' the state it already has.
            If My.Settings.IncludeClaimNo Then
                chkClaim.Checked = True
            End If
            If My.Settings.IncludeFileNo Then
                chkFile.Checked = True
            End If
            If My.Settings.IncludeInsured Then
                chkInsured.Checked = True
            End If
            If My.Settings.IncludeAdjuster Then
                chkAdjuster.Checked = True
            End If
            If My.Settings.IncludeLossAddress Then
                chkLossAddress.Checked = True
            End If
            If My.Settings.IncludeClient Then
                chkClient.Checked = True
            End If
            If My.Settings.IncludeClientCompany Then
                chkClientCompany.Checked = True
            End If
            ' The older Boolean setting picks a radio first. True maps to the "without" option.
            If My.Settings.UseFileCodeAsClassCode Then
                rbtnFileCodeWithout.Checked = True
            Else
                rbtnFileCodeWith.Checked = True
            End If

            ' The numeric setting then overrides: 1 means With, 2 means Without and 3 means
            ' Mapping. Any other value, for example 0, leaves the choice made from the Boolean
            ' setting above.
            If My.Settings.UseFileCodeAsClassCodeNew = 1 Then
                rbtnFileCodeWith.Checked = True
            ElseIf My.Settings.UseFileCodeAsClassCodeNew = 2 Then
                rbtnFileCodeWithout.Checked = True
            ElseIf My.Settings.UseFileCodeAsClassCodeNew = 3 Then
                rbtnClassCodeMapping.Checked = True
            End If
            ' The stored count is shown as the combo box text, so a value missing from the list
            ' still appears.
            cmbFileCode.Text = My.Settings.NoOfClassCode
            chkExportPaymentTransactions.Checked = My.Settings.ExportPayments
            chkCustomerJob.Checked = My.Settings.UseCustomerJob
            If My.Settings.AutoRefreshInvoiceList Then
                rbtnAutomatic.Checked = True
                rbtnManual.Checked = False
            Else
                rbtnAutomatic.Checked = False
                rbtnManual.Checked = True
            End If

            ' The filter is read from DateFilter rather than from My.Settings.DataFilterOn. A
            ' value outside these five cases checks none of the filter radios.
            Select Case DateFilter
                Case DateFilters.InvoiceUpdatedDate
                    rbtnInvoiceUpdatedDate.Checked = True
                Case DateFilters.InvoiceDate
                    rbtnInvoiceDate.Checked = True
                Case DateFilters.InvoiceDueDate
                    rbtnInvoiceDueDate.Checked = True
                Case DateFilters.ClaimClosedDate
                    rbtnClaimClosedDate.Checked = True
                Case DateFilters.None
                    rbtnNone.Checked = True
            End Select
        Catch ex As Exception
            ' This passes the error on to frmSetting_Load, which shows the message.
            Throw ex
        End Try
    End Sub


    Private Sub Save()
        Try
            If rbtnService.Checked Then
                My.Settings.UseServiceName = True
            Else
                My.Settings.UseServiceName = False
            End If
            If chkClaim.Checked Then
                My.Settings.IncludeClaimNo = True
            Else
                My.Settings.IncludeClaimNo = False
            End If
            If chkFile.Checked Then
                My.Settings.IncludeFileNo = True
            Else
                My.Settings.IncludeFileNo = False
            End If
            If chkInsured.Checked Then
                My.Settings.IncludeInsured = True
            Else
                My.Settings.IncludeInsured = False
            End If
            If chkAdjuster.Checked Then
                My.Settings.IncludeAdjuster = True
            Else
                My.Settings.IncludeAdjuster = False
            End If
            If chkLossAddress.Checked Then
                My.Settings.IncludeLossAddress = True
            Else
                My.Settings.IncludeLossAddress = False
            End If
            If chkClient.Checked Then
                My.Settings.IncludeClient = True
            Else
                My.Settings.IncludeClient = False
            End If
            If chkClientCompany.Checked Then
                My.Settings.IncludeClientCompany = True
            Else
                My.Settings.IncludeClientCompany = False
            End If

            ' If none of the three radios is checked, the stored value is left unchanged.
            If rbtnFileCodeWith.Checked Then
                My.Settings.UseFileCodeAsClassCodeNew = 1
            ElseIf rbtnFileCodeWithout.Checked Then
                My.Settings.UseFileCodeAsClassCodeNew = 2
            ElseIf rbtnClassCodeMapping.Checked Then
                My.Settings.UseFileCodeAsClassCodeNew = 3
            End If

            My.Settings.NoOfClassCode = cmbFileCode.Text
            My.Settings.ExportPayments = chkExportPaymentTransactions.Checked
            ' The old value is compared before it is overwritten, so a log entry is written only
            ' when the option really changes.
            If Not chkCustomerJob.Checked = My.Settings.UseCustomerJob Then
                My.Settings.UseCustomerJob = chkCustomerJob.Checked
                WriteLog("Settings changed for 'Make each of my invoice numbers a separate job in QB, grouped per client' to " & chkCustomerJob.Checked.ToString())
            End If
            My.Settings.AutoRefreshInvoiceList = rbtnAutomatic.Checked


            ' As with the class code option, the stored filter is kept if no filter radio is
            ' checked.
            If rbtnInvoiceUpdatedDate.Checked Then
                My.Settings.DataFilterOn = DateFilters.InvoiceUpdatedDate
            ElseIf rbtnInvoiceDate.Checked Then
                My.Settings.DataFilterOn = DateFilters.InvoiceDate
            ElseIf rbtnInvoiceDueDate.Checked Then
                My.Settings.DataFilterOn = DateFilters.InvoiceDueDate
            ElseIf rbtnClaimClosedDate.Checked Then
                My.Settings.DataFilterOn = DateFilters.ClaimClosedDate
            ElseIf rbtnNone.Checked Then
                My.Settings.DataFilterOn = DateFilters.None
            End If

            ' This flag is set on every save that reaches this line, even when the date filter
            ' itself did not change.
            FilterChange = True
            ' The assignments above only change the in-memory settings; this call persists them.
            ' If an earlier line throws, the catch skips this call.
            My.Settings.Save()
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
