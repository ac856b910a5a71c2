Imports System.Xml.Linq
Imports System.Drawing

Public Class InvoiceTests
    Inherits Harness

    ''' <summary>The invoice screen of a logged-in company, its list shown.</summary>
    Friend Shared Function OpenInvoices(ByVal companyID As String) As frmMain
        ' Shows the screen modelessly and clicks Show Invoices inside Run. The list is then
        ' loaded, and any message box on the way answered, before the test ticks rows.
        Login(companyID)
        Dim frm As New frmMain
        frm.Show()
        Ui.Run(Sub() frm.btnShowInvoices.PerformClick())
        Return frm
    End Function

    Friend Shared Function Listed(ByVal frm As frmMain) As List(Of String)
        ' Returns the numbers in grid order; callers that compare sets sort them first.
        Return frm.dgInv.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("InvoiceNumber").Value)).ToList()
    End Function

    ''' <summary>
    ''' Only ticks: rows already ticked stay ticked, and numbers not in the grid are ignored.
    ''' </summary>
    Friend Shared Sub Tick(ByVal frm As frmMain, ByVal ParamArray numbers() As String)
        For Each r As DataGridViewRow In frm.dgInv.Rows
            If numbers.Contains(CStr(r.Cells("InvoiceNumber").Value)) Then r.Cells("Sel").Value = True
        Next
    End Sub

    ''' <summary>
    ''' Reads the company file afresh on each call, so it sees what the last export wrote.
    ''' </summary>
    Friend Shared Function QBCompany() As XElement
        Return XDocument.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "QBCompany.xml")).Root
    End Function

    ''' <summary>Puts what an earlier run left in QuickBooks into the company file.</summary>
    Friend Shared Sub AddToQBCompany(ByVal ParamArray objects() As XElement)
        ' Appends to the file that the harness copies from its seed for each test, so it must run
        ' before the screen opens.
        Dim qb As XElement = QBCompany()
        qb.Add(objects)
        qb.Save(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "QBCompany.xml"))
    End Sub

    ''' <summary>In a dialog's handler: clicks a button whose message box the dialog shows, then,
    ''' once it is answered, the other.</summary>
    Friend Shared Sub ClickAfterItsMessage(ByVal f As Form, ByVal first As Button, ByVal following As Button)
        ' The handler runs again each time the dialog is back on top, so Tag keeps the message
        ' count from before the first click. The second button is clicked only once a new message
        ' has been recorded; calls in between do nothing.
        If f.Tag Is Nothing Then
            f.Tag = Ui.Messages.Count
            first.PerformClick()
        ElseIf Ui.Messages.Count > CInt(f.Tag) Then
            following.PerformClick()
        End If
    End Sub

    Private Function FileTrac(ByVal table As String, ByVal key As String, ByVal value As String) As XElement
        ' Single fails the test when no row, or more than one, has that key.
        Return XDocument.Load(DataFile).Root.Elements(table).Single(Function(e) CStr(e.Attribute(key)) = value)
    End Function

    <Fact>
    Public Sub ExportAddsInvoicesAndPaymentsMapsCustomersAndItemsAndReportsBack()
        ' With AutoRefreshInvoiceList the list reloads after the export, which the list assert
        ' below relies on.
        Global.VELDERIO.My.Settings.AutoRefreshInvoiceList = True
        ' A sales rep is put into QB. The first invoice must reference it, and the other must have
        ' no SalesRepRef.
        AddToQBCompany(<SalesRep><ListID>30-1700000000</ListID><EditSequence>1</EditSequence><Initial>JC</Initial><IsActive>true</IsActive></SalesRep>)
        Dim frm As frmMain = OpenInvoices("1")
        Tick(frm, "AC-26-1001", "HM-26-0871")
        Dim items As New List(Of String)
        ' The first invoice's customer is mapped to the first QB customer after the list is
        ' fetched; any other customer is added new.
        Ui.Answer(Of frmCustMapping)(Sub(f)
                                         If f.txtFileTracCustName.Text = "Acme Insurance" Then
                                             f.btnGetCustomers.PerformClick()
                                             f.cmbQBCustName.SelectedIndex = 0
                                             f.btnMap.PerformClick()
                                         Else
                                             f.btnAddNew.PerformClick()
                                         End If
                                     End Sub)
        ' Records each item the service item dialog asks for and puts it on the first account.
        Ui.Answer(Of frmServiceItem)(Sub(f)
                                         items.Add(f.txtItemName.Text)
                                         f.cmbQBAccount.SelectedIndex = 0
                                         f.btnAdd.PerformClick()
                                     End Sub)
        Ui.Run(Sub() frm.btnExportToQB.PerformClick())

        Assert.Equal({"Invoices exported successfully."}, Ui.Messages.ToArray)
        ' One item dialog is expected, although the first invoice has two lines.
        Assert.Equal({"Adjusting Fee"}, items)
        Dim qb As XElement = QBCompany()
        Dim acme As XElement = qb.Elements("Invoice").Single(Function(i) i.Element("RefNumber").Value = "261001")
        Dim harbor As XElement = qb.Elements("Invoice").Single(Function(i) i.Element("RefNumber").Value = "260871")
        Dim harborCust As XElement = qb.Elements("Customer").Single(Function(c) c.Element("Name").Value = "Harbor Mutual")
        Assert.Equal("E-1700000000", acme.Element("CustomerRef").Element("ListID").Value)
        Assert.Equal("30-1700000000", acme.Element("SalesRepRef").Element("ListID").Value)
        Assert.Null(harbor.Element("SalesRepRef"))
        Assert.Equal(harborCust.Element("ListID").Value, harbor.Element("CustomerRef").Element("ListID").Value)
        Assert.Equal({"Adjusting Fee", "Mileage"}, acme.Elements("InvoiceLineRet").Select(Function(l) l.Element("ItemRef").Element("FullName").Value))
        ' Both payments must be applied to the second invoice, and the second payment's TxnID must
        ' be written back to payment 503.
        Dim pays As List(Of XElement) = qb.Elements("ReceivePayment").ToList()
        Assert.Equal({"300", "310"}, pays.Select(Function(p) p.Element("TotalAmount").Value))
        Assert.All(pays, Sub(p) Assert.Equal(harbor.Element("TxnID").Value, p.Element("AppliedToTxnRet").Element("TxnID").Value))

        Assert.Equal(acme.Element("TxnID").Value, CStr(FileTrac("Invoice", "InvoiceID", "101").Attribute("QBTxnID")))
        Assert.Equal(harbor.Element("TxnID").Value, CStr(FileTrac("Invoice", "InvoiceID", "104").Attribute("QBTxnID")))
        Assert.Equal(pays(1).Element("TxnID").Value, CStr(FileTrac("Payment", "PayID", "503").Attribute("QBTxnID")))
        Assert.Equal("E-1700000000", CStr(FileTrac("Client", "CompanyName", "Acme Insurance").Attribute("QBListID")))
        Assert.Equal(harborCust.Element("ListID").Value, CStr(FileTrac("Client", "CompanyName", "Harbor Mutual|Region 2").Attribute("QBListID")))
        ' After the refresh, only the unticked invoices remain.
        Assert.Equal({"AC-26-1002", "HM-26-0950"}, Listed(frm).OrderBy(Function(s) s))

        Assert.Contains("Invoice: AC-26-1001 (261001) saved successfully", File.ReadAllText(General.LogFileName))
        Dim report As String = File.ReadAllText(General.ReportFileName)
        Assert.Contains("Invoice Number: " & vbTab & "HM-26-0871", report)
        Assert.Contains("Check No.: 88231", report)
    End Sub

    <Fact>
    Public Sub InvoiceExportedBeforeIsModifiedWithItsEditSequenceAndItsChangedPaymentModified()
        ' The CustomerRef is embedded twice; LINQ to XML copies an element that already has a
        ' parent, so each transaction gets its own copy.
        Dim harbor As XElement = <CustomerRef><ListID>80000001-1765000001</ListID><FullName>Harbor Mutual</FullName></CustomerRef>
        ' Invoice 103 and one payment on it are already in QB, with EditSequences 6 and 7.
        AddToQBCompany(<Customer><ListID>80000001-1765000001</ListID><EditSequence>5</EditSequence><Name>Harbor Mutual</Name><FullName>Harbor Mutual</FullName><IsActive>true</IsActive></Customer>,
                    <Invoice><TxnID>1A2B-1765000103</TxnID><EditSequence>6</EditSequence><%= harbor %><RefNumber>260950</RefNumber>
                        <InvoiceLineRet><TxnLineID>9-1</TxnLineID><ItemRef><ListID>13-1700000000</ListID><FullName>Adjusting</FullName></ItemRef><Quantity>1</Quantity><Rate>500</Rate></InvoiceLineRet></Invoice>,
                    <ReceivePayment><TxnID>1A2B-1765000501</TxnID><EditSequence>7</EditSequence><%= harbor %><TxnDate>2026-11-25</TxnDate><RefNumber>88120</RefNumber><TotalAmount>150</TotalAmount>
                        <AppliedToTxnRet><TxnID>1A2B-1765000103</TxnID><PaymentAmount>150</PaymentAmount></AppliedToTxnRet></ReceivePayment>)
        Dim frm As frmMain = OpenInvoices("1")
        Tick(frm, "HM-26-0950")
        Ui.Answer(Of frmServiceItem)(Sub(f)
                                         f.cmbQBAccount.SelectedIndex = 0
                                         f.btnAdd.PerformClick()
                                     End Sub)
        Ui.Run(Sub() frm.btnExportToQB.PerformClick())

        Assert.Equal({"Invoices exported successfully."}, Ui.Messages.ToArray)
        Dim inv As XElement = QBCompany().Elements("Invoice").Single()
        Assert.Equal("1A2B-1765000103", inv.Element("TxnID").Value)
        ' The modify keeps the TxnID, gets a new EditSequence and replaces the lines with the
        ' invoice's current ones.
        Assert.NotEqual("6", inv.Element("EditSequence").Value)
        Assert.Equal({"Field Adjusting", "Photos"}, inv.Elements("InvoiceLineRet").Select(Function(l) l.Element("ItemRef").Element("FullName").Value))
        Dim pay As XElement = QBCompany().Elements("ReceivePayment").Single()
        ' The payment keeps its TxnID and gets the changed total.
        Assert.Equal({"1A2B-1765000501", "200"}, {pay.Element("TxnID").Value, pay.Element("TotalAmount").Value})
        Assert.Equal("0", CStr(FileTrac("Invoice", "InvoiceID", "103").Attribute("Changed")))
        Assert.Contains("Invoice: HM-26-0950 (260950) updated successfully", File.ReadAllText(General.LogFileName))
    End Sub

    <Fact>
    Public Sub TypeBoxNarrowsTheListAndPendingReviewRowsAreGreyAndCannotBeTicked()
        Dim frm As frmMain = OpenInvoices("1")
        ' Widens the date range and the list length, then reloads; the chosen length is kept in
        ' NoOfInvoices.
        frm.dtpFrom.Value = #12/1/2026#
        frm.dtpTo.Value = #12/15/2026#
        frm.cmbLatestInvoices.SelectedItem = "50"
        Ui.Run(Sub() frm.btnShowInvoices.PerformClick())
        Assert.Equal(50, Global.VELDERIO.My.Settings.NoOfInvoices)
        Dim byType As New List(Of String)
        For i As Integer = 0 To 4
            ' Index 0 lists all six loaded invoices, and indexes 1 to 4 each list a subset.
            frm.cmbType.SelectedIndex = i
            byType.Add(String.Join(",", Listed(frm).OrderBy(Function(s) s)))
        Next
        Assert.Equal({"AC-26-1001,AC-26-1002,HM-26-0812,HM-26-0871,HM-26-0950,SC-26-0822", "AC-26-1001,AC-26-1002,SC-26-0822",
                      "HM-26-0871,HM-26-0950", "HM-26-0812", "AC-26-1002"}, byType)

        frm.cmbType.SelectedIndex = 1
        ' AC-26-1002 is pending review: its row is grey, and BeginEdit on its Sel cell must not
        ' tick it.
        Dim pending As DataGridViewRow = frm.dgInv.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells("InvoiceNumber").Value) = "AC-26-1002")
        Assert.Equal(Color.FromArgb(140, 140, 140), pending.DefaultCellStyle.BackColor)
        frm.dgInv.CurrentCell = pending.Cells("Sel")
        frm.dgInv.BeginEdit(False)
        Assert.False(CBool(pending.Cells("Sel").Value))
        ' chkAll ticks every row of the filtered list except the pending one.
        frm.chkAll.Checked = True
        Assert.Equal({False, True, True}, frm.dgInv.Rows.Cast(Of DataGridViewRow).Select(Function(r) CBool(r.Cells("Sel").Value)))
    End Sub

    <Fact>
    Public Sub DateFilterSettingChoosesTheDateTheListIsFilteredOnAndCaptionsTheDateGroup()
        ' Filtering on invoice date lists two invoices here; None hides the date group and lists
        ' all eight.
        Global.VELDERIO.My.Settings.DataFilterOn = DateFilters.InvoiceDate
        Dim frm As frmMain = OpenInvoices("1")
        Assert.Equal("Filter on Invoice Date", frm.gbInvoice.Text)
        Assert.Equal({"AC-26-1001", "AC-26-1002"}, Listed(frm).OrderBy(Function(s) s))

        Global.VELDERIO.My.Settings.DataFilterOn = DateFilters.None
        Global.VELDERIO.My.Settings.AutoRefreshInvoiceList = True
        ' Logs in again and opens a new screen, so the screen starts under the changed settings.
        frm = OpenInvoices("1")
        Assert.False(frm.gbInvoice.Visible)
        Assert.Equal(8, Listed(frm).Count)
    End Sub

    <Fact>
    Public Sub MarkAsExportedTakesTickedInvoicesOffTheListWithoutQuickBooksOnlyWhenConfirmed()
        Global.VELDERIO.My.Settings.AutoRefreshInvoiceList = True
        Dim frm As frmMain = OpenInvoices("1")
        Tick(frm, "AC-26-1001", "HM-26-0950")
        ' No declines the confirmation: nothing leaves the list and no ExportedDate is written.
        Ui.MessageAnswer = DialogResult.No
        Ui.Run(Sub() frm.btnMarkAsExported.PerformClick())
        Assert.Equal(4, Listed(frm).Count)
        Assert.Null(FileTrac("Invoice", "InvoiceID", "101").Attribute("ExportedDate"))

        ' Run has reset MessageAnswer to Yes, so this time the confirmation is accepted.
        Tick(frm, "AC-26-1001", "HM-26-0950")
        Ui.Run(Sub() frm.btnMarkAsExported.PerformClick())
        Assert.StartsWith("Selected invoices will be removed", Ui.Messages.Single())
        Assert.Equal({"AC-26-1002", "HM-26-0871"}, Listed(frm).OrderBy(Function(s) s))
        ' Marking sets ExportedDate without any QB transaction. Invoice 103 keeps the TxnID it
        ' already had and has Changed reset to 0.
        Assert.NotNull(FileTrac("Invoice", "InvoiceID", "101").Attribute("ExportedDate"))
        Assert.Null(FileTrac("Invoice", "InvoiceID", "101").Attribute("QBTxnID"))
        Assert.Equal({"1A2B-1765000103", "0"}, {CStr(FileTrac("Invoice", "InvoiceID", "103").Attribute("QBTxnID")), CStr(FileTrac("Invoice", "InvoiceID", "103").Attribute("Changed"))})
        Assert.Empty(QBCompany().Elements("Invoice"))
    End Sub

    <Fact>
    Public Sub NothingTickedIsRefusedAndSkippedMappingOrItemLeavesTheInvoiceUnexportedAndOffersTheLog()
        Dim frm As frmMain = OpenInvoices("1")
        ' With nothing ticked, the export stops at its first message.
        Ui.Run(Sub() frm.btnExportToQB.PerformClick())
        Assert.Equal({"Please, select invoice(s) to export"}, Ui.Messages.ToArray)

        Tick(frm, "AC-26-1001", "HM-26-0871")
        ' The first customer's dialog gets Map with nothing chosen, then Cancel; other customers
        ' are added new. Item dialogs likewise get Add without an account, then Cancel.
        Ui.Answer(Of frmCustMapping)(Sub(f)
                                         If f.txtFileTracCustName.Text = "Acme Insurance" Then
                                             ClickAfterItsMessage(f, f.btnMap, f.btnCancel)
                                         Else
                                             f.btnAddNew.PerformClick()
                                         End If
                                     End Sub)
        Ui.Answer(Of frmServiceItem)(Sub(f)
                                         ClickAfterItsMessage(f, f.btnAdd, f.btnCancel)
                                     End Sub)
        Ui.Run(Sub() frm.btnExportToQB.PerformClick())

        Assert.Equal({"Please, select QuickBooks customer", "Please, select QuickBooks income account"}, Ui.Messages.Take(2))
        Assert.StartsWith("There were some errors", Ui.Messages(2))
        ' MessageAnswer stays at Yes here, so the error question is accepted and the log viewer it
        ' opens can be read. The other error tests answer No.
        Dim log As String = Application.OpenForms.OfType(Of frmLogViewer).Single().txtLog.Text
        Assert.Contains("User has cancelled to add customer 'Acme Insurance'", log)
        Assert.Contains("User has cancelled to add service 'Adjusting Fee'", log)
        Assert.Empty(QBCompany().Elements("Invoice"))
        Assert.Null(FileTrac("Invoice", "InvoiceID", "101").Attribute("ExportedDate"))
        ' Invoice 104 was not exported, so it keeps Changed at 1.
        Assert.Equal("1", CStr(FileTrac("Invoice", "InvoiceID", "104").Attribute("Changed")))
    End Sub

    <Fact>
    Public Sub ClassCodeMappingCancelledSkipsTheInvoiceAndMappedIsUsedAndSentBack()
        ' Mode 2 is the class-code mode that the later theory also uses. Filtering on invoice date
        ' from the start of the year brings SC-26-0310 into the list beside SC-26-0822.
        Global.VELDERIO.My.Settings.UseFileCodeAsClassCodeNew = 2
        Global.VELDERIO.My.Settings.DataFilterOn = DateFilters.InvoiceDate
        Dim frm As frmMain = OpenInvoices("1")
        frm.dtpFrom.Value = #1/1/2026#
        Ui.Run(Sub() frm.btnShowInvoices.PerformClick())
        Tick(frm, "SC-26-0822", "SC-26-0310")
        Dim asked As Integer = 0
        Ui.Answer(Of frmCustMapping)(Sub(f) f.btnAddNew.PerformClick())
        Ui.Answer(Of frmServiceItem)(Sub(f)
                                         f.cmbQBAccount.SelectedIndex = 0
                                         f.btnAdd.PerformClick()
                                     End Sub)
        ' The first class dialog is cancelled, and the second maps to the class found by exact
        ' name CD. Only one invoice may then reach QB, with that class, and the mapping must be
        ' written back to class code SC.
        Ui.Answer(Of frmClassMapping)(Sub(f)
                                          asked += 1
                                          If asked = 1 Then
                                              f.btnCancel.PerformClick()
                                          Else
                                              f.cmbQBCustName.SelectedIndex = f.cmbQBCustName.FindStringExact("CD")
                                              f.btnMap.PerformClick()
                                          End If
                                      End Sub)
        Ui.Run(Sub() frm.btnExportToQB.PerformClick())

        Assert.Equal(2, asked)
        Assert.Equal("1B-1700000000", QBCompany().Elements("Invoice").Single().Element("ClassRef").Element("ListID").Value)
        Assert.Equal("1B-1700000000", CStr(FileTrac("ClassCode", "ClassCode", "SC").Attribute("QBListID")))
        Assert.Contains("User has cancelled to add class code 'SC'", File.ReadAllText(General.LogFileName))
    End Sub

    ''' <summary>Exports the ticked invoices listed since November, Harbor Mutual being in QuickBooks
    ''' and each new item put on the first income account; with inQB, invoice 7 (109) is in
    ''' QuickBooks already. Returns the items asked for.</summary>
    Private Function ExportHarbor(ByVal inQB As Boolean, ByVal ParamArray numbers() As String) As List(Of String)
        ' Puts the invoices' customer into QB on every call. With inQB, invoice 109 (RefNumber
        ' 260007) also goes in, with EditSequence 6 and one line.
        AddToQBCompany(<Customer><ListID>80000001-1765000001</ListID><EditSequence>5</EditSequence><Name>Harbor Mutual</Name><FullName>Harbor Mutual</FullName><IsActive>true</IsActive></Customer>)
        If inQB Then AddToQBCompany(<Invoice><TxnID>1A2B-1765000109</TxnID><EditSequence>6</EditSequence><CustomerRef><ListID>80000001-1765000001</ListID><FullName>Harbor Mutual</FullName></CustomerRef><RefNumber>260007</RefNumber>
                                        <InvoiceLineRet><TxnLineID>9-1</TxnLineID><ItemRef><ListID>13-1700000000</ListID><FullName>Adjusting</FullName></ItemRef><Quantity>1</Quantity><Rate>150</Rate></InvoiceLineRet></Invoice>)
        Dim frm As frmMain = OpenInvoices("1")
        ' Moves the start of the range back so that invoice 7 is listed, then reloads.
        frm.dtpFrom.Value = #11/1/2026#
        Ui.Run(Sub() frm.btnShowInvoices.PerformClick())
        Tick(frm, numbers)
        Dim items As New List(Of String)
        Ui.Answer(Of frmServiceItem)(Sub(f)
                                         items.Add(f.txtItemName.Text)
                                         f.cmbQBAccount.SelectedIndex = 0
                                         f.btnAdd.PerformClick()
                                     End Sub)
        Ui.Run(Sub() frm.btnExportToQB.PerformClick())
        Return items
    End Function

    <Theory, InlineData(False), InlineData(True)>
    Public Sub LineWithoutDescriptionGetsItsNewItemAddedAndTheInvoiceAddedOrModified(ByVal inQB As Boolean)
        Assert.Equal({"Re-inspection"}, ExportHarbor(inQB, "7"))
        Assert.Equal({"Invoices exported successfully."}, Ui.Messages.ToArray)
        Dim inv As XElement = QBCompany().Elements("Invoice").Single()
        ' Without inQB the invoice is added with a new TxnID; with it, the existing one is
        ' modified. Either way its single line gets the new item asked for.
        Assert.Equal(inQB, inv.Element("TxnID").Value = "1A2B-1765000109")
        Assert.Equal({"Re-inspection"}, inv.Elements("InvoiceLineRet").Select(Function(l) l.Element("ItemRef").Element("FullName").Value))
    End Sub

    <Theory, InlineData(False), InlineData(True)>
    Public Sub ClassCodeModeTwoStopsAnInvoiceNumberShorterThanTheCodeRatherThanExportItWithTheClassBefore(ByVal inQB As Boolean)
        Global.VELDERIO.My.Settings.UseFileCodeAsClassCodeNew = 2
        ' Invoice number 7 is shorter than the class code, so its export must fail with its own
        ' message, while HM-26-0950 is exported with its class.
        ExportHarbor(inQB, "HM-26-0950", "7")
        Assert.StartsWith("While exporting invoice: 7...", Ui.Messages.First())
        Assert.StartsWith("There were some errors", Ui.Messages.Last())
        Dim qb As XElement = QBCompany()
        Assert.Equal("80000032-1765000001", qb.Elements("Invoice").Single(Function(i) i.Element("RefNumber").Value = "260950").Element("ClassRef").Element("ListID").Value)
        ' Invoice 7 is neither added nor modified, so it has no class, least of all the one before.
        Assert.Equal(If(inQB, {"6 "}, New String() {}), qb.Elements("Invoice").Where(Function(i) i.Element("RefNumber").Value = "260007").Select(Function(i) i.Element("EditSequence").Value & " " & CStr(i.Element("ClassRef")?.Element("ListID"))))
        ' Invoice 109 stays Changed, and its failure is logged.
        Assert.Equal("1", CStr(FileTrac("Invoice", "InvoiceID", "109").Attribute("Changed")))
        Assert.Contains("Failed to export invoice '7'.", File.ReadAllText(General.LogFileName))
    End Sub

    <Fact>
    Public Sub CustomerJobIsAddedUnderTheInvoiceCustomerPastATopLevelCustomerOfTheSameName()
        Global.VELDERIO.My.Settings.UseCustomerJob = True
        ' A top-level customer already carries the invoice number as its name. The job must still
        ' be created under the invoice's customer, with the full name Customer:Invoice, and the
        ' invoice must point at the job rather than at that customer.
        AddToQBCompany(<Customer><ListID>40-1700000000</ListID><EditSequence>1</EditSequence><Name>HM-26-0950</Name><FullName>HM-26-0950</FullName><IsActive>true</IsActive></Customer>)
        ExportHarbor(False, "HM-26-0950")
        Assert.Equal({"Invoices exported successfully."}, Ui.Messages.ToArray)
        Dim qb As XElement = QBCompany()
        Dim job As XElement = qb.Elements("Customer").Single(Function(c) c.Element("FullName").Value = "Harbor Mutual:HM-26-0950")
        Assert.Equal(job.Element("ListID").Value, qb.Elements("Invoice").Single().Element("CustomerRef").Element("ListID").Value)
    End Sub
End Class
