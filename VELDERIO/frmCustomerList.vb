''' <summary>
''' Fills a grid with QuickBooks customers and exports it to an Excel workbook, with a second
''' routine that writes the same grid as comma-separated text. On load the form picks a connection
''' class by edition, opens it, copies each customer's name and list ID into the grid, then closes
''' it in a Finally block, so the connection exists only while loading. Errors the connection object
''' raises reach a handler that writes them to the log. Both export paths read the grid by column
''' index 0 and 1, so the grid's column order must stay name first, then ID.
''' </summary>
Public Class frmCustomerList
    ''' <summary>
    ''' Declared WithEvents so its Errors event reaches objQuickBooks_Errors; it holds either the
    ''' desktop class or the clsQuickBooksOE subclass, and is Nothing outside the load routine.
    ''' </summary>
    Private WithEvents objQuickBooks As clsQuickBooks
   
    Private Sub frmCustomerList_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'Here we close quickbooks
        Try
            ' Loading already closes the connection and clears this field in its Finally block, so
            ' this usually finds Nothing and skips a second close; any exception is swallowed so
            ' closing the form never fails.
            If objQuickBooks IsNot Nothing Then
                objQuickBooks.CloseQuickBooks()
                objQuickBooks = Nothing
            End If
        Catch ex As Exception

        End Try
        
    End Sub

    Private Sub frmCustomerList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only the exact value "QBOE" selects the OE class; any other edition value, empty
        ' included, uses the desktop class.
        If QBEdition = "QBOE" Then
            objQuickBooks = New clsQuickBooksOE
        Else
            objQuickBooks = New clsQuickBooks
        End If

        Try
            Me.Text = ApplicationName
            Me.Cursor = Cursors.WaitCursor
            ' When opening fails the grid stays empty with no message, and the Finally block still
            ' closes the object.
            If objQuickBooks.OpenQuickBooks = True Then
                ' The lookup is called with an empty name and the contains criterion, so it is not
                ' narrowed by a name typed on this form.
                Dim custs As clsQBCustomers = objQuickBooks.GetCustomers("", QBFC7Lib.ENMatchCriterion.mcContains)
                ' A Nothing result or an empty collection leaves the grid untouched.
                If custs IsNot Nothing AndAlso custs.Count > 0 Then
                    If custs.Count > 0 Then
                        ' The grid's last row is its empty row for new entries, which keeps no
                        ' value set in code, so one row is added per customer: 5 customers fill
                        ' rows 0 to 4 and the empty row follows them.
                        dgCustList.Rows.Add(custs.Count)
                    End If
                    Dim i As Integer
                    Dim oCust As clsQBCustomer
                    ' Grid row i receives collection item i, with cells addressed by column name
                    ' rather than position.
                    For i = 0 To custs.Count - 1
                        oCust = custs.Item(i)
                        'Here we set the datagridview
                        dgCustList.Rows(i).Cells("CustName").Value = oCust.Name
                        dgCustList.Rows(i).Cells("QBListID").Value = oCust.ListID
                    Next i
                End If
            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("Error in getting customer list..." & vbCrLf & ex.Message, Me.Text)
        Finally
            ' Runs after success or error alike, so the connection is never left open once loading
            ' ends.
            objQuickBooks.CloseQuickBooks()
            objQuickBooks = Nothing
        End Try
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnExportToExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportToExcel.Click
        ExportToExcel()
    End Sub

    Private Sub objQuickBooks_Errors(ByVal ErrMessage As String, ByVal ErrSource As String) Handles objQuickBooks.Errors
        ' The source is prefixed with "QB." to mark the entry as coming from the connection
        ' object.
        General.WriteLog("Error: " & ErrMessage & ", Source: QB." & ErrSource)
    End Sub

    Private Sub SaveCustomerList()
        Dim FileName As String = ""
        Try
            With SaveFileDlg
                .InitialDirectory = Application.StartupPath
                .Filter = "CSV files (*.csv)|*.csv|txt Files (*.txt)|*.txt"
                .FileName = "QBCustomerList"
                .OverwritePrompt = True
                If (.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                    FileName = .FileName
                    ' SaveFile opens with OpenOrCreate and seeks to the end, which would append
                    ' after the old content, so the file the user agreed to overwrite is deleted
                    ' first.
                    If System.IO.File.Exists(FileName) Then
                        System.IO.File.Delete(FileName)
                    End If
                    SaveFile(FileName)
                    MessageBox.Show("Exported successfully.", "Export to Excel", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    ' Cancelling writes nothing; the Finally block still resets the cursor.
                    Exit Sub
                End If
            End With
        Catch oex As Exception
            Me.Cursor = Cursors.Default
            General.WriteLog("Error: While exporting QB Customer list to excel..." & General.NewLineWithTab & oex.Message & ", Source: ExportToExcel")
            MessageBox.Show("Error: While exporting QB Customer list to excel..." & General.NewLineWithTab & oex.Message, Me.Text, MessageBoxButtons.OK)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Returns False whenever it returns normally; any failure is rethrown to the caller, whose
    ''' Catch logs and shows it.
    ''' </summary>
    Private Function SaveFile(ByVal FileName As String) As Boolean
        Dim oFs As System.IO.FileStream
        Dim oStreamWriter As System.IO.StreamWriter

        Dim lineContent As String
        Dim i As Integer

        Dim error_occured As Boolean = False

        Try
            'Here we create an output file and start writing into the output file
            oFs = New System.IO.FileStream(FileName, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
            oStreamWriter = New System.IO.StreamWriter(oFs)
            oStreamWriter.BaseStream.Seek(0, IO.SeekOrigin.End)

            ' The header and each data line join two values with a comma and a space, e.g. a
            ' customer "Acme" with ID "80000001" becomes "Acme, 80000001".
            lineContent = "Customer, ListID"
            oStreamWriter.WriteLine(lineContent)
            For i = 0 To dgCustList.RowCount - 1
                lineContent = ""
                lineContent += dgCustList.Rows(i).Cells(0).Value
                lineContent += ", "
                lineContent += dgCustList.Rows(i).Cells(1).Value
                oStreamWriter.WriteLine(lineContent)
            Next i
            ' Closing the writer flushes buffered text and closes the underlying file stream.
            oStreamWriter.Close()

        Catch oex As Exception
            Throw oex
        End Try

        Return error_occured
    End Function

    Private Sub ExportToExcel()
        '###############################################################
        '---------------------------------------------------------------
        'Here we use the Excel Interop. Therefore MS Excel should be 
        'installed in the client machine.
        '---------------------------------------------------------------
        '###############################################################
        Dim rowNum As Integer
        Dim oCells As Microsoft.Office.Interop.Excel.Range
        Dim oXL As Microsoft.Office.Interop.Excel.Application
        Dim oWB As Microsoft.Office.Interop.Excel.Workbook
        Dim oSheet As Microsoft.Office.Interop.Excel.Worksheet
        Try
            With SaveFileDlg
                .InitialDirectory = Application.StartupPath
                .Filter = "Excel files (*.xls)|*.xls"
                .FileName = "QBCustomerList"
                .OverwritePrompt = True
                If (.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                    Dim strFileName As String = .FileName
                    ' An empty name ends the export before any file is touched or Excel is
                    ' started.
                    If strFileName = "" Then Exit Sub
                    ' The user already confirmed overwriting in the dialog, so the old file is
                    ' removed before SaveAs writes the new one.
                    If System.IO.File.Exists(strFileName) Then
                        System.IO.File.Delete(strFileName)
                    End If

                    oXL = New Microsoft.Office.Interop.Excel.Application
                    oWB = oXL.Workbooks.Add
                    oSheet = oWB.Worksheets.Add

                    oSheet.Name = "QB Customer List"
                    oCells = oSheet.Cells
                    'Here we set the header of the excel sheet
                    oCells(1, 1) = "Customer Name"
                    Try
                        ' Each formatting step has its own Try so a styling failure does not abort
                        ' the export.
                        oCells(1, 1).font.bold = True
                    Catch ex As Exception
                    End Try
                    oCells(1, 2) = "QB List ID"
                    Try
                        oCells(1, 2).font.bold = True
                    Catch ex As Exception
                    End Try
                    'Here we write the data to the excel sheet
                    For rowNum = 0 To dgCustList.RowCount - 1
                        oCells(rowNum + 2, 1) = dgCustList.Rows(rowNum).Cells(0).Value
                        oCells(rowNum + 2, 2) = dgCustList.Rows(rowNum).Cells(1).Value
                    Next rowNum

                    Try
                        oCells.EntireColumn.AutoFit()
                    Catch ex As Exception
                    End Try

                    ' The workbook is saved under the chosen name and then closed.
                    oWB.SaveAs(strFileName)
                    oWB.Close()
                    MessageBox.Show("Customers list exported to excel successfully.", "Export to Excel", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    Exit Sub
                End If
            End With
        Catch oex As Exception
            Me.Cursor = Cursors.Default
            General.WriteLog("Error: While exporting QB Customer list to excel..." & General.NewLineWithTab & oex.Message & ", Source: ExportToExcel")
            MessageBox.Show("Error: While exporting QB Customer list to excel..." & General.NewLine & oex.Message, Me.Text, MessageBoxButtons.OK)
        Finally
            ' The Finally block clears every Excel reference whether the export succeeded or
            ' failed.
            oCells = Nothing
            oSheet = Nothing
            oWB = Nothing
            oXL = Nothing
        End Try
    End Sub
End Class
