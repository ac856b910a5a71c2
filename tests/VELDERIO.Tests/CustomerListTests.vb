Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

Public Class CustomerListTests
    Inherits Harness

    ''' <summary>
    ''' Opens the invoice screen from the menu and its customer list, runs pSteps on the list and
    ''' closes both; returns the grid's rows as name=ListID.
    ''' </summary>
    Private Shared Function OpenCustomerList(ByVal ParamArray pSteps() As Action(Of frmCustomerList)) As List(Of String)
        ' The rows are read inside the list's last step, while the list is still open, and
        ' returned after Run has ended.
        Dim rows As New List(Of String)
        ' The invoice screen's designer keeps its Customers button hidden (under Export and Refresh).
        Dialogs.Steps(Of frmMain)(Sub(f)
                                      f.btnQBCustList.Visible = True
                                      f.btnQBCustList.PerformClick()
                                  End Sub, Sub(f) f.Close())
        ' The caller's steps run first on the customer list, then the step that reads its rows and
        ' closes it.
        Dialogs.Steps(Of frmCustomerList)(pSteps.Concat({Sub(f As frmCustomerList)
                                                             rows.AddRange(From r As DataGridViewRow In f.dgCustList.Rows Select CStr(r.Cells(0).Value & "=" & r.Cells(1).Value))
                                                             f.Close()
                                                         End Sub}).ToArray())
        Dim menu As New mainMenu
        menu.Show()
        Ui.Run(Sub() menu.btnInvoices.PerformClick())
        Return rows
    End Function

    <Fact>
    Public Sub InvoiceScreenListsTheQuickBooksCustomersAndExportsThemToExcel()
        Login("1")
        Dim sFile As String = Path.Combine(Path.GetDirectoryName(DataFile), "customers.xls")
        ' SaveAs must be registered before Run, which clears all handlers. It answers the save
        ' dialog that the Excel export opens.
        Dialogs.SaveAs(sFile)
        Dim rows As List(Of String) = OpenCustomerList(Sub(f) f.btnExportToExcel.PerformClick())

        ' One row per customer, then the grid's empty row for new entries.
        Assert.Equal({"Acme Insurance=E-1700000000", "Globe Mutual=F-1700000000", "Summit Claims=10-1700000000", "="}, rows)
        Assert.Equal({"Customers list exported to excel successfully."}, Ui.Messages)
        Using stream As New FileStream(sFile, FileMode.Open, FileAccess.Read)
            Dim book As New HSSFWorkbook(stream)
            Dim sheet As ISheet = book.GetSheetAt(0)
            Assert.Equal("QB Customer List", sheet.SheetName)
            Assert.True(sheet.GetRow(0).GetCell(0).CellStyle.GetFont(book).IsBold)
            Dim cells As New List(Of String)
            For r As Integer = 0 To 3
                cells.Add(sheet.GetRow(r).GetCell(0).StringCellValue & "=" & sheet.GetRow(r).GetCell(1).StringCellValue)
            Next
            Assert.Equal({"Customer Name=QB List ID", "Acme Insurance=E-1700000000", "Globe Mutual=F-1700000000", "Summit Claims=10-1700000000"}, cells)
            ' Row 4 may be missing or empty; either way nothing may follow the three customers.
            Assert.Equal("", If(sheet.GetRow(4)?.GetCell(0)?.ToString(), ""))
        End Using
    End Sub

    <Fact>
    Public Sub WithoutQuickBooksTheListOpensEmptyAfterTheError()
        Login("1")
        ' Without the company file QB cannot be opened, so only the new-entry row is left. The
        ' harness copies the file back before every test.
        File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "QBCompany.xml"))
        Dim rows As List(Of String) = OpenCustomerList()
        Assert.StartsWith("Error in opening QuickBooks...", Ui.Messages.Single())
        Assert.Equal({"="}, rows)
    End Sub
End Class
