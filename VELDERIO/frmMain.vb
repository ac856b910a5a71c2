' Lets the user list invoices fetched from the VELDERIOService web service, filter them by type
' and export the selected ones into QuickBooks through a clsQuickBooks or clsQuickBooksOE session.
' Loading the form builds the service proxy and calls InitMe, which fills the type combo, restores
' settings and fills the grid. FillInvoiceGrid caches the full list in dtInvType, and
' CustomizeTypeColumn filters a copy of it on every type change. Export fetches the full invoice
' data into dsInv, opens the session, and runs ExportInvoices, AddInvoice or AddInvoiceOE and the
' payment helpers for each header row. It then reports the exported IDs back to the service and
' closes the session.
Imports System.IO
Imports System.Data
Imports VELDERIO.VELDERIOWebService

Public Class frmMain

#Region "Private variables private properties"
    ''' <summary>
    ''' Declared WithEvents so the Errors and WriteLog events of either the desktop or the OE class
    ''' reach the handlers below; it holds a value only during an export and is set back to Nothing
    ''' afterwards.
    ''' </summary>
    Private WithEvents objQuickBooks As clsQuickBooks
    ''' <summary>
    ''' Web service proxy created in frmMain_Load and used for every list, export and save call.
    ''' </summary>
    Dim objWS As VELDERIOService

    ''' <summary>
    ''' Full invoice data for the current export, holding the InvHdr, InvDet and InvPay tables;
    ''' btnMarkAsExported_Click also overwrites it.
    ''' </summary>
    Private dsInv As DataSet

    Dim dtInvHdr As DataTable
    Dim dtInvDet As DataTable
    Dim dtInvPay As DataTable
    ''' <summary>
    ''' Unfiltered invoice list from the last successful FillInvoiceGrid; CustomizeTypeColumn copies
    ''' and filters it, so it must be filled before a type filter can show anything.
    ''' </summary>
    Dim dtInvType As DataTable
    ''' <summary>
    ''' Cached first table from GetExceptionDataFor1400, shown by type index 2 when General.ACID is
    ''' 1400.
    ''' </summary>
    Dim dtException As DataTable
    ''' <summary>
    ''' Line and payment views for the invoice ExportInvoices is currently processing; rebuilt for
    ''' each header row that has an InvoiceID.
    ''' </summary>
    Private dvInvDet As DataView
    Private dvInvPay As DataView

#End Region


    ''' <summary>
    ''' The proxy must exist before InitMe, because InitMe may call FillInvoiceGrid, which calls the
    ''' service.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        objWS = New VELDERIOWebService.VELDERIOService
        InitMe()
    End Sub

    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Closes a session that is still open, for example one left behind when the export failed
        ' before its own close step, and stores the chosen type index so InitMe can restore it
        ' next time.
        Try
            If objQuickBooks IsNot Nothing Then
                objQuickBooks.CloseQuickBooks()
                objQuickBooks = Nothing
            End If
            My.Settings.InvoiceType = cmbType.SelectedIndex
            dtInvType = Nothing
        Catch ex As Exception
            'do nothing for the time being
        End Try
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnViewLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnViewLog.Click
        Try
            Dim vBox As New frmLogViewer
            vBox.Show()
        Catch ex As Exception
            MessageBox.Show("Error in loading log viewer..." & ex.Message, Me.Text)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the "latest N" count and refreshes the grid with the picked dates. The count is stored
    ''' in the settings, and LoadSetting puts it back into the combo on the next start.
    ''' </summary>
    Private Sub btnShowInvoices_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowInvoices.Click
        Dim nLatest As Integer = -1
        Try

            ' Text is converted to Integer implicitly; text that is not a number raises an
            ' exception, and the Catch below reports it, so the grid is not refreshed and the
            ' setting is not saved.
            If cmbLatestInvoices.SelectedItem IsNot Nothing AndAlso cmbLatestInvoices.SelectedItem IsNot DBNull.Value Then
                nLatest = cmbLatestInvoices.Text
            Else
                nLatest = -1
            End If
            FillInvoiceGrid(dtpFrom.Text, dtpTo.Text, nLatest, -1, -1, cmbFilter.SelectedItem)

            My.Settings.NoOfInvoices = nLatest
            My.Settings.Save()
        Catch ex As Exception
            MessageBox.Show("Error in showing invoices..." & ex.Message, Me.Text)
        End Try
    End Sub

    ''' <summary>
    ''' Runs one full export. It gathers the selected IDs, fetches their full data, opens a session,
    ''' exports each invoice, reports the results back to the service, closes the session and tells
    ''' the user the outcome.
    ''' </summary>
    Private Sub btnExportToQB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportToQB.Click
        Dim RowCount As Integer
        Dim ErrorCount As Integer = 0
        Dim lstInv As String = ""
        Dim sPaymentLogData As String = ""

        ' Builds a comma-separated ID list from the rows whose Sel cell is checked; for example,
        ' selected rows with IDs 12 and 15 give "12, 15".
        For RowCount = 0 To dgInv.RowCount - 1
            If dgInv.Rows(RowCount).Cells("Sel").Value IsNot Nothing Then
                If CBool(dgInv.Rows(RowCount).Cells("Sel").Value) Then
                    If lstInv.Trim = "" Then
                        lstInv = dgInv.Rows(RowCount).Cells("InvoiceID").Value.ToString
                    Else
                        lstInv = lstInv & ", " & dgInv.Rows(RowCount).Cells("InvoiceID").Value.ToString
                    End If
                End If
            End If
        Next

        If lstInv.Trim = "" Then
            MessageBox.Show("Please, select invoice(s) to export", Me.Text)
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        Try
            'Getting details of these invoices from FileTrac.
            General.ShowStatus("Getting Invoices from FileTrac system...")
            dsInv = objWS.GetInvoices(General.CompanyID, lstInv, General.UserName, General.Password)

            ' The named table lookups return Nothing when a table is missing, so a missing InvHdr
            ' table ends the export here in the same way as an empty result.
            If dsInv IsNot Nothing Then
                dtInvHdr = dsInv.Tables("InvHdr")
                dtInvDet = dsInv.Tables("InvDet")
                dtInvPay = dsInv.Tables("InvPay")
            Else
                dtInvHdr = Nothing
            End If

            If dtInvHdr Is Nothing Then
                Me.Cursor = Cursors.Default
                MessageBox.Show("No invoices found...", Me.Text)
                General.CloseStatus()
                Exit Sub
            End If

            'Connecting to the QuickBooks
            General.ShowStatus("Connecting to QuickBooks...")
            ' The OE class is assigned to the same clsQuickBooks variable, so it must derive from
            ' clsQuickBooks; the edition check is repeated in ExportInvoices to choose the invoice
            ' path.
            If General.QBEdition = "QBOE" Then
                objQuickBooks = New clsQuickBooksOE
            Else
                objQuickBooks = New clsQuickBooks
            End If

            General.ShowStatus("Connecting to QuickBooks...")
            ' When the session cannot be opened, only the status window is closed; the cursor is
            ' reset after the outer Try.
            If objQuickBooks.OpenQuickBooks Then
                General.ShowStatus("Exporting invoices...")
                Try
                    'Adding invoices to the QB
                    ExportInvoices()
                    ' The error count starts from the errors the session recorded itself; an
                    ' exception thrown out of ExportInvoices adds one more.
                    ErrorCount = objQuickBooks.ErrorCount
                Catch ex As Exception
                    MessageBox.Show("Error in exporting invoices to QuickBooks..." & General.NewLine & ex.Message, Me.Text)
                    General.WriteLog("Error: While exporting invoices to QuickBooks... " & General.NewLineWithTab & ex.Message & ", Source: Export.Click")
                    ErrorCount += 1
                End Try

                'Updating FileTrac system with details of exported invoices.
                Try
                    'Telling FileTrac System about export.
                    General.ShowStatus("Updating FileTrac System...")
                    ' Each report-back call that returns False adds one to ErrorCount. An
                    ' exception in any of them skips the remaining calls and adds only one.
                    If objWS.SaveInvoiceQBData(General.CompanyID, objQuickBooks.GetExportedInvoiceList, General.UserName, General.Password) = False Then
                        General.WriteLog("Failed to update FileTrac System, Source: Export.Click")
                        ErrorCount += 1
                    End If

                    If objWS.SaveInvoicePaymentQBData(General.CompanyID, objQuickBooks.getExportedPaymentList, General.UserName, General.Password) = False Then
                        General.WriteLog("Failed to update FileTrac System, Source: Export.Click")
                        ErrorCount += 1
                    End If

                    If objWS.SaveQBCustListID(General.CompanyID, objQuickBooks.GetQBCustomerListID, General.UserName, General.Password) = False Then
                        General.WriteLog("Failed to update Customer List ID in FileTrac System, Source: Export.Click")
                        ErrorCount += 1
                    End If

                    If objWS.SaveServiceQBData(General.CompanyID, objQuickBooks.GetVendorQBListID, General.UserName, General.Password) = False Then
                        General.WriteLog("Failed to update Vender List ID in FileTrac System, Source: Export.Click")
                        ErrorCount += 1
                    End If

                    ' The class code mapping is sent only when the UseFileCodeAsClassCodeNew
                    ' setting is 2.
                    If My.Settings.UseFileCodeAsClassCodeNew = 2 Then
                        If objWS.SaveAdjQBClassCodeMapping(General.CompanyID, objQuickBooks.GetClassQBListID, General.UserName, General.Password) = False Then
                            General.WriteLog("Failed to update Class List ID in FileTrac System, Source: Export.Click")
                            ErrorCount += 1
                        End If
                    End If
                Catch ex As Exception
                    General.WriteLog("Error: While updating FileTrac System..." & General.NewLineWithTab & ex.Message & ", Source: Export.Click")
                    ErrorCount += 1
                End Try

                'Getting the failed payment details
                Try
                    ' A non-empty sPaymentLogData is the signal used further down to show the
                    ' payment warning and open the failed payment log.
                    If objQuickBooks.GetFailedInvoicePaymentDetails IsNot Nothing Then
                        sPaymentLogData = "Date:" & General.Tab & Now.ToString & General.NewLine & objQuickBooks.GetFailedInvoicePaymentDetails.ToString & "*****"
                        General.WriteFailedPaymentLog(sPaymentLogData)
                    End If
                Catch ex As Exception

                End Try

                General.WriteLog("---")
                General.ShowStatus("Disconnecting to QuickBooks...")
                ' The session is closed before any message box is shown, so a user leaving a
                ' dialog open does not keep the session open.
                objQuickBooks.CloseQuickBooks()
                objQuickBooks = Nothing
                General.CloseStatus()
                Me.Cursor = Cursors.Default

                ' Reuses the log viewer click handler; it does not read its arguments, so Nothing
                ' is passed for both.
                If ErrorCount > 0 Then
                    If MessageBox.Show("There were some errors, while exporting invoices to QuickBooks." & General.NewLine & _
                                       "Do you want to see log file?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        btnViewLog_Click(Nothing, Nothing)
                    End If
                End If

                ' A payment failure warning replaces the success message. The success message
                ' appears only when there were no errors and no failed payments.
                If Not String.IsNullOrEmpty(sPaymentLogData) Then
                    MessageBox.Show("Some Invoice payment details has not been exported in the QuickBooks." & General.NewLine & "You need to manually update these details in the QuickBooks." & General.NewLine & "Please click on '" & Replace(btnPaymentLog.Text, "&", "") & "' button to see details of those transactions.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ShowPaymentFailureLog(True)
                Else
                    If ErrorCount <= 0 Then
                        MessageBox.Show("Invoices exported successfully.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
                Try
                    If My.Settings.AutoRefreshInvoiceList Then
                        FillInvoiceGrid()
                    End If
                Catch ex As Exception
                End Try
            Else
                General.CloseStatus()
            End If
        Catch ex As Exception
            General.CloseStatus()
            Me.Cursor = Cursors.Default
            MessageBox.Show("Error in Exporting invoices to QuickBooks..." & General.NewLine & ex.Message, Me.Text)
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens the customer list dialog modally; the form is released once the dialog returns.
    ''' </summary>
    Private Sub btnQBCustList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQBCustList.Click
        Dim objCust As frmCustomerList
        objCust = New frmCustomerList
        objCust.ShowDialog()
        objCust = Nothing
    End Sub

    ''' <summary>
    ''' Reloads the list only when auto refresh is on, but always reloads the class data through
    ''' General.GetClassDataset.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Me.Cursor = Cursors.WaitCursor
        Try
            If My.Settings.AutoRefreshInvoiceList Then
                FillInvoiceGrid()
            End If
            General.GetClassDataset()
        Catch ex As Exception
            MessageBox.Show("Error in showing invoices..." & ex.Message, Me.Text)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Records the selected invoices as exported on the service side without sending them to
    ''' QuickBooks. The list of exported invoices is built from the values the service already
    ''' holds.
    ''' </summary>
    Private Sub btnMarkAsExported_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMarkAsExported.Click
        Dim InvHdrRow As DataRow
        Dim RowCount As Integer
        Dim InvoiceID As Int64
        Dim InvoiceNumber As String
        Dim QBInvoiceNo As String
        Dim QBInvoiceTxnID As String
        Dim ExportedInvoiceList As String = ""

        Dim objQbs As clsQuickBooks

        Try
            If MessageBox.Show("Selected invoices will be removed from the export invoice list." & General.NewLine & _
                               "Do you want to continue...", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                ' This instance never opens a session; it only collects entries through
                ' AddInvDetToExportedInvoiceList so that GetExportedInvoiceList can build the list
                ' to save.
                objQbs = New clsQuickBooks


                For RowCount = 0 To dgInv.RowCount - 1
                    If dgInv.Rows(RowCount).Cells("Sel").Value IsNot Nothing Then
                        If CBool(dgInv.Rows(RowCount).Cells("Sel").Value) Then
                            If ExportedInvoiceList.Trim = "" Then
                                ExportedInvoiceList = dgInv.Rows(RowCount).Cells("InvoiceID").Value.ToString
                            Else
                                ExportedInvoiceList = ExportedInvoiceList & ", " & dgInv.Rows(RowCount).Cells("InvoiceID").Value.ToString
                            End If
                        End If
                    End If
                Next

                If ExportedInvoiceList.Trim <> "" Then

                    ' Rebuilds the proxy if it was cleared, so this action does not depend on the
                    ' form load having run.
                    If objWS Is Nothing Then
                        objWS = New VELDERIOService
                    End If

                    dsInv = objWS.GetInvoices(General.CompanyID, ExportedInvoiceList, General.UserName, General.Password)

                    If dsInv IsNot Nothing Then
                        For Each InvHdrRow In dsInv.Tables("InvHdr").Rows
                            ' Null columns become -1 for the ID and empty strings for the numbers
                            ' and TxnID, so every header row still adds one entry.
                            If InvHdrRow.IsNull("InvoiceID") Then
                                InvoiceID = -1
                            Else
                                InvoiceID = CType(InvHdrRow("InvoiceID"), Int64)
                            End If

                            If InvHdrRow.IsNull("InvoiceNumber") Then
                                InvoiceNumber = ""
                            Else
                                InvoiceNumber = CType(InvHdrRow("InvoiceNumber"), String)
                            End If

                            If InvHdrRow.IsNull("QBInvoiceNumber") Then
                                QBInvoiceNo = ""
                            Else
                                QBInvoiceNo = CType(InvHdrRow("QBInvoiceNumber"), String)
                            End If

                            If InvHdrRow.IsNull("QBTxnID") Then
                                QBInvoiceTxnID = ""
                            Else
                                QBInvoiceTxnID = CType(InvHdrRow("QBTxnID"), String)
                            End If


                            objQbs.AddInvDetToExportedInvoiceList(InvoiceID, InvoiceNumber, QBInvoiceNo, QBInvoiceTxnID)


                        Next
                        ' A False result shows a message, but the grid is still refreshed below.
                        If Not objWS.SaveInvoiceQBData(General.CompanyID, objQbs.GetExportedInvoiceList, General.UserName, General.Password) Then
                            MessageBox.Show("Error in processing invoice to mark as exported...", Me.Text, MessageBoxButtons.OK)
                        End If
                    End If
                End If


            End If
        Catch ex As Exception
            MessageBox.Show("Error in processing invoice to mark as exported..." & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK)
        Finally
            objQbs = Nothing
        End Try

        'Refreshing the screen again
        Try
            If My.Settings.AutoRefreshInvoiceList Then
                FillInvoiceGrid()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnPaymentLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPaymentLog.Click
        ShowPaymentFailureLog(False)
    End Sub

    Private Sub btnOpenReportFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOpenReportFile.Click
        OpenReportFile()
    End Sub

    Private Sub btnSetting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetting.Click
        ShowSetting()
    End Sub

    ''' <summary>
    ''' Copies the header check into every row's Sel cell. Rows flagged by chkPen are then unchecked
    ''' and locked, so "select all" never selects an invoice pending review.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Dim RowCount As Integer
        Try
            For RowCount = 0 To dgInv.RowCount - 1
                dgInv.Rows(RowCount).Cells("Sel").Value = chkAll.Checked
                If dgInv.Rows(RowCount).Cells("chkPen").Value IsNot Nothing Then
                    If CBool(dgInv.Rows(RowCount).Cells("chkPen").Value) Then
                        dgInv.Rows(RowCount).Cells("Sel").Value = 0
                        dgInv.Rows(RowCount).Cells("Sel").ReadOnly = True
                    End If
                End If
            Next RowCount
        Catch ex As Exception
        End Try
    End Sub

#Region "QuickBooks Events"
    ''' <summary>
    ''' Writes QuickBooks errors to the shared log with a "QB." source prefix; for example, source
    ''' "AddInvoice" gives "Source: QB.AddInvoice".
    ''' </summary>
    Private Sub objQuickBooks_Errors(ByVal ErrMessage As String, ByVal ErrSource As String) Handles objQuickBooks.Errors
        General.WriteLog("Error: " & ErrMessage & ", Source: QB." & ErrSource)
    End Sub

    Private Sub objQuickBooks_WriteLog(ByVal sMessage As String) Handles objQuickBooks.WriteLog
        General.WriteLog(sMessage)
    End Sub
#End Region

#Region "Procedures/Functions"
    ''' <summary>
    ''' Also fires when InitMe sets the saved index, before any list has been loaded;
    ''' CustomizeTypeColumn handles that case with its own Catch.
    ''' </summary>
    Private Sub cmbType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbType.SelectedIndexChanged
        Try
            CustomizeTypeColumn()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Refreshes the grid from the current controls. It uses SelectedItem instead of Text for the
    ''' count, and any error is passed on to the caller.
    ''' </summary>
    Private Sub FillInvoiceGrid()

        Dim nLatest As Integer = -1

        Try
            If cmbLatestInvoices.SelectedItem IsNot Nothing AndAlso cmbLatestInvoices.SelectedItem IsNot DBNull.Value Then
                nLatest = cmbLatestInvoices.SelectedItem
            Else
                nLatest = -1
            End If
            FillInvoiceGrid(dtpFrom.Text, dtpTo.Text, nLatest, -1, cmbType.SelectedIndex, cmbFilter.SelectedItem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' The service call receives the two dates, pLatest, a fixed -1 and the DataFilterOn setting.
    ''' </summary>
    Private Sub FillInvoiceGrid(ByVal dFromDate As Object, ByVal dToDate As Object, ByVal pLatest As Integer, ByVal pOldest As Integer, ByVal pInvoiceType As Integer, ByVal pInvoiceFilter As String)
        Dim dsInv As DataSet
        Try
            Me.Cursor = Cursors.WaitCursor
            dsInv = objWS.GetInvoiceListNew(General.CompanyID, dFromDate, dToDate, General.UserName, General.Password, pLatest, -1, My.Settings.DataFilterOn)

            ' When the service returns nothing or lacks the InvoiceList table, the grid and
            ' dtInvType keep their previous contents.
            If dsInv IsNot Nothing AndAlso dsInv.Tables.Contains("InvoiceList") Then
                dgInv.DataSource = dsInv.Tables("InvoiceList")
                ' Keeps a reference to the unfiltered list so CustomizeTypeColumn can filter
                ' copies of it later.
                dtInvType = dgInv.DataSource
            End If

            ' When ACID is 1400, the exception data is fetched again on every refresh, which
            ' replaces the cached dtException.
            If General.ACID = 1400 Then
                GetExceptionData()
            End If

            SetGridLayout()
            CustomizeTypeColumn()
            Try
                ' Clearing the header check raises chkAll_CheckedChanged only if it was checked,
                ' which then unchecks every row.
                chkAll.Checked = False
            Catch ex As Exception

            End Try

        Catch ex As Exception
            Throw ex
        Finally
            Me.Cursor = Cursors.Default
            dsInv = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Sets up the form once. Every error is swallowed, and an error skips all steps after the
    ''' failing one.
    ''' </summary>
    Private Sub InitMe()
        Try
            cmbFilter.SelectedIndex = 0
            dtpFrom.Format = DateTimePickerFormat.Custom
            dtpFrom.CustomFormat = "dd-MMM-yyyy"

            dtpTo.Format = DateTimePickerFormat.Custom
            dtpTo.CustomFormat = "dd-MMM-yyyy"
            ' The default date range runs from seven days before today up to today.
            dtpFrom.Value = DateAdd(DateInterval.Day, -7, Date.Today)
            dtpTo.Value = Today


            dgInv.DataSource = Nothing

            ' When ACID is 1400, the free filter is hidden and index 2 of the type combo becomes
            ' the exception list instead of edit/payment; CustomizeTypeColumn depends on this item
            ' order.
            If General.ACID = 1400 Then
                lblFilter.Visible = False
                cmbFilter.Visible = False
                cmbType.Items.Clear()
                cmbType.Items.Insert(0, "ALL")
                cmbType.Items.Insert(1, "NEW INVOICE")
                cmbType.Items.Insert(2, "EXCEPTION")
                cmbType.Items.Insert(3, "VOIDED")
                cmbType.Items.Insert(4, "PENDING REVIEW")
            Else
                cmbType.Items.Clear()
                cmbType.Items.Insert(0, "ALL")
                cmbType.Items.Insert(1, "NEW INVOICE")
                cmbType.Items.Insert(2, "EDIT/PAYMENT")
                cmbType.Items.Insert(3, "VOIDED")
                cmbType.Items.Insert(4, "PENDING REVIEW")
            End If
            ' The items must be inserted before this line. A saved index outside 0 to 4 throws,
            ' and the Catch then skips the settings load and the grid fill.
            cmbType.SelectedIndex = My.Settings.InvoiceType
            'Loading last settings
            LoadSetting()
            If My.Settings.AutoRefreshInvoiceList Then
                ' The grid is filled only after the type index is set, and FillInvoiceGrid applies
                ' the current type filter through CustomizeTypeColumn.
                FillInvoiceGrid()
            End If
            General.GetClassDataset()
            ColorRows()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sets headers, widths and read-only flags by column name. A missing column throws, and the
    ''' empty Catch then leaves the rest of the layout undone.
    ''' </summary>
    Private Sub SetGridLayout()
        Dim cmnCheck As New DataGridViewCheckBoxColumn
        Try

            cmnCheck.Name = "chkPen"

            With dgInv.Columns("InvoiceID")
                .Visible = False
            End With

            With dgInv.Columns("InvoiceNumber")
                .Frozen = True
                .HeaderText = "Invoice #"
                .ReadOnly = True
                .Width = 150
            End With

            With dgInv.Columns("InvType")
                .HeaderText = "Type"
                .ReadOnly = True
                .Width = 150
            End With

            With dgInv.Columns("CompanyName")
                .HeaderText = "Client"
                .ReadOnly = True
                .Width = 150
            End With

            With dgInv.Columns("InsuredName")
                .HeaderText = "Insured"
                .ReadOnly = True
                .Width = 150
            End With

            With dgInv.Columns("ClaimFileID")
                .HeaderText = "File#"
                .ReadOnly = True
                .Width = 150
            End With

            With dgInv.Columns("InvoiceBal")
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .DefaultCellStyle.Format = "0.00"
                .HeaderText = "Invoice Balance"
                .ReadOnly = True
                .Width = 100
            End With

            With dgInv.Columns("InvoiceTotal")
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .DefaultCellStyle.Format = "0.00"
                .HeaderText = "Invoice Amount"
                .ReadOnly = True
                .Width = 100
            End With

            With dgInv.Columns("InvoiceDueDate")
                .HeaderText = "Due Date"
                .ReadOnly = True
                .Width = 100
            End With

            With dgInv.Columns("Adjuster")
                .HeaderText = "Adjuster"
                .ReadOnly = True
                .Width = 150
            End With

            With dgInv.Columns("InvoiceDate")
                .HeaderText = "Date"
                .ReadOnly = True
                .Width = 100
            End With

            With dgInv.Columns("InvoicePendingReview")
                .ReadOnly = True
                .Width = 50
                .Visible = False
            End With
            cmnCheck.HeaderText = "Invoice Pending Review"
            ' The unbound chkPen check column is added only when column 12 is not already a
            ' check-box column, so repeated layout calls do not add a second copy. It binds to
            ' InvoicePendingReview.
            If dgInv.Columns.Count > 11 Then
                If dgInv.Columns(12).CellType.FullName <> "System.Windows.Forms.DataGridViewCheckBoxCell" Then
                    dgInv.Columns.Add(cmnCheck)
                    cmnCheck.DisplayIndex = 8
                    cmnCheck.DataPropertyName = "InvoicePendingReview"
                    cmnCheck.ReadOnly = True
                End If
            End If

            ' Fixes the visible order, with the pending review check placed between the amount and
            ' due date columns.
            dgInv.Columns("InvoiceNumber").DisplayIndex = 1
            dgInv.Columns("InvType").DisplayIndex = 2
            dgInv.Columns("CompanyName").DisplayIndex = 3
            dgInv.Columns("InsuredName").DisplayIndex = 4
            dgInv.Columns("ClaimFileID").DisplayIndex = 5
            dgInv.Columns("InvoiceBal").DisplayIndex = 6
            dgInv.Columns("InvoiceTotal").DisplayIndex = 7
            dgInv.Columns("chkPen").DisplayIndex = 8
            dgInv.Columns("InvoiceDueDate").DisplayIndex = 9
            dgInv.Columns("Adjuster").DisplayIndex = 10
            dgInv.Columns("InvoiceDate").DisplayIndex = 11

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Exports each fetched header row. An error on one invoice is logged and the loop moves on, so
    ''' one bad invoice does not stop the rest.
    ''' </summary>
    Private Sub ExportInvoices()
        'Creates invoices, based on status
        Dim drowCurrentInvHdr As DataRow
        Dim CurrentRow As Integer = 0
        Dim TotalInvoices As Integer = 0

        TotalInvoices = dtInvHdr.Rows.Count
        For Each drowCurrentInvHdr In dtInvHdr.Rows
            Try
                General.ShowStatus("Exporting invoice '" & _
                                   drowCurrentInvHdr("InvoiceNumber") & _
                                   "' (" & drowCurrentInvHdr("QBInvoiceNumber") & ")...", _
                                   TotalInvoices, CurrentRow)

                General.WriteLog("---")
                If Not drowCurrentInvHdr.IsNull("InvoiceID") Then
                    ' Filters the line and payment tables to this invoice, for example
                    ' "InvoiceID=42", and sorts them by line and payment ID so items are sent in
                    ' order.
                    dvInvDet = New DataView(dtInvDet, "InvoiceID=" & drowCurrentInvHdr("InvoiceID"), "invLineID", DataViewRowState.CurrentRows)
                    dvInvPay = New DataView(dtInvPay, "InvoiceID=" & drowCurrentInvHdr("InvoiceID"), "PayID", DataViewRowState.CurrentRows)
                End If

                ' An invoice without lines is logged and skipped. The jump lands at the end of the
                ' Try, so the progress counter still advances.
                If dvInvDet.Count <= 0 Then
                    General.WriteLog("No Details found for Invoice No.: '" & drowCurrentInvHdr("InvoiceNumber") & "', Cannot export to QuickBooks.") 'Since details are not available-- This invoice cannot be exported.
                    GoTo LastLine
                End If

                ' The OE path cannot update an invoice in place: an invoice that has a TxnID is
                ' deleted and then added again. If the delete fails, the invoice is left as it is.
                If General.QBEdition = "QBOE" Then
                    If drowCurrentInvHdr.IsNull("QBTxnID") OrElse String.IsNullOrEmpty(drowCurrentInvHdr("QBTxnID").ToString.Trim) Then
                        AddInvoiceOE(drowCurrentInvHdr, dvInvDet, dvInvPay)
                    Else
                        If Not objQuickBooks.DelInvoice(drowCurrentInvHdr("InvoiceNumber"), drowCurrentInvHdr("QBTxnID")) Then
                            General.WriteLog("Failed to delete invoice '" & drowCurrentInvHdr("InvoiceNumber") & ".")
                        Else
                            AddInvoiceOE(drowCurrentInvHdr, dvInvDet, dvInvPay)
                        End If
                    End If
                Else
                    AddInvoice(drowCurrentInvHdr, dvInvDet, dvInvPay)
                End If

LastLine:
            Catch ex As Exception
                General.WriteLog("Error: " & ex.Message & ", Source: ExportInvoices")
            End Try
            CurrentRow += 1
        Next 'End Of Current InvHdr row
    End Sub
    ''' <summary>
    ''' Adds the invoice and, only if that succeeds, replaces its payments using the new TxnID. The
    ''' result is written to the report file between separator lines.
    ''' </summary>
    Private Sub AddInvoiceOE(ByVal CurrInv As DataRow, ByVal InvDet As DataView, ByVal InvPayment As DataView)
        Dim QBInvTxnID As String = ""

        General.WriteReportFile("Invoice Number: " & General.Tab & CurrInv("InvoiceNumber"))
        General.WriteReportFile("---------------------")

        If objQuickBooks.AddInvoice(CurrInv, InvDet) Then
            QBInvTxnID = objQuickBooks.InvoiceTxnID
            ' Passes the dvInvPay field; ExportInvoices passed that same view in as InvPayment.
            AddPaymentOE(QBInvTxnID, CurrInv("InvoiceNumber"), CurrInv("QBListID"), dvInvPay)
        Else
            General.WriteLog("Failed to export invoice '" & CurrInv("InvoiceNumber") & "'.")
        End If

        General.WriteReportFile("**********************************************************")
    End Sub
    ''' <summary>
    ''' The desktop path adds an invoice that has no stored TxnID and otherwise updates it using the
    ''' current edit sequence. The new or updated TxnID is then used for the payments.
    ''' </summary>
    Private Sub AddInvoice(ByVal CurrInv As DataRow, ByVal InvDet As DataView, ByVal InvPayment As DataView)
        Dim QBInvTxnID As String = ""
        Dim EditSequence As String = ""
        Dim bSucess As Boolean = False

        General.WriteReportFile("Invoice Number: " & General.Tab & CurrInv("InvoiceNumber"))
        General.WriteReportFile("---------------------")

        If CurrInv.IsNull("QBTxnID") OrElse String.IsNullOrEmpty(CurrInv("QBTxnID").ToString.Trim) Then
            bSucess = objQuickBooks.AddInvoice(CurrInv, InvDet)
        Else
            EditSequence = objQuickBooks.GetEditSequence(CurrInv("QBTxnID"))
            ' If no edit sequence comes back for the stored TxnID, a new invoice is added instead
            ' of an update.
            If EditSequence Is Nothing OrElse String.IsNullOrEmpty(EditSequence.Trim) Then
                bSucess = objQuickBooks.AddInvoice(CurrInv, InvDet)
            Else
                bSucess = objQuickBooks.UpdateInvoice(CurrInv, InvDet, EditSequence)
            End If
        End If

        If bSucess Then
            QBInvTxnID = objQuickBooks.InvoiceTxnID
            AddPayment(QBInvTxnID, CurrInv("InvoiceNumber"), CurrInv("QBListID"), dvInvPay)
        Else
            General.WriteLog("Failed to export invoice '" & CurrInv("InvoiceNumber") & "'.")
        End If

        General.WriteReportFile("**********************************************************")
    End Sub

    ''' <summary>
    ''' Removes every payment of the invoice in the view and then adds them all again. The report
    ''' header is written even when there are no payments.
    ''' </summary>
    Private Sub AddPaymentOE(ByVal QBInvTxnID As String, ByVal InvoiceNo As String, ByVal CustomerListID As String, ByVal InvPayment As DataView)
        objQuickBooks.DelPaymentDetails(InvoiceNo, InvPayment)
        General.WriteReportFile("Payments Details: ")
        General.WriteReportFile("---------------------")
        objQuickBooks.AddPaymentDetails(QBInvTxnID, InvoiceNo, CustomerListID, InvPayment)
    End Sub

    ''' <summary>
    ''' Handles each payment row on its own. A row without a TxnID is added. If the lookup fails,
    ''' the row is added as well. If the lookup succeeds but IsPaymentFound is False, the row is
    ''' updated when the qbXML major version is 6 or higher, or deleted and added again on older
    ''' versions. If IsPaymentFound is True, nothing is done.
    ''' </summary>
    Private Sub AddPayment(ByVal QBInvTxnID As String, ByVal InvoiceNo As String, ByVal CustomerListID As String, ByVal InvPayment As DataView)
        Dim PaymentRow As DataRow
        Dim ItmCount As Integer
        Dim IsPaymentFound As Boolean = False
        ' IsPaymentFound and PaymentRefNum are declared once for the whole loop and read after
        ' each lookup call.
        Dim PaymentRefNum As String = Nothing

        If Not IsNothing(InvPayment) AndAlso InvPayment.Count > 0 Then
            General.WriteReportFile("Payments Details: ")
            General.WriteReportFile("---------------------")

            For ItmCount = 0 To InvPayment.Count - 1
                PaymentRow = InvPayment(ItmCount).Row

                If PaymentRow.IsNull("QBTxnID") OrElse String.IsNullOrEmpty(PaymentRow("QBTxnID").ToString) Then
                    objQuickBooks.AddPaymentDetails(QBInvTxnID, InvoiceNo, CustomerListID, PaymentRow)
                Else
                    If objQuickBooks.IsPaymentDetailsFound(PaymentRow, IsPaymentFound, PaymentRefNum) Then
                        If Not IsPaymentFound Then
                            If (objQuickBooks.QBXMLMajorVersion >= 6) Then
                                objQuickBooks.UpdatePaymentDetails(QBInvTxnID, InvoiceNo, CustomerListID, PaymentRow, PaymentRefNum)
                            Else
                                If objQuickBooks.DelPaymentDetails(InvoiceNo, PaymentRow) Then
                                    objQuickBooks.AddPaymentDetails(QBInvTxnID, InvoiceNo, CustomerListID, PaymentRow)
                                End If
                            End If
                        End If
                    Else
                        objQuickBooks.AddPaymentDetails(QBInvTxnID, InvoiceNo, CustomerListID, PaymentRow)
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Opens the failed payment log file. The export path shows it modally so the user sees it
    ''' before going on.
    ''' </summary>
    Private Sub ShowPaymentFailureLog(ByVal ShowModal As Boolean)
        Try
            Dim vBox As New frmLogViewer(General.PaymentDetailsFailedLogFile)
            vBox.Text = "Failed Invoice Payment Export Details"
            If ShowModal Then
                vBox.ShowDialog()
            Else
                vBox.Show()
            End If
        Catch ex As Exception
            MessageBox.Show("Error in loading payment failure log viewer..." & ex.Message, Me.Text)
        End Try
    End Sub
    ''' <summary>
    ''' Hands the report file to the shell, which opens it with the program associated with its
    ''' type; any failure is ignored.
    ''' </summary>
    Private Sub OpenReportFile()
        Try

            System.Diagnostics.Process.Start(General.ReportFileName)

        Catch ex As Exception

        End Try
    End Sub
    Private Sub ShowSetting()
        Try
            Dim vSetting As New frmSetting
            vSetting.Text = "Setting Details"
            vSetting.ShowDialog()
            ' Reloads the settings after the dialog closes, so changes to the count or the date
            ' filter show at once.
            LoadSetting()
        Catch ex As Exception
            MessageBox.Show("Error in loading setting details..." & ex.Message, Me.Text)
        End Try
    End Sub
    ''' <summary>
    ''' Filters a copy of dtInvType, so the cached full list is never changed and each type change
    ''' starts from all invoices. For example, index 1 binds a new table holding only the 'NEW
    ''' INVOICE' rows.
    ''' </summary>
    Private Sub CustomizeTypeColumn()
        Dim dtCopy As DataTable = Nothing
        Dim dvView As DataView = Nothing

        Try

            ' These controls are enabled again on each call, because only the ACID 1400 exception
            ' view disables them.
            pnDate.Enabled = True
            cmbFilter.Enabled = True

            Select Case cmbType.SelectedIndex
                Case 0
                    dtCopy = dtInvType.Copy
                    dvView = dtCopy.DefaultView
                    ' "ALL" shows every row, sorted by type in descending order.
                    dvView.Sort = "InvType Desc"
                    dgInv.DataSource = dvView.ToTable
                Case 1
                    dtCopy = dtInvType.Copy
                    dvView = dtCopy.DefaultView
                    dvView.RowFilter = "InvType = 'NEW INVOICE'"
                    dgInv.DataSource = dvView.ToTable
                Case 2

                    If General.ACID = 1400 Then
                        pnDate.Enabled = False
                        cmbFilter.Enabled = False
                        ' The exception table is fetched only if it is not cached yet.
                        If dtException Is Nothing Then
                            GetExceptionData()
                        End If
                        dgInv.DataSource = dtException
                    Else
                        dtCopy = dtInvType.Copy
                        dvView = dtCopy.DefaultView
                        dvView.RowFilter = "InvType = 'EDIT/PAYMENT'"
                        dgInv.DataSource = dvView.ToTable
                    End If
                Case 3
                    dtCopy = dtInvType.Copy
                    dvView = dtCopy.DefaultView
                    dvView.RowFilter = "InvType = 'VOIDED'"
                    dgInv.DataSource = dvView.ToTable
                Case 4
                    dtCopy = dtInvType.Copy
                    dvView = dtCopy.DefaultView
                    ' Pending review uses the flag column rather than the type text.
                    dvView.RowFilter = "InvoicePendingReview = 1"
                    dgInv.DataSource = dvView.ToTable
            End Select
            ' Rebinding can regenerate the grid columns, so the layout and row colors are applied
            ' again after every change.
            SetGridLayout()
            ColorRows()
        Catch ex As Exception
        Finally
            dtCopy = Nothing
            dvView = Nothing
        End Try
    End Sub
    Private Sub SettingForGrid()
        Try

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Puts the saved count back into the combo and shows the date filter group only when a date
    ''' filter is set. The group caption takes the filter name when it is not empty.
    ''' </summary>
    Private Sub LoadSetting()
        Dim DateFilterName As String = ""
        Try

            'loading number of latest invoices
            cmbLatestInvoices.Text = My.Settings.NoOfInvoices

            If General.DateFilter = DateFilters.None Then
                gbInvoice.Visible = False
            Else
                gbInvoice.Visible = True
                DateFilterName = General.DateFilterName
                If DateFilterName <> "" Then
                    gbInvoice.Text = DateFilterName
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Caches the first table of the exception result. A Nothing result leaves the old cache in
    ''' place, and errors pass on to the caller.
    ''' </summary>
    Private Sub GetExceptionData()
        Dim ds As DataSet = Nothing
        Try
            ds = objWS.GetExceptionDataFor1400(General.CompanyID, General.UserName, General.Password)
            If Not ds Is Nothing Then
                dtException = ds.Tables(0)
            End If
        Catch ex As Exception
            Throw ex
        Finally
            ds = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Scans every row and unchecks each selected row that is pending review, showing one message
    ''' for each such row.
    ''' </summary>
    Private Sub dgInv_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Dim nRow As Integer
        Try

            For nRow = 0 To dgInv.Rows.Count - 1
                If dgInv.Rows(nRow).Cells("Sel").Value IsNot Nothing Then
                    If CBool(dgInv.Rows(nRow).Cells("Sel").Value) Then
                        If dgInv.Rows(nRow).Cells("chkPen").Value IsNot Nothing Then
                            If CBool(dgInv.Rows(nRow).Cells("chkPen").Value) Then
                                MessageBox.Show("Unable to export the invoice due to Invoice pending review")
                                dgInv.Rows(nRow).Cells("Sel").Value = 0
                            End If
                        End If
                    End If
                End If
            Next

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Checks CurrentRow rather than the row in the event arguments. It cancels any edit on a
    ''' pending row and keeps that row's Sel cell unchecked and locked.
    ''' </summary>
    Private Sub dgInv_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgInv.CellBeginEdit
        Try

            If dgInv.CurrentRow.Cells("chkPen").Value IsNot Nothing Then
                If CBool(dgInv.CurrentRow.Cells("chkPen").Value) Then
                    dgInv.CurrentRow.Cells("Sel").Value = 0
                    dgInv.CurrentRow.Cells("Sel").ReadOnly = True
                    e.Cancel = True
                End If
            End If

            ColorRows()

        Catch ex As Exception

        End Try
    End Sub

    'Colors the row
    Public Sub ColorRows()
        Dim RowCnt As Int32
        Dim ColorValue As Object
        Try
            If Not dgInv Is Nothing Then

                For RowCnt = 0 To dgInv.Rows.Count - 1
                    ColorValue = dgInv.Item("chkPen", RowCnt).Value
                    If IsDBNull(ColorValue) Then ColorValue = 0
                    If ColorValue = 1 Then
                        dgInv.Rows(RowCnt).DefaultCellStyle.BackColor = Color.FromArgb(140, 140, 140)
                        dgInv.Rows(RowCnt).Cells(0).ToolTipText = "Pending Review"
                    ElseIf ColorValue = 0 Then

                    End If
                Next
            End If
        Finally

        End Try
    End Sub
#End Region

End Class
