''' <summary>
''' Lets the user pick a QuickBooks expense account, list bills fetched from the web service for a
''' date range, and send the checked rows to QuickBooks as bills. On load, a short-lived QuickBooks
''' connection fills the account combo, and then InitMe sets a seven-day range and loads the grid.
''' Export opens a connection kept in the WithEvents field, so its Errors, WriteLog and VenderMapped
''' events reach this form while ExportBills walks the grid. After the loop, the exported bill list
''' and vendor data go back through the web service, the connection is closed and the grid is
''' reloaded. The chosen account is kept in My.Settings through the combo's change handler and
''' restored the next time the form loads.
''' </summary>
Public Class frmQBExport
    ''' <summary>
    ''' Set only during an export, so the Handles clauses below see events only from that
    ''' connection; the Load routine declares a local of the same name, so its connection's events
    ''' are not routed here.
    ''' </summary>
    Private WithEvents objQuickBooks As clsQuickBooks
    ''' <summary>
    ''' Created in Load and used for every grid load and post-export update, with CompanyID,
    ''' UserName and Password passed on each call.
    ''' </summary>
    Private objWS As VELDERIOWebService.VELDERIOService
    Private dsInv As DataSet
    Private dtInvHdr As DataTable
    Private dtInvDet As DataTable
    Private dtInvPay As DataTable
    Private dvInvDet As DataView
    Private dvInvPay As DataView

#Region " Form Control Events "

    Private Sub frmQBExport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        objWS = New VELDERIOWebService.VELDERIOService

        Dim objQuickBooks As clsQuickBooks = Nothing

        Try
            Dim New_DataTable As New DataTable
            Dim ListId_column As DataColumn
            Dim Name_column As DataColumn
            Dim accRow As DataRow
            ' Builds the combo's source table: ListId becomes the value and FullName the displayed
            ' text.
            ListId_column = New DataColumn("ListId")
            Name_column = New DataColumn("FullName")
            New_DataTable.Columns.Add(ListId_column)
            New_DataTable.Columns.Add(Name_column)
            New_DataTable.AcceptChanges()

            ' Detached so that binding the combo and restoring the saved default do not write back
            ' into My.Settings; it is attached again only after the default is applied.
            RemoveHandler cmbAcc.SelectedIndexChanged, AddressOf Me.cmbAcc_SelectedIndexChanged
            objQuickBooks = New clsQuickBooks
            ' If QuickBooks cannot be opened, the table ends up holding only the placeholder row
            ' added next.
            If objQuickBooks.OpenQuickBooks Then
                objQuickBooks.FillExpenseAccountList(New_DataTable)
            End If
            ' Placeholder row at index 0 with value "0"; the export button refuses SelectedIndex
            ' below 1, so this row can never be used as the account.
            accRow = New_DataTable.NewRow
            accRow.Item(0) = "0"
            accRow.Item(1) = "Select"
            New_DataTable.Rows.InsertAt(accRow, 0)
            cmbAcc.DataSource = New_DataTable
            cmbAcc.DisplayMember = "FullName"
            cmbAcc.ValueMember = "ListId"
            cmbAcc.SelectedIndex = 0
            GetDefaultExpAccounts()
            AddHandler cmbAcc.SelectedIndexChanged, AddressOf Me.cmbAcc_SelectedIndexChanged
        Catch ex As Exception
            MessageBox.Show("Error in filling expence accounts..." & ControlChars.CrLf & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs even when filling fails, so the Load connection is always closed before InitMe.
            If objQuickBooks IsNot Nothing Then objQuickBooks.CloseQuickBooks()
            objQuickBooks = Nothing
        End Try

        ' Outside the Try, so the grid is still initialised when the account list could not be
        ' filled.
        InitMe()
    End Sub
    Private Sub frmQBExport_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' The field is non-Nothing here only if an export threw before reaching its own close
            ' call.
            If objQuickBooks IsNot Nothing Then
                objQuickBooks.CloseQuickBooks()
                objQuickBooks = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnViewLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewLog.Click
        Try
            Dim objLogViewer As frmLogViewer = New frmLogViewer
            objLogViewer.Show()
        Catch ex As Exception
            MessageBox.Show("Error in loading log viewer..." & ex.Message, Me.Text)
        End Try
    End Sub
    Private Sub btnShowBills_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowBills.Click
        Try
            FillBills()
        Catch ex As Exception
            MessageBox.Show("Error in showing invoices..." & ex.Message, Me.Text)
        End Try
    End Sub
    Private Sub btnExportToQB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportToQB.Click
        Dim iRowIdx As Integer
        Dim iErrorCount As Integer = 0
        Dim iSelectedBillCount As Integer = 0

        ' Index 0 is the placeholder and -1 means nothing is selected.
        If cmbAcc.SelectedIndex < 1 Then
            MessageBox.Show("Select expence accounts....", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' A Sel cell that was never touched is Nothing and counts as unchecked; ExportBills uses
        ' the same test, so this count is the total it reports progress against.
        For iRowIdx = 0 To dgInv.RowCount - 1
            If Not dgInv.Rows(iRowIdx).Cells("Sel").Value Is Nothing Then
                If CBool(dgInv.Rows(iRowIdx).Cells("Sel").Value) Then
                    iSelectedBillCount += 1
                End If
            End If
        Next

        If iSelectedBillCount <= 0 Then
            MessageBox.Show("Please, select bill(s) to export", Me.Text)
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        Try
            ShowStatus("Opening QuickBooks...")
            objQuickBooks = New clsQuickBooks
            ShowStatus("Opening QuickBooks...")
            ' If QuickBooks does not open, only the status is closed and no message is shown.
            If objQuickBooks.OpenQuickBooks Then

                ShowStatus("Exporting Bills...")
                Try
                    ExportBills(iSelectedBillCount, iErrorCount)
                    ' Adds the errors raised inside the QuickBooks class to the rows that threw. An
                    ' exception here adds only one more.
                    iErrorCount += objQuickBooks.ErrorCount
                Catch ex As Exception
                    MessageBox.Show("Error in exporting bills to QuickBooks..." & NewLine() & ex.Message, Me.Text)
                    WriteLog("Error: While exporting bills to QuickBooks... " & NewLineWithTab() & ex.Message)
                    iErrorCount += 1
                End Try

                Try
                    ShowStatus("Updating FileTrac System...")
                    ' Both web-service updates run even when some bills failed; each one that
                    ' returns False adds one error, and an exception in the first skips the second
                    ' and adds one.
                    If Not objWS.SaveQBBillListID(CompanyID, objQuickBooks.GetExportedBillList(), UserName, Password) Then
                        WriteLog("Failed to update FileTrac System, Source: Export.Click")
                        iErrorCount += 1
                    End If
                    If Not objWS.SaveVendorQBData(CompanyID, objQuickBooks.GetVenderListDataSet(), UserName, Password) Then
                        WriteLog("Failed to update Customer List ID in FileTrac System, Source: Export.Click")
                        iErrorCount += 1
                    End If
                Catch ex As Exception
                    WriteLog("Error: While updating FileTrac System..." & NewLineWithTab() & ex.Message)
                    iErrorCount += 1
                End Try

                WriteLog("---")
                ShowStatus("Closing QuickBooks...")
                objQuickBooks.CloseQuickBooks()
                objQuickBooks = Nothing
                CloseStatus()

                ' Any nonzero total offers the log viewer; the success message appears only when
                ' the total is zero.
                If iErrorCount > 0 Then
                    If MessageBox.Show("There were some errors, while exporting bills to QuickBooks." & NewLine() & "Do you want to see log file?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        btnViewLog_Click(Nothing, Nothing)
                    End If
                Else
                    Me.Cursor = Cursors.Default
                    MessageBox.Show("Bills Exported Successfully.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                End If

                ' Reloads the grid so it reflects the export; errors from the reload are ignored.
                Try
                    FillBills()
                Catch ex As Exception

                End Try
            Else
                CloseStatus()
            End If
        Catch ex As Exception
            CloseStatus()
            Me.Cursor = Cursors.Default
            MessageBox.Show("Error in Exporting bills to QuickBooks..." & NewLine() & ex.Message, Me.Text)
        End Try

        ' Restores the cursor on every path, including the early close when QuickBooks did not
        ' open.
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Me.Cursor = Cursors.WaitCursor
        Try
            FillBills()
        Catch ex As Exception

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Dim iRowIdx As Integer
        Try
            For iRowIdx = 0 To dgInv.RowCount - 1
                ' Also used indirectly by FillBills: switching chkAll from True to False raises
                ' this handler and clears Sel on every freshly loaded row, while an already False
                ' box raises nothing.
                dgInv.Rows(iRowIdx).Cells("Sel").Value = chkAll.Checked
            Next
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region " QuickBooks Events "

    Private Sub objQuickBooks_Errors(ByVal ErrMessage As String, ByVal ErrSource As String) Handles objQuickBooks.Errors
        ' Only logs; the count of these errors is read afterwards from objQuickBooks.ErrorCount.
        WriteLog("Error: " & ErrMessage & ", Source: QB." & ErrSource)
    End Sub
    Private Sub objQuickBooks_VenderMapped(ByVal UserID As Integer, ByVal QBListID As String) Handles objQuickBooks.VenderMapped
        Try
            Dim dtTemp As DataTable
            Dim dr As DataRow

            ' The grid source is the DataTable returned by GetBills. Writing the new ListID into
            ' every row with the same AdjID means a later selected row for that adjuster, read by
            ' ExportBills in the same run, already carries the mapped ID.
            dtTemp = CType(dgInv.DataSource, DataTable)

            If Not dtTemp Is Nothing Then
                For Each dr In dtTemp.Rows
                    If dr.Item("AdjID") = UserID Then
                        dr.BeginEdit()
                        dr.Item("QBListID") = QBListID
                        dr.EndEdit()
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub objQuickBooks_WriteLog(ByVal sMessage As String) Handles objQuickBooks.WriteLog
        WriteLog(sMessage)
    End Sub

#End Region

#Region " Private Routines "

    Private Sub SetExpenseAccounts()
        ' Stores the ListId string of the selected row; selecting the placeholder stores "0".
        My.Settings.ExpenseAccounts = CStr(cmbAcc.SelectedValue)
        My.Settings.Save()
    End Sub
    Private Sub GetDefaultExpAccounts()
        ' Matches the saved ListId against the combo's ValueMember column.
        cmbAcc.SelectedValue = My.Settings.ExpenseAccounts
    End Sub
    Private Sub cmbAcc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAcc.SelectedIndexChanged
        SetExpenseAccounts()
    End Sub

    Private Sub btnShowInvoices_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowInvoices.Click
        Try
            ' Passes the pickers' Text, so the web service receives the dates in the dd-MMM-yyyy
            ' custom format set in InitMe rather than as Date values.
            FillInvoiceGrid(dtpFrom.Text, dtpTo.Text)
        Catch ex As Exception
            MessageBox.Show("Error in showing bills..." & ex.Message, Me.Text)
        End Try
    End Sub

    Private Sub FillBills()
        Try
            ' Reload plus clearing chkAll, which through its handler also unticks every row.
            FillInvoiceGrid(dtpFrom.Text, dtpTo.Text)
            chkAll.Checked = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Sub FillInvoiceGrid(ByVal dFromDate As Object, ByVal dToDate As Object)
        Dim datSource As DataTable

        Try

            Me.Cursor = Cursors.WaitCursor
            datSource = objWS.GetBills(CompanyID, dFromDate, dToDate, UserName, Password)

            ' A Nothing result leaves the previous grid contents in place.
            If Not (datSource Is Nothing) Then
                dgInv.DataSource = datSource
            End If

            ' Column lookups below are by name and case-insensitive, so "adjid" finds AdjID; if a
            ' named column is absent, the exception is swallowed and the columns after it keep
            ' their default layout.
            SetGridLayout()

            Try
                chkAll.Checked = False
            Catch ex As Exception

            End Try
        Catch ex As Exception
            Throw ex
        Finally
            Me.Cursor = Cursors.Default
            datSource = Nothing
        End Try
    End Sub
    Private Sub InitMe()
        Try
            Me.Text = ApplicationName

            dtpFrom.Format = DateTimePickerFormat.Custom
            dtpFrom.CustomFormat = "dd-MMM-yyyy"
            dtpTo.Format = DateTimePickerFormat.Custom
            dtpTo.CustomFormat = "dd-MMM-yyyy"

            ' Default range is the last seven days up to today.
            dtpFrom.Value = DateAdd(DateInterval.Day, -7, Date.Today)
            dtpTo.Value = Today

            ' Clears any previous binding before the first load.
            dgInv.DataSource = Nothing
            FillBills()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetGridLayout()
        Try
            ' The ID and key columns are hidden but still read by ExportBills from the row cells.
            With dgInv.Columns("logID")
                .ReadOnly = True
                .Visible = False
            End With

            With dgInv.Columns("InvoiceDate")
                .HeaderText = "Invoice Date"
                .Visible = True
                .ReadOnly = True
                .Width = 80
                .DefaultCellStyle.Format = "dd MMM yyyy"
            End With

            With dgInv.Columns("adjid")
                .Visible = False
            End With

            With dgInv.Columns("adjLName")
                .HeaderText = "Adjuster's Last Name"
                .ReadOnly = True
                .Width = 84
            End With
            With dgInv.Columns("adjFName")
                .HeaderText = "Adjuster's First Name"
                .ReadOnly = True
                .Width = 84
            End With
            With dgInv.Columns("OurFileNo")
                .Visible = False
            End With
            With dgInv.Columns("insuredLName")
                .HeaderText = "Insured Name"
                .ReadOnly = True
                .Width = 84
            End With
            With dgInv.Columns("ClaimNo")
                .HeaderText = "Claim #"
                .ReadOnly = True
                .Width = 84
            End With
            With dgInv.Columns("payoutFee")
                .HeaderText = "Payout"
                .Visible = True
                .ReadOnly = True

                .Width = 90
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                ' Shows the payout with exactly two decimals, so 125.5 displays as 125.50.
                .DefaultCellStyle.Format = "0.00"
            End With

            With dgInv.Columns("Memo")
                .Visible = False
            End With

            With dgInv.Columns("QBTxnID")
                .Visible = False
            End With
            With dgInv.Columns("QBListID")
                .Visible = False
            End With
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' iErrorCount is ByRef so that each failed row adds to the caller's total.
    ''' </summary>
    Private Sub ExportBills(ByVal iSelectedBillCount As Integer, ByRef iErrorCount As Integer)
        Dim iProcessedBills As Integer = 0
        Dim iRowIdx As Integer
        Dim objBill As clsBillDetails
        Dim ExpenseAccount As String = ""

        If Not (cmbAcc.SelectedValue Is Nothing) Then
            ExpenseAccount = CStr(cmbAcc.SelectedValue)
        End If
        ' One instance is reused for every row; each field is overwritten before AddBill is
        ' called.
        objBill = New clsBillDetails

        For iRowIdx = 0 To dgInv.RowCount - 1
            If Not (dgInv.Rows(iRowIdx).Cells("Sel").Value Is Nothing) Then
                If CBool(dgInv.Rows(iRowIdx).Cells("Sel").Value) Then
                    Try
                        ' Progress uses iProcessedBills, which counts only rows that finished
                        ' without an exception, so failed rows do not advance it.
                        ShowStatus("Exporting bills...", iSelectedBillCount, iProcessedBills)

                        WriteLog("---")

                        objBill.LogID = CInt(dgInv.Rows(iRowIdx).Cells("LogID").Value)
                        objBill.InvoiceDate = CDate(dgInv.Rows(iRowIdx).Cells("InvoiceDate").Value)
                        objBill.AccountRef = ExpenseAccount
                        objBill.AdjID = CInt(dgInv.Rows(iRowIdx).Cells("AdjID").Value)
                        objBill.AdjLName = CStr(dgInv.Rows(iRowIdx).Cells("AdjLName").Value)
                        objBill.AdjFName = dgInv.Rows(iRowIdx).Cells("AdjFName").Value.ToString()

                        objBill.OurFileNo = dgInv.Rows(iRowIdx).Cells("OurFileNo").Value.ToString()
                        objBill.insuredLName = dgInv.Rows(iRowIdx).Cells("insuredLName").Value.ToString()
                        objBill.ClaimNo = dgInv.Rows(iRowIdx).Cells("ClaimNo").Value.ToString()
                        ' Goes through ToString before CDbl; an empty or non-numeric cell throws,
                        ' and the row is logged and counted as an error.
                        objBill.payoutFee = CDbl(dgInv.Rows(iRowIdx).Cells("payoutFee").Value.ToString())
                        objBill.Memo = dgInv.Rows(iRowIdx).Cells("Memo").Value.ToString()

                        objBill.QBTxnID = dgInv.Rows(iRowIdx).Cells("QBTxnID").Value.ToString()
                        objBill.QBListID = dgInv.Rows(iRowIdx).Cells("QBListID").Value.ToString()

                        ' A row without a QBTxnID is added as a new bill. Otherwise the existing
                        ' QuickBooks bill is deleted by ReportID and QBTxnID and added again only
                        ' if the delete succeeds; a failed delete is logged but does not raise
                        ' iErrorCount.
                        If dgInv.Rows(iRowIdx).Cells("QBTxnID").Value Is DBNull.Value OrElse dgInv.Rows(iRowIdx).Cells("QBTxnID").Value Is Nothing Then
                            objQuickBooks.AddBill(objBill)
                        Else
                            If Not objQuickBooks.DelBill(dgInv.Rows(iRowIdx).Cells("ReportID").Value, dgInv.Rows(iRowIdx).Cells("QBTxnID").Value) Then
                                WriteLog("Failed to delete Bill '" & dgInv.Rows(iRowIdx).Cells("ReportID").Value & ".")
                            Else
                                objQuickBooks.AddBill(objBill)
                            End If
                        End If

                        ' Counted only when the row completed without throwing.
                        iProcessedBills += 1
                    Catch ex As Exception
                        WriteLog("Error: " & ex.Message)
                        iErrorCount += 1
                    End Try
                End If
            End If
        Next
    End Sub

#End Region

End Class
