''' <summary>
''' Lists payout bills fetched from the web service in a grid, lets the user pick rows and export
''' them to QuickBooks as bills booked against a chosen expense account and bank account. Loading
''' opens QuickBooks once to fill both account combos, closes it, then fetches the bills. Export
''' opens QuickBooks again into the event-bound field, adds or replaces each selected bill, sends
''' the exported IDs and vendor data back through the web service, and refetches the grid. The
''' paid/unpaid/both radio choice filters the fetched table's default view and is saved to settings
''' on close and restored on each refresh.
''' </summary>
Public Class frmBillList

    ''' <summary>
    ''' Web service proxy used for every fetch and save; created in Load, and recreated by the
    ''' mark-as-exported handler only if it is Nothing at that point.
    ''' </summary>
    Private objWS As VELDERIOWebService.VELDERIOService


#Region " Private Variable "
    Private dsInv As System.Data.DataSet
    Private dtInvHdr As DataTable
    Private dtInvDet As DataTable
    Private dtInvPay As DataTable
    Private dvInvDet As DataView
    Private dvInvPay As DataView

    ''' <summary>
    ''' Declared WithEvents so the Errors, VenderMapped and WriteLog handlers below fire only for
    ''' the instance held here during an export, not for other clsQuickBooks objects.
    ''' </summary>
    Private WithEvents objQuickBooks As clsQuickBooks

    ''' <summary>
    ''' Last table returned by the web service, kept so the radio handlers can set its
    ''' DefaultView.RowFilter, which is the view the bound grid shows.
    ''' </summary>
    Private dtPayoutBills As DataTable
#End Region

    Private Sub frmBillList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        objWS = New VELDERIOWebService.VELDERIOService
        Dim objquick As clsQuickBooks = Nothing

        Try

            Dim listIdCol As System.Data.DataColumn
            Dim fullNameCol As System.Data.DataColumn

            Dim dt As System.Data.DataTable
            Dim dtbank As System.Data.DataTable
            Dim dr As DataRow
            dt = New System.Data.DataTable
            dtbank = New System.Data.DataTable

            ' Both account tables use the same two columns so the combos can bind FullName for
            ' display and ListId as the value.
            listIdCol = New DataColumn("ListId")
            fullNameCol = New DataColumn("FullName")

            dt.Columns.Add(listIdCol)
            dt.Columns.Add(fullNameCol)
            dt.AcceptChanges()

            dtbank.Columns.Add("ListId") 'base list for the coll
            dtbank.Columns.Add("FullName") 'to diplay..
            dtbank.AcceptChanges()

            objquick = New clsQuickBooks
            ' The combos are only filled when QuickBooks opens; otherwise they stay empty and the
            ' export handler's index checks keep rejecting export.
            If objquick.OpenQuickBooks = True Then
                objquick.FillExpenseAccountList(dt)
                dr = dt.NewRow
                dr(0) = "0"
                dr(1) = "Select"
                ' A placeholder row with value "0" is inserted at index 0, so SelectedIndex 0
                ' means nothing chosen and the export handler requires an index of 1 or more.
                dt.Rows.InsertAt(dr, 0)
                cmbAcc.DataSource = dt
                cmbAcc.DisplayMember = "FullName"
                cmbAcc.ValueMember = "ListId"
                cmbAcc.SelectedIndex = 0

                objquick.FillBankAccountList(dtbank)
                dr = dtbank.NewRow
                dr(0) = "0"
                dr(1) = "Select"
                dtbank.Rows.InsertAt(dr, 0)
                cmbBankAcct.DataSource = dtbank
                cmbBankAcct.DisplayMember = "FullName"
                cmbBankAcct.ValueMember = "ListId"
                cmbBankAcct.SelectedIndex = 0
            End If

        Catch ex As Exception
            MessageBox.Show("Error in filling expence accounts..." & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' QuickBooks is closed here whether or not it opened or filling failed, before InitMe
            ' fetches the bills.
            objquick.CloseQuickBooks()
            objquick = Nothing
        End Try
        InitMe()
    End Sub

    Private Sub frmBillList_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            ' Only one radio button should be checked; the first checked one in this order is the
            ' value FillBills restores next time.
            If rbBoth.Checked Then
                My.Settings.LastBillListOption = "both"
            ElseIf rbPaid.Checked Then
                My.Settings.LastBillListOption = "paid"
            ElseIf rbUnpaid.Checked Then
                My.Settings.LastBillListOption = "unpaid"
            End If

            ' Set only while an export is running, so this closes QuickBooks if the form closes in
            ' the middle of one.
            If Not objQuickBooks Is Nothing Then
                objQuickBooks.CloseQuickBooks()
                objQuickBooks = Nothing
            End If
        Catch ex As Exception

        End Try


    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub


    Private Sub btnViewLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnViewLog.Click
        Try
            Dim objViewer As New frmLogViewer()
            objViewer.Show()
        Catch ex As Exception
            MessageBox.Show("Error in loading log viewer..." & ex.Message, Me.Text)
        End Try
    End Sub


    Private Sub btnShowBills_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowBills.Click
        Try
            FillBills()
        Catch ex As Exception
            MessageBox.Show("Error in showing invoices..." & ex.Message, Me.Text)
        End Try
    End Sub

    Private Sub btnExportToQB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExportToQB.Click
        Dim i As Integer
        Dim iErrorCount As Integer = 0
        Dim iSelectedBillCount As Integer = 0

        ' Index 0 is the "Select" placeholder added in Load, so anything below 1 means no account
        ' was picked.
        If cmbAcc.SelectedIndex < 1 Then
            MessageBox.Show("Select expence accounts....", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If cmbBankAcct.SelectedIndex < 1 Then
            MessageBox.Show("Select bank accounts....", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' Counts checked rows among the grid rows, which follow the current radio filter, so rows
        ' hidden by the filter are never counted or exported.
        For i = 0 To dgInv.RowCount - 1
            If Not dgInv.Rows(i).Cells("Sel").Value Is Nothing Then
                If CBool(dgInv.Rows(i).Cells("Sel").Value) = True Then
                    iSelectedBillCount += 1
                End If
            End If
        Next
        If iSelectedBillCount <= 0 Then
            MessageBox.Show("Please, select bill(s) to export", Me.Text)
            Return
        End If

        Me.Cursor = Cursors.WaitCursor

        Try
            General.ShowStatus("Opening QuickBooks...")
            ' Assigned to the WithEvents field before opening, so errors and vendor mappings
            ' raised during the export reach this form's handlers.
            objQuickBooks = New clsQuickBooks
            General.ShowStatus("Opening QuickBooks...")
            If objQuickBooks.OpenQuickBooks = True Then
                General.ShowStatus("Exporting Bills...")
                Try
                    ExportBills(iSelectedBillCount)
                    ' Row-level failures are caught and logged inside ExportBills, so the count
                    ' reported by the QuickBooks object adds to the errors tracked here.
                    iErrorCount = objQuickBooks.ErrorCount
                Catch ex As Exception
                    MessageBox.Show("Error in exporting bills to QuickBooks..." & General.NewLine & ex.Message, Me.Text)
                    General.WriteLog("Error: While exporting bills to QuickBooks... " & General.NewLineWithTab & ex.Message & ", Source: Export.Click")
                    iErrorCount = iErrorCount + 1
                End Try

                Try
                    General.ShowStatus("Updating File Trac System...")
                    ' Saves the bill IDs that the QuickBooks object collected during ExportBills;
                    ' each failed save adds one to the error count but does not stop the next
                    ' save.
                    If objWS.SaveQBPayoutBillListID(General.CompanyID, objQuickBooks.GetExportedBillList, General.UserName, General.Password) = False Then
                        General.WriteLog("Failed to update File Trac System, Source: Export.Click")
                        iErrorCount = iErrorCount + 1
                    End If
                    If objWS.SaveVendorQBData(General.CompanyID, objQuickBooks.GetVenderListDataSet, General.UserName, General.Password) = False Then
                        General.WriteLog("Failed to update Customer List ID in File Trac System, Source: Export.Click")
                        iErrorCount = iErrorCount + 1
                    End If
                Catch ex As Exception
                    General.WriteLog("Error: While updating Grip System..." & General.NewLineWithTab & ex.Message & ", Source: Export.Click")
                    iErrorCount = iErrorCount + 1
                End Try
                General.WriteLog("---")
                General.ShowStatus("Closing QuickBooks...")
                ' Closing and clearing the field here means FormClosed finds nothing left to close
                ' after a finished export.
                objQuickBooks.CloseQuickBooks()
                objQuickBooks = Nothing
                General.CloseStatus()
                If iErrorCount > 0 Then
                    If MessageBox.Show("There were some errors, while exporting bills to QuickBooks." & General.NewLine & "Do you want to see log file?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        ' Calls the log viewer handler directly with no sender, opening a fresh
                        ' viewer window.
                        btnViewLog_Click(Nothing, Nothing)
                    End If
                Else
                    Me.Cursor = Cursors.Default
                    MessageBox.Show("Bills exported successfully.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                Try
                    ' The grid is refetched after an export whether it succeeded or not, so rows
                    ' now carry the stored QuickBooks IDs; a failed refetch is ignored.
                    FillBills()
                Catch ex As Exception

                End Try
            Else
                General.CloseStatus()
            End If
        Catch ex As Exception
            General.CloseStatus()
            Me.Cursor = Cursors.Default
            MessageBox.Show("Error in Exporting bills to QuickBooks..." & General.NewLine & ex.Message, Me.Text)
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnMarkAsExported_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMarkAsExported.Click
        Dim i As Integer
        Dim lPayoutID As Long
        Dim sBillId As String
        Dim sBillPayID As String
        ' This local variable hides the WithEvents field, so no events from it are handled and
        ' QuickBooks is never opened; it only collects IDs to send to the web service.
        Dim objQuickBooks As clsQuickBooks
        Dim IsObjWsCreated As Boolean = False
        Dim bIsBillSelected As Boolean = False
        Try
            If MessageBox.Show("Selected bills will be removed from the export bill list." & General.NewLine & "Do you want to continue...", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                objQuickBooks = New clsQuickBooks
                For i = 0 To dgInv.RowCount - 1
                    If Not dgInv.Rows(i).Cells("Sel").Value Is Nothing Then
                        If CBool(dgInv.Rows(i).Cells("Sel").Value) = True Then
                            bIsBillSelected = True
                            lPayoutID = CLng(dgInv.Rows(i).Cells("payoutID").Value)
                            ' A missing or empty transaction ID is sent as an empty string;
                            ' concatenating with "" turns a DBNull cell into an empty string
                            ' before the test.
                            If dgInv.Rows(i).Cells("QBTxnID").Value Is Nothing OrElse String.IsNullOrEmpty(dgInv.Rows(i).Cells("QBTxnID").Value & "") Then
                                sBillId = ""
                            Else
                                sBillId = dgInv.Rows(i).Cells("QBTxnID").Value
                            End If

                            If dgInv.Rows(i).Cells("QBPayTxnID").Value Is Nothing OrElse String.IsNullOrEmpty(dgInv.Rows(i).Cells("QBPayTxnID").Value & "") Then
                                sBillPayID = ""
                            Else
                                sBillPayID = dgInv.Rows(i).Cells("QBPayTxnID").Value
                            End If

                            ' Each checked row adds its payout ID and any existing bill and
                            ' payment IDs, so the web service records it as exported without
                            ' anything being written to QuickBooks.
                            objQuickBooks.AddPayoutBillsToExportedBillList(lPayoutID, sBillId, sBillPayID)
                        End If
                    End If
                Next
                If bIsBillSelected Then
                    ' The proxy is created only if missing, and the Finally block releases it only
                    ' in that case, leaving the form's own proxy in place.
                    If objWS Is Nothing Then
                        objWS = New VELDERIOWebService.VELDERIOService
                        IsObjWsCreated = True
                    End If
                    ' A failed save only shows a message; the grid is still refetched.
                    If objWS.SaveQBPayoutBillListID(General.CompanyID, objQuickBooks.GetExportedBillList, General.UserName, General.Password) = False Then
                        MessageBox.Show("Failed to update File Trac System, Source: MarkAsExported.Click")
                    End If
                    Try
                        FillBills()
                    Catch ex As Exception

                    End Try
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Error in processing bills to mark as exported..." & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK)
        Finally
            objQuickBooks = Nothing
            If IsObjWsCreated Then objWS = Nothing
        End Try
    End Sub


    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Me.Cursor = Cursors.WaitCursor
        Try
            FillBills()
        Catch ex As Exception
            MessageBox.Show("Error in showing invoices..." & ex.Message, Me.Text)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Sets every grid row's selection cell to match the box, and these are only the rows the
    ''' current filter shows.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Dim i As Integer
        Try
            For i = 0 To dgInv.RowCount - 1
                dgInv.Rows(i).Cells("Sel").Value = chkAll.Checked
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub objQuickBooks_Errors(ByVal ErrMessage As String, ByVal ErrSource As String) Handles objQuickBooks.Errors
        General.WriteLog("Error: " & ErrMessage & ", Source: QB." & ErrSource)
    End Sub

    ''' <summary>
    ''' Writes the QuickBooks list ID into every row of the bound table whose UserID matches the
    ''' mapped user, not just the row being exported.
    ''' </summary>
    Private Sub objQuickBooks_VenderMapped(ByVal UserID As Integer, ByVal QBListID As String) Handles objQuickBooks.VenderMapped
        Dim row As DataRow
        Dim dt As DataTable
        Try
            ' If the grid is bound to something other than a DataTable the cast throws and the
            ' error is ignored, so no row is updated.
            dt = CType(dgInv.DataSource, DataTable)
            If Not dt Is Nothing Then
                For Each row In dt.Rows
                    If row("UserID") = UserID Then
                        row.BeginEdit()
                        row("QBListID") = QBListID
                        row.EndEdit()
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub objQuickBooks_WriteLog(ByVal sMessage As String) Handles objQuickBooks.WriteLog
        General.WriteLog(sMessage)
    End Sub

#Region " Private Method "

    Private Sub FillBills()
        ' When the service returns Nothing, the grid keeps its previous data source, and the
        ' layout and filter below are applied to that.
        dtPayoutBills = objWS.GetPayoutBills(General.CompanyID, General.UserName, General.Password)
        If Not dtPayoutBills Is Nothing Then
            dgInv.DataSource = dtPayoutBills
        End If

        SetGridLayout()
        ' Restores the option saved in FormClosed; an unrecognised value leaves the radio buttons
        ' as they are.
        If My.Settings.LastBillListOption.ToLower() = "both" Then
            rbBoth.Checked = True
        ElseIf My.Settings.LastBillListOption.ToLower() = "paid" Then
            rbPaid.Checked = True
        ElseIf My.Settings.LastBillListOption.ToLower() = "unpaid" Then
            rbUnpaid.Checked = True
        End If
        ' CheckedChanged does not fire for a button that was already checked, so the new table
        ' gets the checked option's filter here.
        If rbBoth.Checked Then rbBoth_CheckedChanged(rbBoth, EventArgs.Empty)
        If rbPaid.Checked Then rbPaid_CheckedChanged(rbPaid, EventArgs.Empty)
        If rbUnpaid.Checked Then rbUnpaid_CheckedChanged(rbUnpaid, EventArgs.Empty)
        Try
            ' If the box was checked, its CheckedChanged handler clears the selection cell on
            ' every row; if it was already unchecked, no event fires.
            chkAll.Checked = False
        Catch ex As Exception

        End Try
    End Sub

    Private Sub InitMe()
        Dim dtCurrnt As Date
        Try

            Me.Text = General.ApplicationName
            dtCurrnt = Date.Today
            ' Moves back to the first day of the current month; on the 17th, AddDays(-17 + 1) goes
            ' back 16 days to the 1st.
            dtpFrom.Value = dtCurrnt.AddDays(0 - Date.Today.Day + 1)
            dtpTo.Value = Date.Today
            ' The grid is unbound before the first fetch, so a failed fetch shows no rows instead
            ' of designer data.
            dgInv.DataSource = Nothing
            FillBills()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetGridLayout()
        ' The columns come from the table the web service returns; if any name below is missing,
        ' the exception skips all the settings after it and is ignored.
        Try
            With dgInv.Columns("UserFullName")
                .HeaderText = "Name"
                .ReadOnly = True
                .Width = 408
            End With
            With dgInv.Columns("CheckNumber")
                .ReadOnly = True
                .Width = 150
            End With
            With dgInv.Columns("PaidDate")
                .HeaderText = "Date"
                .Visible = True
                .ReadOnly = True
                .Width = 150
                .DefaultCellStyle.Format = "dd MMM yyyy"
            End With
            With dgInv.Columns("PayoutAmount")
                .HeaderText = "Amount"
                .Visible = True
                .ReadOnly = True
                .Width = 150
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .DefaultCellStyle.Format = "0.00"
            End With
            ' The ID columns are hidden but still read by ExportBills and the mark-as-exported
            ' handler, so they must stay in the table.
            With dgInv.Columns("QBTxnID")
                .Visible = False
            End With
            With dgInv.Columns("UserId")
                .Visible = False
            End With
            With dgInv.Columns("UserFName")
                .Visible = False
                .Width = 130
            End With
            With dgInv.Columns("UserLName")
                .HeaderText = "Last Name"
                .Visible = False
                .Width = 150
            End With
            With dgInv.Columns("payoutID")
                .Visible = False
            End With
            With dgInv.Columns("QBPayTxnID")
                .Visible = False
            End With
            With dgInv.Columns("QBListID")
                .Visible = False
            End With
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ExportBills(ByVal iSelectedBillCount As Integer)
        Dim iRowIdx As Integer
        Dim iBillSlno As Integer = 0
        Dim sExpAccount As String
        Dim sBankAccount As String
        Dim objRow As DataGridViewRow

        ' Both values are the ListId column of the chosen account rows; the export handler has
        ' already rejected the "0" placeholder.
        sExpAccount = cmbAcc.SelectedValue
        sBankAccount = cmbBankAcct.SelectedValue

        For iRowIdx = 0 To dgInv.RowCount - 1
            If Not dgInv.Rows(iRowIdx).Cells("Sel").Value Is Nothing Then
                If CBool(dgInv.Rows(iRowIdx).Cells("Sel").Value) Then
                    Try
                        ' Progress shows the number of bills finished so far out of the selected
                        ' count; the counter only goes up when a row finishes without an
                        ' exception.
                        General.ShowStatus("Exporting bills...", iSelectedBillCount, iBillSlno)
                        General.WriteLog("---")

                        objRow = dgInv.Rows(iRowIdx)

                        ' Only DBNull or Nothing counts as never exported; any other value,
                        ' including an empty string, takes the delete-and-re-add path.
                        If dgInv.Rows(iRowIdx).Cells("QBTxnID").Value Is DBNull.Value OrElse dgInv.Rows(iRowIdx).Cells("QBTxnID").Value Is Nothing Then
                            objQuickBooks.AddPayoutBill(objRow, sExpAccount, sBankAccount)
                        Else
                            ' The payment is only deleted when a payment ID is present; if that
                            ' delete fails it is logged and the bill delete is still attempted.
                            If Not (dgInv.Rows(iRowIdx).Cells("QBPayTxnID").Value Is DBNull.Value OrElse dgInv.Rows(iRowIdx).Cells("QBPayTxnID").Value Is Nothing) AndAlso Not objQuickBooks.DelBillPayment(dgInv.Rows(iRowIdx).Cells("PayoutID").Value, dgInv.Rows(iRowIdx).Cells("QBPayTxnID").Value) Then
                                General.WriteLog("Failed to delete bill payment '" & dgInv.Rows(iRowIdx).Cells("PayoutID").Value & ".")
                            End If
                            ' The bill is re-added only after its old copy is deleted; if the
                            ' delete fails the row is logged and left as it is in QuickBooks.
                            If Not objQuickBooks.DelPayoutBill(dgInv.Rows(iRowIdx).Cells("PayoutID").Value, dgInv.Rows(iRowIdx).Cells("QBTxnID").Value) Then
                                General.WriteLog("Failed to delete Bill '" & dgInv.Rows(iRowIdx).Cells("PayoutID").Value & ".")
                            Else
                                objQuickBooks.AddPayoutBill(objRow, sExpAccount, sBankAccount)
                            End If
                        End If
                        iBillSlno = iBillSlno + 1
                    Catch ex As Exception
                        ' A failure on one row is logged and the loop moves on, so one bad bill
                        ' does not stop the rest of the export.
                        General.WriteLog("Error: " & ex.Message & ", Source: ExportInvoices")
                    End Try
                End If
            End If
        Next
    End Sub


#End Region

    Private Sub rbBoth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbBoth.CheckedChanged
        If Not dtPayoutBills Is Nothing Then
            ' An empty filter shows every row of the fetched table.
            dtPayoutBills.DefaultView.RowFilter = ""
        End If
    End Sub

    Private Sub rbPaid_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbPaid.CheckedChanged
        If Not dtPayoutBills Is Nothing Then
            ' Paid bills are the rows that have a PaidDate, and unpaid bills are the rows where
            ' PaidDate is null.
            dtPayoutBills.DefaultView.RowFilter = "PaidDate is not null"
        End If
    End Sub

    Private Sub rbUnpaid_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbUnpaid.CheckedChanged
        If Not dtPayoutBills Is Nothing Then
            dtPayoutBills.DefaultView.RowFilter = "PaidDate is null"
        End If
    End Sub
End Class
