''' <summary>
''' Lists checks from the web service in a grid, lets the user pick rows, and either sends them
''' through the clsQuickBooks object or only marks them as exported. Load builds the grid with
''' FillCheckGrid, opens the objQB session and binds the expense account combo, whose choice is
''' saved to application settings. The export path runs in a fixed order: GenerateDataset, then
''' AddChequeDetail for each selected row, then GetExportedCheckList, and the result is saved back
''' through the service. Errors and messages raised by objQB go to WriteLog, and the session is
''' closed when the form closes.
''' </summary>
Public Class frmCheckList

    Private dt_selected As DataTable
    Private Acct_Id As String
    Private Vendor_Id As String
    Dim ds_Temp As New DataSet
    ''' <summary>
    ''' WithEvents lets objQB_Errors and objQB_WriteLog follow whatever instance is assigned here,
    ''' including the one created again in Load.
    ''' </summary>
    Private WithEvents objQB As New clsQuickBooks
    Private objWS As New VELDERIOWebService.VELDERIOService

    Private Sub frmCheckList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        objQB = New clsQuickBooks

        Try

            ' Load Expense Account with Default Value

            Dim dt_ExpAcc As New DataTable
            Dim EACol As DataColumn

            Dim New_Row As DataRow

            EACol = New DataColumn("ListId")
            Dim EACol1 As DataColumn = New DataColumn("FullName")


            dt_ExpAcc.Columns.Add(EACol)
            dt_ExpAcc.Columns.Add(EACol1)
            dt_ExpAcc.AcceptChanges()

            ' The handler is detached while the combo is bound and preset, so binding does not
            ' fire SetExpenseAccounts and overwrite the saved account with the first row.
            RemoveHandler cmbExpenseAcc.SelectedIndexChanged, AddressOf cmbExpenseAcc_SelectedIndexChanged

            FillCheckGrid()

            ' If the session does not open, the combo stays unbound, but the saved default is
            ' still applied and the handler is still reattached.
            If objQB.OpenQuickBooks = True Then
                objQB.FillExpenseAccountList(dt_ExpAcc)

                ' Adds a placeholder at index 0 with ListId "0" and text "Select", so the list
                ' starts on a neutral entry rather than on a real account.
                New_Row = dt_ExpAcc.NewRow()
                New_Row(0) = "0"
                New_Row(1) = "Select"
                dt_ExpAcc.Rows.InsertAt(New_Row, 0)

                cmbExpenseAcc.DataSource = dt_ExpAcc
                cmbExpenseAcc.DisplayMember = "FullName"
                cmbExpenseAcc.ValueMember = "ListId"
            End If

            ' Runs before AddHandler, so restoring the saved value does not trigger a save of that
            ' same value.
            GetDefaultExpAccounts()
            AddHandler cmbExpenseAcc.SelectedIndexChanged, AddressOf cmbExpenseAcc_SelectedIndexChanged

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Formats the DataGridView according to Requirement
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FormatGrid()

        ' These lookups rely on the column names in the table returned by GetCheckList, and a name
        ' missing from that table makes this fail.
        dgChkList.Columns("CheckID").Visible = False
        dgChkList.Columns("CheckQBTxnID").Visible = False
        dgChkList.Columns("AccQBListID").Visible = False
        dgChkList.Columns("VenderQBListID").Visible = False
        dgChkList.Columns("VenderID").Visible = False

        With dgChkList.Columns("CheckDate")
            .HeaderText = "Check Date"
            .Width = 130
        End With

        With dgChkList.Columns("CheckNum")
            .HeaderText = "Check No."
            .Width = 130
        End With
        With dgChkList.Columns("VenderName")
            .HeaderText = "Vendor"
            .Width = 130
        End With

        With dgChkList.Columns("Accounts")
            .HeaderText = "Account"
            .Width = 130
        End With

        With dgChkList.Columns("CheckAmount")
            .HeaderText = "Check Amount"
            .Width = 150
        End With

    End Sub

    Private Sub chkselectall_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkselectall.CheckedChanged
        Dim i As Integer

        ' "selectone" is set on every grid row, so clearing the box clears all selections as well.
        For i = 0 To dgChkList.RowCount - 1
            dgChkList.Rows(i).Cells("selectone").Value = chkselectall.Checked
        Next
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnExportToQB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportToQB.Click
        Dim chk As Integer = 0
        Dim i As Integer
        Dim ExportedChecks As DataSet
        Dim ws As New VELDERIOWebService.VELDERIOService
        Dim ErrorCount As Integer = 0

        Try
            ' Check whether user has selected invoice to export
            For i = 0 To dgChkList.Rows.Count - 1
                ' An unset checkbox cell holds Nothing, which CBool reads as False, so untouched
                ' rows count as not selected.
                If CBool(dgChkList.Rows(i).Cells("selectone").Value) Then
                    chk = 1
                End If
            Next

            ' Returns before GenerateDataset, so a click with nothing selected leaves the objQB
            ' data untouched.
            If chk = 0 Then
                MessageBox.Show("Please Select some Check(s) to Export", Me.Text)
                Exit Sub
            End If

            objQB.GenerateDataset()
            ' Resetting the counter before the batch makes ErrorCount, read after
            ' GetExportedCheckList, count only this export's errors.
            objQB.ErrorCount = 0

            ' Get Selected Invoice Data and add in table
            For i = 0 To dgChkList.Rows.Count - 1
                If CBool(dgChkList.Rows(i).Cells("selectone").Value) Then
                    Dim dr As DataGridViewRow = dgChkList.Rows(i)
                    ' The grid row's DataBoundItem leads back to the DataRow in ds_Temp, so
                    ' AddChequeDetail receives all bound columns, hidden ones included.
                    Dim drv As DataRowView = CType(dr.DataBoundItem, DataRowView)
                    ' Rows with no bound item, such as a new-row placeholder, are skipped.
                    If drv IsNot Nothing Then
                        objQB.AddChequeDetail(drv.Row)
                    End If
                End If
            Next

            ' Export checks in QuickBooks
            ExportedChecks = objQB.GetExportedCheckList
            ' The same exported data set feeds all three saves below, and the final 0 sent to
            ' SaveQBCheck is where btnmark_Click passes 1.
            ErrorCount = objQB.ErrorCount

            ' Save checklist in FileTrac application database.
            ws.SaveQBCheck(CompanyID, ExportedChecks, UserName, Password, 0)
            ws.SaveAccountmapping(CompanyID, ExportedChecks, UserName, Password)
            ws.SaveVendorMapping(CompanyID, ExportedChecks, UserName, Password)

            ' Give message about sucessful export.
            ' if any error occured, ask user whether to see error log or not.
            If ErrorCount <= 0 Then
                MessageBox.Show("Check(s) successfully exported to QB", "Export Check")
            Else
                ' Choosing Yes calls btnviewlog_Click directly, with Nothing for both arguments.
                If MessageBox.Show("There were some errors, while exporting checks to QuickBooks." + NewLine() + "Do you want to see log file?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    ' view log
                    btnviewlog_Click(Nothing, Nothing)
                End If
            End If

            'Fill grid with new checklist
            FillCheckGrid()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Save the default export accounts
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetExpenseAccounts()
        ' Stores the selected ListId, which is "0" when the placeholder row is picked.
        My.Settings.ExpenseAccounts = CStr(cmbExpenseAcc.SelectedValue)
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Get the saved default export accounts
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetDefaultExpAccounts()
        ' If the stored value matches no ListId, the current selection stays as it is.
        cmbExpenseAcc.SelectedValue = My.Settings.ExpenseAccounts
    End Sub

    Private Sub cmbExpenseAcc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbExpenseAcc.SelectedIndexChanged
        SetExpenseAccounts()
    End Sub

    Private Sub btnviewlog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnviewlog.Click
        Try
            Dim objLogViewer As New frmLogViewer
            objLogViewer.Show()
        Catch ex As Exception
            MessageBox.Show("Error in loading log viewer..." & ex.Message, Me.Text)
        End Try
    End Sub

    Private Sub btnmark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnmark.Click
        ' Marking skips objQB entirely: only check IDs are sent, with an empty transaction ID.
        Dim chk As Integer
        Dim i As Integer
        Dim dtExportedChecks As New DataTable
        Dim ExportedChecks As New DataSet
        Dim dtrow As DataRow
        Dim ws As New VELDERIOWebService.VELDERIOService
        Try
            chk = 0
            ' Check whether user has selected invoice to export
            For i = 0 To dgChkList.Rows.Count - 1
                If CBool(dgChkList.Rows(i).Cells("selectone").Value) Then
                    chk = 1
                End If
            Next

            If chk = 0 Then
                MessageBox.Show("Please Select some Check(s) to Export", Me.Text)
                Exit Sub
            End If

            ' Get Selected Invoice Data and add in table
            dtExportedChecks.Columns.Add("Checkid", Type.GetType("System.Int32"))
            dtExportedChecks.Columns.Add("TransId", Type.GetType("System.String"))
            dtExportedChecks.AcceptChanges()
            dtExportedChecks.TableName = "dt_exportedcheck"
            ExportedChecks.Tables.Add(dtExportedChecks)

            For i = 0 To dgChkList.Rows.Count - 1
                If CBool(dgChkList.Rows(i).Cells("selectone").Value) Then
                    dtrow = dtExportedChecks.NewRow
                    dtrow(0) = dgChkList.Rows(i).Cells("checkID").Value
                    ' DBNull rather than Nothing is needed for an empty value in a DataRow.
                    dtrow(1) = DBNull.Value
                    dtExportedChecks.Rows.Add(dtrow)
                    dtExportedChecks.AcceptChanges()
                End If
            Next

            ' Save checklist in FileTrac application database.
            ws.SaveQBCheck(CompanyID, ExportedChecks, UserName, Password, 1)
            ' Give message about sucessful export.
            MessageBox.Show("Check(s) marked as Exported", "Export Check")

            'Fill grid with new checklist
            ds_Temp = ws.GetCheckList(CompanyID, UserName, Password)
            dgChkList.DataSource = ds_Temp.Tables(0)
            dt_selected = ds_Temp.Tables(0).Clone()
            FormatGrid()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub objQB_Errors(ByVal ErrMessage As String, ByVal ErrSource As String) Handles objQB.Errors
        ' For example, ErrMessage "Timeout" with ErrSource "Open" logs "Error: Timeout, Source:
        ' QB.Open".
        WriteLog("Error: " + ErrMessage + ", Source: QB." + ErrSource)
    End Sub

    Private Sub objQB_WriteLog(ByVal sMessage As String) Handles objQB.WriteLog
        WriteLog(sMessage)
    End Sub

    Private Sub frmCheckList_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' Ends the objQB session once and clears the field. Any exception is swallowed, so
            ' closing the form is never blocked.
            If Not objQB Is Nothing Then
                objQB.CloseQuickBooks()
                objQB = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        FillCheckGrid()
    End Sub

    Private Sub FillCheckGrid()
        ' Each refresh replaces ds_Temp and the grid's data source, which drops the current
        ' checkbox selections.
        ds_Temp = objWS.GetCheckList(CompanyID, UserName, Password)
        dgChkList.DataSource = ds_Temp.Tables(0)
        ' Clone copies only the schema, so dt_selected becomes an empty table shaped like the
        ' check list.
        dt_selected = ds_Temp.Tables(0).Clone()
        FormatGrid()
    End Sub
End Class
