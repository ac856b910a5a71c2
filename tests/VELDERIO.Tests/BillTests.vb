Imports System.Xml.Linq

''' <summary>
''' What the bill, payout-bill and check tests read and set: the QuickBooks stand-in's company
''' file, the FileTrac stand-in's data file and the screens' grids.
''' </summary>
Friend Module BillData
    ''' <summary>
    ''' It is the same company file the invoice tests use, reloaded on each call so reads reflect
    ''' the latest write.
    ''' </summary>
    Public ReadOnly QBFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "QBCompany.xml")

    ''' <summary>Puts a transaction into QuickBooks before a screen opens it.</summary>
    Public Sub AddToQB(ByVal xml As String)
        Dim doc As XDocument = XDocument.Load(QBFile)
        ' The xml must be one well-formed element, or XElement.Parse throws before anything is
        ' saved.
        doc.Root.Add(XElement.Parse(xml))
        doc.Save(QBFile)
    End Sub

    Public Function QB(ByVal kind As String) As List(Of XElement)
        Return XDocument.Load(QBFile).Root.Elements(kind).ToList()
    End Function

    Public Function QBTxn(ByVal kind As String, ByVal refNumber As String) As XElement
        ' CStr of a missing RefNumber gives Nothing, so such transactions never match; Single
        ' fails on none or on duplicates.
        Return QB(kind).Single(Function(t) CStr(t.Element("RefNumber")) = refNumber)
    End Function

    Public Function Ref(ByVal e As XElement, ByVal name As String) As String
        ' ListID is read from the first descendant with that name at any depth; First throws when
        ' there is none.
        Return CStr(e.Descendants(name).First().Element("ListID"))
    End Function

    ''' <summary>A row of the FileTrac data file, its columns as attributes.</summary>
    Public Function FT(ByVal dataFile As String, ByVal table As String, ByVal key As String, ByVal value As String, Optional ByVal company As String = "1") As XElement
        ' Rows must match both the key and CompanyID, which defaults to "1", so the same key in
        ' another company is not picked.
        Return XDocument.Load(dataFile).Root.Elements(table).Single(Function(r) CStr(r.Attribute(key)) = value AndAlso CStr(r.Attribute("CompanyID")) = company)
    End Function

    Public Sub Tick(ByVal grid As DataGridView, ByVal sel As String, ByVal key As String, ByVal ParamArray values() As Integer)
        For Each row As DataGridViewRow In grid.Rows
            ' Rows are only ever ticked, never unticked; CInt throws on a key cell that cannot
            ' convert.
            If values.Contains(CInt(row.Cells(key).Value)) Then row.Cells(sel).Value = True
        Next
    End Sub

    Public Function Listed(ByVal grid As DataGridView, ByVal key As String) As Integer()
        ' Grid order is kept, so the assertions check order as well as contents.
        Return grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CInt(r.Cells(key).Value)).ToArray()
    End Function
End Module

Public Class BillTests
    Inherits Harness

    Private Shared Function Open(Optional ByVal company As String = "1") As frmQBExport
        Login(company)
        Dim frm As New frmQBExport
        frm.Show()
        ' The date range is set before the show click, so only bills inside it are listed.
        frm.dtpFrom.Value = #11/1/2026#
        frm.dtpTo.Value = #12/31/2026#
        Ui.Run(Sub() frm.btnShowInvoices.PerformClick())
        Return frm
    End Function

    <Fact>
    Public Sub ExportsTickedBillToExpenseAccountAddingItsVendorAndUpdatesFileTrac()
        Dim frm As frmQBExport = Open()
        ' Only 401, 402 and 404 are listed for company 1 in this range.
        Assert.Equal({401, 402, 404}, Listed(frm.dgInv, "LogID"))
        Assert.Equal("Payout", frm.dgInv.Columns("payoutFee").HeaderText)
        ' The account list begins with a Select placeholder ahead of the accounts.
        Assert.Equal({"Select", "Professional Fees", "Office Expense", "Cost of Goods Sold"}, frm.cmbAcc.Items.Cast(Of DataRowView).Select(Function(r) CStr(r("FullName"))))

        frm.cmbAcc.SelectedValue = "7-1700000000"
        Tick(frm.dgInv, "Sel", "LogID", 402)
        ' Captured inside the dialog answer, so the test can check which FileTrac vendor name the
        ' dialog showed.
        Dim shownName As String = Nothing
        Ui.Answer(Of frmVendorMapping)(Sub(f)
                                           shownName = f.txtFileTracVendName.Text
                                           f.btnAdd.PerformClick()
                                       End Sub)
        Ui.Run(Sub() frm.btnExportToQB.PerformClick())

        Assert.Equal("Bills Exported Successfully.", Ui.Messages.Single())
        Assert.Equal("Maria Lopez", shownName)
        Dim vendorID As String = CStr(QB("Vendor").Single(Function(v) CStr(v.Element("Name")) = "Maria Lopez").Element("ListID"))
        Dim bill As XElement = QBTxn("Bill", "402")
        Assert.Equal(vendorID, Ref(bill, "VendorRef"))
        Assert.Equal("7-1700000000", Ref(bill, "AccountRef"))
        Assert.Equal("2026-12-12", CStr(bill.Element("TxnDate")))
        Assert.Equal("180.5", CStr(bill.Descendants("Amount").Single()))
        ' The bill's TxnID and the new vendor ListID are written back to FileTrac, and 402 drops
        ' out of the list.
        Assert.Equal(CStr(bill.Element("TxnID")), CStr(FT(DataFile, "Bill", "LogID", "402").Attribute("QBTxnID")))
        Assert.Equal(vendorID, CStr(FT(DataFile, "Adjuster", "AdjID", "12").Attribute("VendorQBListID")))
        Assert.Equal({401, 404}, Listed(frm.dgInv, "LogID"))
    End Sub

    <Fact>
    Public Sub ReExportReplacesTheOldBillAndOneMappingServesTheAdjustersOtherBills()
        ' An existing bill for 404, so the export must replace it rather than add a second one.
        AddToQB("<Bill><TxnID>1A2B-1765000404</TxnID><EditSequence>1</EditSequence><RefNumber>404</RefNumber></Bill>")
        Dim frm As frmQBExport = Open()
        frm.cmbAcc.SelectedValue = "8-1700000000"
        Tick(frm.dgInv, "Sel", "LogID", 401, 404)
        ' One dialog is expected for two bills, so the second bill uses the mapping saved for the
        ' first.
        Dim dialogs As Integer = 0
        Ui.Answer(Of frmVendorMapping)(Sub(f)
                                           dialogs += 1
                                           f.cmbQBVendName.SelectedValue = "12-1700000000"
                                           f.btnMap.PerformClick()
                                       End Sub)
        Ui.Run(Sub() frm.btnExportToQB.PerformClick())

        Assert.Equal("Bills Exported Successfully.", Ui.Messages.Single())
        Assert.Equal(1, dialogs)
        ' The old TxnID is gone, and 404 has a new bill with the mapped vendor.
        Assert.DoesNotContain(QB("Bill"), Function(b) CStr(b.Element("TxnID")) = "1A2B-1765000404")
        Dim bill As XElement = QBTxn("Bill", "404")
        Assert.Equal("12-1700000000", Ref(bill, "VendorRef"))
        Assert.Equal("12-1700000000", Ref(QBTxn("Bill", "401"), "VendorRef"))
        Assert.Equal(CStr(bill.Element("TxnID")), CStr(FT(DataFile, "Bill", "LogID", "404").Attribute("QBTxnID")))
        Assert.Equal("12-1700000000", CStr(FT(DataFile, "Adjuster", "AdjID", "11").Attribute("VendorQBListID")))
    End Sub

    <Fact>
    Public Sub CancelledVendorMappingLeavesTheBillUnexportedAndReportsAnError()
        Dim frm As frmQBExport = Open()
        frm.cmbAcc.SelectedValue = "7-1700000000"
        Tick(frm.dgInv, "Sel", "LogID", 402)
        Ui.Answer(Of frmVendorMapping)(Sub(f) f.btnCancel.PerformClick())
        ' Any message needing a reply during the run is answered No.
        Ui.MessageAnswer = DialogResult.No
        Ui.Run(Sub() frm.btnExportToQB.PerformClick())

        Assert.StartsWith("There were some errors", Ui.Messages.Single())
        Assert.Empty(QB("Bill"))
        Assert.Null(FT(DataFile, "Bill", "LogID", "402").Attribute("QBTxnID"))
        Assert.Contains("User has cancelled to add Vendor 'Maria Lopez'", File.ReadAllText(General.LogFileName))
        ' Nothing is exported, so all three bills remain listed.
        Assert.Equal({401, 402, 404}, Listed(frm.dgInv, "LogID"))
    End Sub

    <Fact>
    Public Sub BillWhoseAdjusterHasNoLastNameIsReportedAsAnErrorNotAsExported()
        ' Bill 416 belongs to company 1400, so FT is called below with that company instead of the
        ' default.
        Dim frm As frmQBExport = Open("1400")
        frm.cmbAcc.SelectedValue = "7-1700000000"
        Tick(frm.dgInv, "Sel", "LogID", 416)
        Ui.MessageAnswer = DialogResult.No
        Ui.Run(Sub() frm.btnExportToQB.PerformClick())

        Assert.StartsWith("There were some errors", Ui.Messages.Single())
        Assert.Empty(QB("Bill"))
        Assert.Null(FT(DataFile, "Bill", "LogID", "416", "1400").Attribute("QBTxnID"))
    End Sub

    <Fact>
    Public Sub NoAccountOrNoTickedBillIsRefusedAndChangesNothing()
        Dim frm As frmQBExport = Open()
        Tick(frm.dgInv, "Sel", "LogID", 402)
        Ui.Run(Sub() frm.btnExportToQB.PerformClick())
        ' The first run has a bill ticked but no account, and only the account message appears.
        Assert.Equal("Select expence accounts....", Ui.Messages.Single())

        frm.cmbAcc.SelectedValue = "7-1700000000"
        ' Row 1 is 402, given the listed order 401, 402, 404, so unticking it leaves nothing
        ' ticked.
        frm.dgInv.Rows(1).Cells("Sel").Value = False
        Ui.Run(Sub() frm.btnExportToQB.PerformClick())
        Assert.Equal("Please, select bill(s) to export", Ui.Messages.Single())

        Assert.Empty(QB("Bill"))
        ' No ExportedDate shows that neither refused run wrote to FileTrac.
        Assert.Null(FT(DataFile, "Bill", "LogID", "402").Attribute("ExportedDate"))
    End Sub
End Class
