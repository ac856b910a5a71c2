Imports System.Xml.Linq

''' <summary>
''' Exercises the bill list (frmBillList) against the QuickBooks store and the data file. Open logs
''' in to a company and shows the list; tests then choose expense and bank accounts, tick rows by
''' PayoutID with Tick and click a button, with Ui.Answer filling in each vendor-mapping dialog that
''' appears. Results are read back from QuickBooks through QB, QBTxn and Ref, from the data file
''' through FT, and from the grid through Listed. The paid/unpaid filter is kept between opens of
''' the list, so one test relies on the choice made before closing.
''' </summary>
Public Class PayoutBillTests
    Inherits Harness

    Private Shared Function Open(Optional ByVal company As String = "1") As frmBillList
        Login(company)
        Dim frm As New frmBillList
        Ui.Run(Sub() frm.Show())
        Return frm
    End Function

    <Fact>
    Public Sub ExportsPaidBillWithItsPaymentAndUnpaidBillAloneAndUpdatesFileTrac()
        Dim frm As frmBillList = Open()
        frm.cmbAcc.SelectedValue = "7-1700000000"
        frm.cmbBankAcct.SelectedValue = "5-1700000000"
        ' Ticks the Sel cell of the rows whose PayoutID is 601 and 602.
        Tick(frm.dgInv, "Sel", "PayoutID", 601, 602)
        Dim names As New List(Of String)
        Ui.Answer(Of frmVendorMapping)(Sub(f)
                                           names.Add(f.txtFileTracVendName.Text)
                                           ' The mapping dialog appears once per unmapped vendor:
                                           ' the first (JohnCarter) is mapped to existing vendor
                                           ' 11-1700000000, the later one (MariaLopez) is added as
                                           ' a new vendor.
                                           If names.Count = 1 Then f.cmbQBVendName.SelectedValue = "11-1700000000" : f.btnMap.PerformClick() Else f.btnAdd.PerformClick()
                                       End Sub)
        Ui.Run(Sub() frm.btnExportToQB.PerformClick())

        Assert.Equal("Bills exported successfully.", Ui.Messages.Single())
        Assert.Equal({"JohnCarter", "MariaLopez"}, names)
        Dim paid As XElement = QBTxn("Bill", "601")
        Assert.Equal("11-1700000000", Ref(paid, "VendorRef"))
        Assert.Equal("7-1700000000", Ref(paid, "AccountRef"))
        ' Paid bill 601 also gets a BillPaymentCheck, found by reference 7001, which applies 640
        ' to the bill's own TxnID and draws on the chosen bank account.
        Dim payment As XElement = QBTxn("BillPaymentCheck", "7001")
        Assert.Equal("5-1700000000", Ref(payment, "BankAccountRef"))
        Assert.Equal(CStr(paid.Element("TxnID")), CStr(payment.Descendants("AppliedToTxnRet").Single().Element("TxnID")))
        Assert.Equal("640", CStr(payment.Descendants("PaymentAmount").Single()))
        Dim unpaid As XElement = QBTxn("Bill", "602")
        Assert.Equal("410.25", CStr(unpaid.Descendants("Amount").Single()))
        ' Unpaid bill 602 gets only its bill, with amount 410.25, so there is exactly one payment
        ' in all.
        Assert.Single(QB("BillPaymentCheck"))

        ' The data file keeps both QuickBooks IDs on row 601 and only the bill ID on row 602.
        ' Adjuster 12 gets the ListID of the vendor added for it.
        Dim row As XElement = FT(DataFile, "Payout", "PayoutID", "601")
        Assert.Equal({CStr(paid.Element("TxnID")), CStr(payment.Element("TxnID"))}, {CStr(row.Attribute("QBTxnID")), CStr(row.Attribute("QBPayTxnID"))})
        row = FT(DataFile, "Payout", "PayoutID", "602")
        Assert.Equal(CStr(unpaid.Element("TxnID")), CStr(row.Attribute("QBTxnID")))
        Assert.Null(row.Attribute("QBPayTxnID"))
        Assert.Equal(Ref(unpaid, "VendorRef"), CStr(FT(DataFile, "Adjuster", "AdjID", "12").Attribute("VendorQBListID")))
        ' Exported rows leave the grid, leaving 603 and 605.
        Assert.Equal({603, 605}, Listed(frm.dgInv, "PayoutID"))
    End Sub

    <Fact>
    Public Sub PaidUnpaidAndBothShowByPaidDateAndTheChoiceIsKept()
        Dim frm As frmBillList = Open()
        ' The first open lists all four rows, with the ID column hidden.
        Assert.Equal({601, 602, 603, 605}, Listed(frm.dgInv, "PayoutID"))
        Assert.False(frm.dgInv.Columns("payoutID").Visible)
        ' Checking a radio button filters the grid at once: unpaid gives 602, paid gives 601, 603
        ' and 605.
        frm.rbUnpaid.Checked = True
        Assert.Equal({602}, Listed(frm.dgInv, "PayoutID"))
        frm.rbPaid.Checked = True
        Assert.Equal({601, 603, 605}, Listed(frm.dgInv, "PayoutID"))
        frm.Close()

        frm = Open()
        ' Reopening restores the Paid choice, and Refresh keeps the same filter.
        Assert.True(frm.rbPaid.Checked)
        Assert.Equal({601, 603, 605}, Listed(frm.dgInv, "PayoutID"))
        Ui.Run(Sub() frm.btnRefresh.PerformClick())
        Assert.Equal({601, 603, 605}, Listed(frm.dgInv, "PayoutID"))
    End Sub

    <Fact>
    Public Sub ReExportDeletesTheOldBillAndPaymentAndAddsThemAgain()
        ' QuickBooks already holds bill 605 and payment 6990 with the IDs that row 605 stores in
        ' the data file, so this export counts as a re-export.
        AddToQB("<Bill><TxnID>1A2B-1765000605</TxnID><EditSequence>1</EditSequence><RefNumber>605</RefNumber></Bill>")
        AddToQB("<BillPaymentCheck><TxnID>1A2B-1765000615</TxnID><EditSequence>1</EditSequence><RefNumber>6990</RefNumber></BillPaymentCheck>")
        Dim frm As frmBillList = Open()
        frm.cmbAcc.SelectedValue = "8-1700000000"
        frm.cmbBankAcct.SelectedValue = "6-1700000000"
        Tick(frm.dgInv, "Sel", "PayoutID", 605)
        Ui.Answer(Of frmVendorMapping)(Sub(f)
                                           f.cmbQBVendName.SelectedValue = "12-1700000000"
                                           f.btnMap.PerformClick()
                                       End Sub)
        Ui.Run(Sub() frm.btnExportToQB.PerformClick())

        Assert.Equal("Bills exported successfully.", Ui.Messages.Single())
        Dim bill As XElement = QBTxn("Bill", "605")
        Dim payment As XElement = QBTxn("BillPaymentCheck", "6990")
        ' New TxnIDs prove the old records were deleted and added again. The row then stores the
        ' new IDs with Changed reset to 0.
        Assert.NotEqual("1A2B-1765000605", CStr(bill.Element("TxnID")))
        Assert.NotEqual("1A2B-1765000615", CStr(payment.Element("TxnID")))
        Assert.Equal("6-1700000000", Ref(payment, "BankAccountRef"))
        Dim row As XElement = FT(DataFile, "Payout", "PayoutID", "605")
        Assert.Equal({CStr(bill.Element("TxnID")), CStr(payment.Element("TxnID")), "0"}, {CStr(row.Attribute("QBTxnID")), CStr(row.Attribute("QBPayTxnID")), CStr(row.Attribute("Changed"))})
    End Sub

    <Fact>
    Public Sub MarkAsExportedOnlyAfterYesKeepsTheIDsAndLeavesQuickBooksAlone()
        Dim frm As frmBillList = Open()
        Tick(frm.dgInv, "Sel", "PayoutID", 603, 605)
        ' With No as the answer, the click marks nothing: row 603 gets no ExportedDate.
        Ui.MessageAnswer = DialogResult.No
        Ui.Run(Sub() frm.btnMarkAsExported.PerformClick())
        Assert.Null(FT(DataFile, "Payout", "PayoutID", "603").Attribute("ExportedDate"))

        Ui.Run(Sub() frm.btnMarkAsExported.PerformClick())
        ' The second click must leave exactly one message, which starts with the removal warning.
        Assert.StartsWith("Selected bills will be removed", Ui.Messages.Single())
        Assert.NotNull(FT(DataFile, "Payout", "PayoutID", "603").Attribute("ExportedDate"))
        ' Marking sets ExportedDate without inventing a QuickBooks ID for 603. It keeps 605's
        ' earlier IDs with Changed 0, adds no bill to QuickBooks and removes both rows from the
        ' grid.
        Assert.Null(FT(DataFile, "Payout", "PayoutID", "603").Attribute("QBTxnID"))
        Dim row As XElement = FT(DataFile, "Payout", "PayoutID", "605")
        Assert.Equal({"1A2B-1765000605", "1A2B-1765000615", "0"}, {CStr(row.Attribute("QBTxnID")), CStr(row.Attribute("QBPayTxnID")), CStr(row.Attribute("Changed"))})
        Assert.Equal({601, 602}, Listed(frm.dgInv, "PayoutID"))
        Assert.Empty(QB("Bill"))
    End Sub

    <Fact>
    Public Sub PaidBillWithoutCheckNumberGetsItsPaymentWithAnEmptyReference()
        ' Company 1400 holds payout 613, a paid bill without a check number. FT therefore takes
        ' the company as a fifth argument.
        Dim frm As frmBillList = Open("1400")
        frm.cmbAcc.SelectedValue = "7-1700000000"
        frm.cmbBankAcct.SelectedValue = "5-1700000000"
        Tick(frm.dgInv, "Sel", "PayoutID", 613)
        Ui.Answer(Of frmVendorMapping)(Sub(f) f.btnAdd.PerformClick())
        Ui.Run(Sub() frm.btnExportToQB.PerformClick())

        Assert.Equal("Bills exported successfully.", Ui.Messages.Single())
        Dim payment As XElement = QB("BillPaymentCheck").Single()
        ' The payment is still created, with an empty RefNumber, and both IDs are stored on the
        ' row.
        Assert.Equal("", CStr(payment.Element("RefNumber")))
        Dim row As XElement = FT(DataFile, "Payout", "PayoutID", "613", "1400")
        Assert.Equal({CStr(QBTxn("Bill", "613").Element("TxnID")), CStr(payment.Element("TxnID"))}, {CStr(row.Attribute("QBTxnID")), CStr(row.Attribute("QBPayTxnID"))})
    End Sub

    <Fact>
    Public Sub MissingAccountOrNoTickedBillIsRefusedAndChangesNothing()
        ' Checks run in a fixed order: expense account, then bank account, then at least one
        ' ticked row; each refusal leaves one message.
        Dim frm As frmBillList = Open()
        Tick(frm.dgInv, "Sel", "PayoutID", 601)
        Ui.Run(Sub() frm.btnExportToQB.PerformClick())
        Assert.Equal("Select expence accounts....", Ui.Messages.Single())

        frm.cmbAcc.SelectedValue = "7-1700000000"
        Ui.Run(Sub() frm.btnExportToQB.PerformClick())
        Assert.Equal("Select bank accounts....", Ui.Messages.Single())

        frm.cmbBankAcct.SelectedValue = "5-1700000000"
        ' Unticks row 0 (601, the only ticked row), so nothing is selected.
        frm.dgInv.Rows(0).Cells("Sel").Value = False
        Ui.Run(Sub() frm.btnExportToQB.PerformClick())
        Assert.Equal("Please, select bill(s) to export", Ui.Messages.Single())

        ' After all three refusals, QuickBooks has no bill and row 601 is not marked exported.
        Assert.Empty(QB("Bill"))
        Assert.Null(FT(DataFile, "Payout", "PayoutID", "601").Attribute("ExportedDate"))
    End Sub
End Class
