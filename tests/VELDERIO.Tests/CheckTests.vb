Imports System.Xml.Linq

Public Class CheckTests
    Inherits Harness

    ''' <summary>
    ''' Logs in as the given company and shows the check list inside Ui.Run, so that any message box
    ''' raised while it loads is answered. Only then does it pick the expense account; the first
    ''' test expects this account in the ExpenseAccounts setting and on the exported check's expense
    ''' line.
    ''' </summary>
    Private Shared Function Open(Optional ByVal company As String = "1") As frmCheckList
        Login(company)
        Dim frm As New frmCheckList
        Ui.Run(Sub() frm.Show())
        frm.cmbExpenseAcc.SelectedValue = "8-1700000000"
        Return frm
    End Function

    <Fact>
    Public Sub ExportsTickedChecksMappingAccountAndVendorAndUpdatesFileTrac()
        Dim frm As frmCheckList = Open()
        ' The seed data gives this company three unexported checks.
        Assert.Equal({301, 302, 303}, Listed(frm.dgChkList, "CheckID"))
        Assert.Equal("8-1700000000", Global.VELDERIO.My.Settings.ExpenseAccounts)
        Tick(frm.dgChkList, "selectone", "CheckID", 301, 302)
        ' Handlers are keyed by dialog type and must be registered before Run, because Run clears
        ' them all when it returns. Add answers the vendor dialog, and the asserts below then look
        ' up the new vendor's ListID by name.
        Ui.Answer(Of frmVendorMapping)(Sub(f) f.btnAdd.PerformClick())
        Ui.Answer(Of frmAccountMapping)(Sub(f)
                                            f.cmbQBAcctName.SelectedValue = "6-1700000000"
                                            f.btnMap.PerformClick()
                                        End Sub)
        Ui.Run(Sub() frm.btnExportToQB.PerformClick())

        ' Run clears Ui.Messages when it starts, so Single sees only the messages of this export.
        Assert.Equal("Check(s) successfully exported to QB", Ui.Messages.Single())
        Dim vendorID As String = CStr(QB("Vendor").Single(Function(v) CStr(v.Element("Name")) = "Office Depot").Element("ListID"))
        ' Check 5001 must carry the bank account, the vendor just added as payee, the expense
        ' account chosen in Open on its expense line, and the check's amount and date. Check 5002
        ' must get the account chosen in the mapping dialog and an existing vendor ListID.
        Dim first As XElement = QBTxn("Check", "5001")
        Assert.Equal({"8000002A-1765000001", vendorID, "8-1700000000", "125.4", "2026-12-02"},
                     {Ref(first, "AccountRef"), Ref(first, "PayeeEntityRef"), Ref(first.Element("ExpenseLineRet"), "AccountRef"), CStr(first.Descendants("Amount").Single()), CStr(first.Element("TxnDate"))})
        Dim second As XElement = QBTxn("Check", "5002")
        Assert.Equal({"6-1700000000", "80000022-1765000001"}, {Ref(second, "AccountRef"), Ref(second, "PayeeEntityRef")})

        ' Each new TxnID must be written back to its check row, and both mappings must be stored.
        ' Only the unticked check 303 stays listed.
        Assert.Equal(CStr(first.Element("TxnID")), CStr(FT(DataFile, "Check", "CheckID", "301").Attribute("CheckQBTxnID")))
        Assert.Equal(CStr(second.Element("TxnID")), CStr(FT(DataFile, "Check", "CheckID", "302").Attribute("CheckQBTxnID")))
        Assert.Equal("6-1700000000", CStr(FT(DataFile, "Account", "Accounts", "Towing Expense").Attribute("QBListID")))
        Assert.Equal(vendorID, CStr(FT(DataFile, "CheckVendor", "VenderID", "21").Attribute("QBListID")))
        Assert.Equal({303}, Listed(frm.dgChkList, "CheckID"))
    End Sub

    <Fact>
    Public Sub ReExportDeletesTheOldCheckAndOneVendorMappingServesTheVendorsOtherChecks()
        ' Puts into QB a check whose TxnID is the one the seed gives check 303, as the mark test
        ' below shows. Exporting 303 is therefore a re-export: QB check 4990 must end up with a
        ' different TxnID, and row 303 must point at it.
        AddToQB("<Check><TxnID>1A2B-1765000303</TxnID><EditSequence>1</EditSequence><RefNumber>4990</RefNumber></Check>")
        Dim frm As frmCheckList = Open()
        Tick(frm.dgChkList, "selectone", "CheckID", 301, 303)
        ' Counts the vendor dialogs. The asserts expect one mapping to 12-1700000000 to become the
        ' payee of both exported checks.
        Dim dialogs As Integer = 0
        Ui.Answer(Of frmVendorMapping)(Sub(f)
                                           dialogs += 1
                                           f.cmbQBVendName.SelectedValue = "12-1700000000"
                                           f.btnMap.PerformClick()
                                       End Sub)
        Ui.Run(Sub() frm.btnExportToQB.PerformClick())

        Assert.Equal("Check(s) successfully exported to QB", Ui.Messages.Single())
        Assert.Equal(1, dialogs)
        Dim check As XElement = QBTxn("Check", "4990")
        Assert.NotEqual("1A2B-1765000303", CStr(check.Element("TxnID")))
        Assert.Equal("12-1700000000", Ref(check, "PayeeEntityRef"))
        Assert.Equal("12-1700000000", Ref(QBTxn("Check", "5001"), "PayeeEntityRef"))
        Assert.Equal(CStr(check.Element("TxnID")), CStr(FT(DataFile, "Check", "CheckID", "303").Attribute("CheckQBTxnID")))
        Assert.Equal("12-1700000000", CStr(FT(DataFile, "CheckVendor", "VenderID", "21").Attribute("QBListID")))
    End Sub

    <Fact>
    Public Sub CancelledAccountMappingLeavesTheCheckUnexportedAndReportsAnError()
        Dim frm As frmCheckList = Open()
        Tick(frm.dgChkList, "selectone", "CheckID", 302)
        ' Cancelling the account dialog leaves check 302 unexported. No answers the yes/no box
        ' that reports the errors, and Run resets MessageAnswer to Yes afterwards.
        Ui.Answer(Of frmAccountMapping)(Sub(f) f.btnCancel.PerformClick())
        Ui.MessageAnswer = DialogResult.No
        Ui.Run(Sub() frm.btnExportToQB.PerformClick())

        Assert.StartsWith("There were some errors", Ui.Messages.Single())
        Assert.Empty(QB("Check"))
        Assert.Null(FT(DataFile, "Check", "CheckID", "302").Attribute("ExportedDate"))
        Assert.Throws(Of InvalidOperationException)(Function() FT(DataFile, "Account", "Accounts", "Towing Expense"))
        Assert.Equal({301, 302, 303}, Listed(frm.dgChkList, "CheckID"))
    End Sub

    <Fact>
    Public Sub VendorThatQuickBooksRefusesToAddLeavesTheCheckUnexportedAndUnmapped()
        ' QB already holds a vendor with the name of check 301's vendor, so the Add in the vendor
        ' dialog is expected to fail. The check must then stay out of QB, and vendor 21 must get
        ' no QBListID.
        AddToQB("<Vendor><ListID>40-1700000000</ListID><EditSequence>1</EditSequence><Name>Office Depot</Name><FullName>Office Depot</FullName><IsActive>true</IsActive></Vendor>")
        Dim frm As frmCheckList = Open()
        Tick(frm.dgChkList, "selectone", "CheckID", 301)
        Ui.Answer(Of frmVendorMapping)(Sub(f) f.btnAdd.PerformClick())
        Ui.MessageAnswer = DialogResult.No
        Ui.Run(Sub() frm.btnExportToQB.PerformClick())

        Assert.StartsWith("There were some errors", Ui.Messages.Single())
        Assert.Empty(QB("Check"))
        Assert.Null(FT(DataFile, "CheckVendor", "VenderID", "21").Attribute("QBListID"))
    End Sub

    <Fact>
    Public Sub MapWithAnEmptyAccountOrVendorListAsksForAChoiceAndCancelLeavesTheChecksUnexported()
        ' Removes every Vendor element and every account of type Bank from the company file before
        ' the form opens, so the mapping dialogs have nothing to choose from.
        Dim doc As XDocument = XDocument.Load(QBFile)
        doc.Root.Elements().Where(Function(e) e.Name = "Vendor" OrElse CStr(e.Element("AccountType")) = "Bank").Remove()
        doc.Save(QBFile)
        Dim frm As frmCheckList = Open()
        Tick(frm.dgChkList, "selectone", "CheckID", 301, 302)
        ' ClickAfterItsMessage clicks Map first, which with no choice shows the message asserted
        ' below. It clicks Cancel only once that message has been recorded. The vendor's message
        ' must come before the account's, and the error summary comes third.
        Ui.Answer(Of frmVendorMapping)(Sub(f) InvoiceTests.ClickAfterItsMessage(f, f.btnMap, f.btnCancel))
        Ui.Answer(Of frmAccountMapping)(Sub(f) InvoiceTests.ClickAfterItsMessage(f, f.btnMap, f.btnCancel))
        Ui.MessageAnswer = DialogResult.No
        Ui.Run(Sub() frm.btnExportToQB.PerformClick())

        Assert.Equal({"Please, select QuickBooks vendor", "Please, select QuickBooks account"}, Ui.Messages.Take(2))
        Assert.StartsWith("There were some errors", Ui.Messages(2))
        Assert.Empty(QB("Check"))
        Assert.Null(FT(DataFile, "CheckVendor", "VenderID", "21").Attribute("QBListID"))
        Assert.Throws(Of InvalidOperationException)(Function() FT(DataFile, "Account", "Accounts", "Towing Expense"))
    End Sub

    <Fact>
    Public Sub CheckWithoutADateIsNotExportedAndTheLogSaysWhy()
        ' Company 1904's seed holds check 316, which the test name says has no date. Its export
        ' must fail while adding the check detail.
        Dim frm As frmCheckList = Open("1904")
        Tick(frm.dgChkList, "selectone", "CheckID", 316)
        Ui.Answer(Of frmAccountMapping)(Sub(f)
                                            f.cmbQBAcctName.SelectedValue = "6-1700000000"
                                            f.btnMap.PerformClick()
                                        End Sub)
        Ui.Answer(Of frmVendorMapping)(Sub(f) f.btnAdd.PerformClick())
        Ui.MessageAnswer = DialogResult.No
        Ui.Run(Sub() frm.btnExportToQB.PerformClick())

        Assert.StartsWith("There were some errors", Ui.Messages.Single())
        Assert.Empty(QB("Check"))
        ' The log puts General.NewLineWithTab between its heading and the exception text, so the
        ' expected string is built with it.
        Assert.Contains("While Adding Check Detail " & General.NewLineWithTab() & "Conversion from type 'DBNull' to type 'Date'", File.ReadAllText(General.LogFileName))
    End Sub

    <Fact>
    Public Sub MarkAsExportedTakesTheCheckOffTheListWithoutQuickBooks()
        Dim frm As frmCheckList = Open()
        Tick(frm.dgChkList, "selectone", "CheckID", 303)
        ' Marking needs no QB transaction. It must keep 303's existing CheckQBTxnID, set Changed
        ' to 0 and drop the row from the list.
        Ui.Run(Sub() frm.btnmark.PerformClick())

        Assert.Equal("Check(s) marked as Exported", Ui.Messages.Single())
        Dim row As XElement = FT(DataFile, "Check", "CheckID", "303")
        Assert.Equal({"1A2B-1765000303", "0"}, {CStr(row.Attribute("CheckQBTxnID")), CStr(row.Attribute("Changed"))})
        Assert.Equal({301, 302}, Listed(frm.dgChkList, "CheckID"))
        Assert.Empty(QB("Check"))
    End Sub

    <Fact>
    Public Sub NoTickedCheckIsRefusedByExportAndMarkAndChangesNothing()
        Dim frm As frmCheckList = Open()
        ' Each Run clears the messages first, so Single checks each button's refusal on its own.
        ' With nothing ticked, neither button may touch QB or the data file.
        Ui.Run(Sub() frm.btnExportToQB.PerformClick())
        Assert.Equal("Please Select some Check(s) to Export", Ui.Messages.Single())
        Ui.Run(Sub() frm.btnmark.PerformClick())
        Assert.Equal("Please Select some Check(s) to Export", Ui.Messages.Single())

        Assert.Empty(QB("Check"))
        Assert.Null(FT(DataFile, "Check", "CheckID", "301").Attribute("ExportedDate"))
        Assert.Equal({301, 302, 303}, Listed(frm.dgChkList, "CheckID"))
    End Sub
End Class
