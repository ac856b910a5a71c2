Imports System.Xml.Linq

''' <summary>
''' The invoice export of frmMain for the company codes with their own routines (1400/1904, 17024,
''' 12992, 11858) and for QuickBooks Online (clsQuickBooksOE), against both stand-ins.
''' </summary>
Public Class AcidExportTests
    Inherits Harness

    ''' <summary>
    ''' Every helper reloads this file from disk on each call, so assertions see what the export
    ''' wrote, and anything put in with InQuickBooks must be saved before Export runs.
    ''' </summary>
    Private Shared ReadOnly CompanyFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "QBCompany.xml")

    ''' <summary>
    ''' Logs in, opens the invoice screen and shows the invoices updated this year.
    ''' </summary>
    Private Shared Function Open(ByVal company As String) As frmMain
        ' Login runs before frmMain is built, and the from-date is set before the show click, so
        ' the first list shown is already filtered by it.
        Login(company)
        Dim frm As New frmMain
        frm.Show()
        frm.dtpFrom.Value = #1/1/2026#
        Ui.Run(Sub() frm.btnShowInvoices.PerformClick())
        Return frm
    End Function

    ''' <summary>
    ''' Ticks the given invoices and exports them, answering the dialogs as a user who adds the
    ''' customer, posts a new item to the first income account and maps the adjuster to the item
    ''' named (or cancels when it is Nothing).
    ''' </summary>
    Private Shared Sub Export(ByVal frm As frmMain, ByVal adjusterItem As String, ByVal ParamArray ids() As Integer)
        ' Only rows whose InvoiceID is among ids are ticked; rows ticked earlier stay ticked, and
        ' an id missing from the grid is ignored without error.
        For Each row As DataGridViewRow In frm.dgInv.Rows
            If ids.Contains(CInt(row.Cells("InvoiceID").Value)) Then row.Cells("Sel").Value = True
        Next
        ' The dialog answers are set up before the export click on the last line, since the
        ' dialogs open only while that click runs.
        Ui.Answer(Of frmCustMapping)(Sub(f) f.btnAddNew.PerformClick())
        Ui.Answer(Of frmServiceItem)(Sub(f)
                                         ' Index 0 picks the first account in the combo, which is
                                         ' the first income account.
                                         f.cmbQBAccount.SelectedIndex = 0
                                         f.btnAdd.PerformClick()
                                     End Sub)
        Ui.Answer(Of frmServiceAdjuster)(Sub(f)
                                             If adjusterItem Is Nothing Then
                                                 f.btnCancel.PerformClick()
                                             Else
                                                 ' Single throws when no item or more than one item
                                                 ' has that full name, so a misspelt adjusterItem
                                                 ' fails here rather than mapping a different item.
                                                 f.cmbQBServiceItem.SelectedItem = f.cmbQBServiceItem.Items.Cast(Of clsFullNameListID).Single(Function(i) i.FullName = adjusterItem)
                                                 f.btnMap.PerformClick()
                                             End If
                                         End Sub)
        Ui.Run(Sub() frm.btnExportToQB.PerformClick())
    End Sub

    ''' <summary>
    ''' Ids are kept in grid order, and the tests compare that order as well as the contents.
    ''' </summary>
    Private Shared Function Listed(ByVal frm As frmMain) As List(Of Integer)
        Return frm.dgInv.Rows.Cast(Of DataGridViewRow).Select(Function(r) CInt(r.Cells("InvoiceID").Value)).ToList()
    End Function

    ''' <summary>
    ''' Puts what an earlier export left into the test's QuickBooks company.
    ''' </summary>
    Private Shared Sub InQuickBooks(ByVal ParamArray items() As XElement)
        ' The whole file is read, added to and saved, so each call keeps what earlier calls added;
        ' several elements go in with a single save.
        Dim doc As XDocument = XDocument.Load(CompanyFile)
        doc.Root.Add(items)
        doc.Save(CompanyFile)
    End Sub

    Private Shared Function ExportedBefore(ByVal txnID As String) As XElement
        ' A bare invoice holding only TxnID, EditSequence 7 and RefNumber OLD; an export that
        ' updates it replaces these values, so OLD still being there shows that the invoice was
        ' left untouched.
        Return New XElement("Invoice", New XElement("TxnID", txnID), New XElement("EditSequence", "7"), New XElement("RefNumber", "OLD"))
    End Function

    Private Shared Function QB(ByVal kind As String) As List(Of XElement)
        Return XDocument.Load(CompanyFile).Root.Elements(kind).ToList()
    End Function

    Private Shared Function QBInvoice(ByVal txnID As String) As XElement
        ' Single fails when no invoice or several invoices carry the TxnID, so an invoice added
        ' twice also fails here.
        Return QB("Invoice").Single(Function(e) e.Element("TxnID").Value = txnID)
    End Function

    ''' <summary>
    ''' Each line becomes "item quantity amount taxcode", with Amount used when present and Rate
    ''' otherwise; an Adjusting line with quantity 1, amount 400 and tax code Non gives "Adjusting 1
    ''' 400 Non".
    ''' </summary>
    Private Shared Function Lines(ByVal invoice As XElement) As List(Of String)
        Return invoice.Elements("InvoiceLineRet").Select(Function(l) l.Element("ItemRef").Element("FullName").Value & " " & l.Element("Quantity").Value & " " &
                                                                     If(l.Element("Amount"), l.Element("Rate")).Value & " " & l.Element("SalesTaxCodeRef").Element("FullName").Value).ToList()
    End Function

    ''' <summary>
    ''' A row of the FileTrac stand-in's data file.
    ''' </summary>
    Private Function FileTrac(ByVal table As String, ByVal key As String, ByVal value As Integer) As XElement
        ' The attribute is compared as text with value.ToString; CStr of a missing attribute gives
        ' Nothing, so a row without the key never matches.
        Return XDocument.Load(DataFile).Root.Elements(table).Single(Function(e) CStr(e.Attribute(key)) = value.ToString)
    End Function

    <Fact>
    Public Sub Acid1400ExportsOneAdjustingLineNumberedFromTheInvoiceNumber()
        Dim frm As frmMain = Open("1400")
        Export(frm, Nothing, 1401)

        Assert.Equal("Invoices exported successfully.", Ui.Messages.Single())
        Dim txnID As String = CStr(FileTrac("Invoice", "InvoiceID", 1401).Attribute("QBTxnID"))
        Dim inv As XElement = QBInvoice(txnID)
        Assert.Equal({"14026101", "2026-12-03", "MFI-3301", "Ellen Brooks", "Ruth Hall"},
                     {inv.Element("RefNumber").Value, inv.Element("TxnDate").Value, inv.Element("FOB").Value, inv.Element("PONumber").Value, inv.Element("Other").Value})
        ' One adjusting line with quantity 1, amount 400, not taxed.
        Assert.Equal({"Adjusting 1 400 Non"}, Lines(inv))
        ' The line's Other1 is the invoice RefNumber with -A appended.
        Assert.Equal("14026101-A", inv.Element("InvoiceLineRet").Element("Other1").Value)
        ' The customer added through frmCustMapping is the one whose ListID was written back to
        ' client 1400.
        Assert.Equal(inv.Element("CustomerRef").Element("ListID").Value, CStr(FileTrac("Client", "CompanyID", 1400).Attribute("QBListID")))
        ' Showing the list again confirms that the exported invoice is no longer listed.
        Ui.Run(Sub() frm.btnShowInvoices.PerformClick())
        Assert.DoesNotContain(1401, Listed(frm))
    End Sub

    <Fact>
    Public Sub Acid1400ExceptionListInTheTypeBoxExportsAndRefreshes()
        ' The setting is turned on before the form opens, so it holds for the whole test.
        Global.VELDERIO.My.Settings("AutoRefreshInvoiceList") = True
        Dim frm As frmMain = Open("1400")
        ' The third entry of the type box is EXCEPTION; choosing it lists only 1403 and 1404 and
        ' disables the date panel.
        Assert.Equal("EXCEPTION", frm.cmbType.Items(2))
        frm.cmbType.SelectedIndex = 2
        Assert.Equal({1403, 1404}, Listed(frm))
        Assert.False(frm.pnDate.Enabled)

        Export(frm, Nothing, 1403)

        Assert.Equal("14026095", QBInvoice(CStr(FileTrac("Invoice", "InvoiceID", 1403).Attribute("QBTxnID"))).Element("RefNumber").Value)
        ' There is no show click after the export: with AutoRefreshInvoiceList on, the list
        ' already leaves out 1403.
        Assert.Equal({1404}, Listed(frm))
    End Sub

    <Fact>
    Public Sub Acid1904UpdatesAVoidedInvoiceToAZeroLineNumberedByTheClaimFile()
        ' With an invoice already carrying this TxnID, the export of 1902 updates it in place, and
        ' QBInvoice finds exactly one invoice with that id.
        InQuickBooks(ExportedBefore("1A2B-1765001902"))
        Export(Open("1904"), Nothing, 1902)

        Dim inv As XElement = QBInvoice("1A2B-1765001902")
        Assert.Equal({"BLA-26-1710", "2026-08-01", "Omar Haddad"}, {inv.Element("RefNumber").Value, inv.Element("TxnDate").Value, inv.Element("PONumber").Value})
        ' A single zero-quantity, zero-amount line.
        Assert.Equal({"Adjusting 0 0 Non"}, Lines(inv))
        ' Changed on the FileTrac invoice is 0 after the update.
        Assert.Equal("0", CStr(FileTrac("Invoice", "InvoiceID", 1902).Attribute("Changed")))
    End Sub

    <Fact>
    Public Sub Acid17024SplitsStandardAndMileageLinesTaxedByLossState()
        ' Invoice 1701 has no QuickBooks invoice and is added, while 1702 updates the invoice
        ' seeded here.
        InQuickBooks(ExportedBefore("1A2B-1765001702"))
        Export(Open("17024"), Nothing, 1701, 1702)

        Dim added As XElement = QBInvoice(CStr(FileTrac("Invoice", "InvoiceID", 1701).Attribute("QBTxnID")))
        Assert.Equal({"GSC-26-4401", "NH", "Oscar Penn CLAIM#: NCI-2201"}, {added.Element("RefNumber").Value, added.Element("ItemSalesTaxRef").Element("FullName").Value, added.Element("InvoiceLineRet").Element("Desc").Value})
        ' Standard lines carry the Tax code and mileage lines carry Non, while the invoice's sales
        ' tax item is NH.
        Assert.Equal({"STANDARD 3 330 Tax", "Mileage 80 48 Non"}, Lines(added))
        Dim updated As XElement = QBInvoice("1A2B-1765001702")
        Assert.Equal({"STANDARD 2 220 Tax", "Mileage 45 27 Non"}, Lines(updated))
        Assert.Equal("GSC-26-3905", updated.Element("RefNumber").Value)
    End Sub

    <Fact>
    Public Sub Acid12992BillsTheServiceItemMappedToTheAdjusterAndSendsTheMapping()
        Dim frm As frmMain = Open("12992")
        ' The adjuster dialog is answered with Photos, so the line bills Photos and that item's
        ' ListID is saved on adjuster 62.
        Export(frm, "Photos", 1292)

        Dim inv As XElement = QBInvoice(CStr(FileTrac("Invoice", "InvoiceID", 1292).Attribute("QBTxnID")))
        Assert.Equal({"Photos 1 165 Non"}, Lines(inv))
        Assert.Equal({"267002", "RFS-26-7002"}, {inv.Element("RefNumber").Value, inv.Element("PONumber").Value})
        Assert.Equal(QB("ItemService").Single(Function(i) i.Element("Name").Value = "Photos").Element("ListID").Value,
                     CStr(FileTrac("Adjuster", "AdjID", 62).Attribute("QBServiceListID")))
    End Sub

    <Fact>
    Public Sub Acid12992CancelledAdjusterMappingLeavesTheInvoiceUnexported()
        Dim frm As frmMain = Open("12992")
        ' With the mapping cancelled, nothing reaches QuickBooks, no QBTxnID is stored, adjuster
        ' 61 keeps its earlier service ListID, the cancel is logged, and 1291 is still listed.
        Export(frm, Nothing, 1291)

        Assert.Contains("There were some errors", Ui.Messages.Single())
        Assert.Empty(QB("Invoice"))
        Assert.Null(FileTrac("Invoice", "InvoiceID", 1291).Attribute("QBTxnID"))
        Assert.Equal("80000061-1765000001", CStr(FileTrac("Adjuster", "AdjID", 61).Attribute("QBServiceListID")))
        Assert.Contains("User has cancelled to map service item 'Luis Romero'", File.ReadAllText(General.LogFileName))
        Ui.Run(Sub() frm.btnShowInvoices.PerformClick())
        Assert.Contains(1291, Listed(frm))
    End Sub

    <Fact>
    Public Sub Acid11858ShipsViaTheClientAndPaysTheUpdatedInvoice()
        ' Invoice 1181 is added and 1182 updates the seeded invoice; both must point to the same
        ' ship method, and one payment is applied to the updated invoice.
        InQuickBooks(ExportedBefore("1A2B-1765001182"))
        Export(Open("11858"), Nothing, 1181, 1182)

        Dim added As XElement = QBInvoice(CStr(FileTrac("Invoice", "InvoiceID", 1181).Attribute("QBTxnID")))
        Dim updated As XElement = QBInvoice("1A2B-1765001182")
        Assert.Equal({"265101", "HHI-4402", "Rosa Kline"}, {added.Element("RefNumber").Value, added.Element("PONumber").Value, added.Element("FOB").Value})
        Assert.Equal({"264820", "HHI-4371", "Ben Ward"}, {updated.Element("RefNumber").Value, updated.Element("PONumber").Value, updated.Element("FOB").Value})
        ' Name is trimmed before comparing, so a stored name with surrounding spaces still
        ' matches.
        Dim shipVia As XElement = QB("ShipMethod").Single(Function(s) s.Element("Name").Value.Trim = "Heartland Home")
        Assert.Equal(shipVia.Element("ListID").Value, added.Element("ShipMethodRef").Element("ListID").Value)
        Assert.Equal(shipVia.Element("ListID").Value, updated.Element("ShipMethodRef").Element("ListID").Value)
        Assert.Equal({"Adjusting Fee 1 560 Non"}, Lines(updated))
        Dim pay As XElement = QB("ReceivePayment").Single()
        ' The one payment applies 560, the updated invoice's line amount, and its TxnID is stored
        ' on FileTrac payment 505.
        Assert.Equal({"1A2B-1765001182", "560", "4410"}, {pay.Element("AppliedToTxnRet").Element("TxnID").Value, pay.Element("TotalAmount").Value, pay.Element("RefNumber").Value})
        Assert.Equal(pay.Element("TxnID").Value, CStr(FileTrac("Payment", "PayID", 505).Attribute("QBTxnID")))
    End Sub

    <Theory, InlineData("11858", 1181, "265101"), InlineData("11858", 1182, "264820"), InlineData("17024", 1701, ""), InlineData("17024", 1702, "")>
    Public Sub AcidInvoiceWithoutClaimFileIDOrLineDescriptionsIsExported(ByVal company As String, ByVal id As Integer, ByVal refNumber As String)
        ' Removes ClaimFileID and invLineDescription from every element with this InvoiceID,
        ' whatever its table, before the form opens.
        EditFileTrac(Sub(data) data.Elements().Where(Function(e) CStr(e.Attribute("InvoiceID")) = id.ToString).Attributes().Where(Function(a) a.Name = "ClaimFileID" OrElse a.Name = "invLineDescription").Remove())
        ' Both old invoices are seeded in every case, so one setup serves all four data rows.
        InQuickBooks(ExportedBefore("1A2B-1765001182"), ExportedBefore("1A2B-1765001702"))
        Export(Open(company), Nothing, id)

        Assert.Equal("Invoices exported successfully.", Ui.Messages.Single())
        ' For 17024 the expected RefNumber is an empty string.
        Assert.Equal(refNumber, QBInvoice(CStr(FileTrac("Invoice", "InvoiceID", id).Attribute("QBTxnID"))).Element("RefNumber").Value)
    End Sub

    <Theory, InlineData(True), InlineData(False)>
    Public Sub Acid11858ClassMode2SkipsAnInvoiceNumberShorterThanTheClassCode(ByVal update As Boolean)
        Global.VELDERIO.My.Settings("UseFileCodeAsClassCodeNew") = 2
        ' 1182 is exported after 1181 has taken class CV: updated, or added when it has no TxnID.
        EditFileTrac(Sub(data)
                         Dim inv As XElement = data.Elements("Invoice").Single(Function(e) CStr(e.Attribute("InvoiceID")) = "1182")
                         ' InvoiceNumber C is a single character, shorter than the class code CV
                         ' that 1181 receives.
                         inv.SetAttributeValue("InvoiceNumber", "C")
                         If Not update Then inv.SetAttributeValue("QBTxnID", Nothing)
                     End Sub)
        InQuickBooks(ExportedBefore("1A2B-1765001182"))
        Export(Open("11858"), Nothing, 1181, 1182)

        ' Export of C fails in both cases: with update True the seeded invoice keeps RefNumber
        ' OLD, and with update False nothing is added, so only OLD and 1181's 265101 with class CV
        ' exist, in file order.
        Assert.StartsWith("While exporting invoice: C...", Ui.Messages.First())
        ' ?. gives Nothing for an invoice without ClassRef, and Trim drops the trailing space,
        ' leaving just OLD.
        Assert.Equal({"OLD", "265101 CV"}, QB("Invoice").Select(Function(i) (i.Element("RefNumber").Value & " " & i.Element("ClassRef")?.Element("FullName").Value).Trim))
    End Sub

    <Fact>
    Public Sub QboeDeletesAnInvoiceExportedBeforeAndItsPaymentsAndAddsThemAgain()
        ' The edition is set before Open, so the form starts with QBOE.
        Global.VELDERIO.My.Settings("QBEdition") = "QBOE"
        ' The old invoice for 104 plus a payment of 300 applied to it.
        InQuickBooks(ExportedBefore("1A2B-1765000104"),
                     New XElement("ReceivePayment", New XElement("TxnID", "1A2B-1765000502"), New XElement("TotalAmount", "300"),
                                  New XElement("AppliedToTxnRet", New XElement("TxnID", "1A2B-1765000104"), New XElement("PaymentAmount", "300"))))
        Export(Open("1"), Nothing, 101, 104)

        ' The old TxnID is gone, so 104 was deleted and added again under a new TxnID.
        Assert.Empty(QB("Invoice").Where(Function(e) e.Element("TxnID").Value = "1A2B-1765000104"))
        Dim txnID As String = CStr(FileTrac("Invoice", "InvoiceID", 104).Attribute("QBTxnID"))
        Assert.Equal({"Service 1 610"}, QBInvoice(txnID).Elements("InvoiceLineRet").Select(Function(l) l.Element("ItemRef").Element("FullName").Value & " " & l.Element("Quantity").Value & " " & l.Element("Amount").Value))
        Dim pays As List(Of XElement) = QB("ReceivePayment")
        ' The payments are the 300 one added again and a new 310, both applied to the new invoice;
        ' their TxnIDs match FileTrac payments 502 and 503, in that order.
        Assert.Equal({"300", "310"}, pays.Select(Function(p) p.Element("TotalAmount").Value))
        Assert.All(pays, Sub(p) Assert.Equal(txnID, p.Element("AppliedToTxnRet").Element("TxnID").Value))
        Assert.Equal(pays.Select(Function(p) p.Element("TxnID").Value), {502, 503}.Select(Function(id) CStr(FileTrac("Payment", "PayID", id).Attribute("QBTxnID"))))
        ' Skip(1) passes over 101's first line and checks only the expense line.
        Assert.Equal({"Expense 120 78"}, QBInvoice(CStr(FileTrac("Invoice", "InvoiceID", 101).Attribute("QBTxnID"))).Elements("InvoiceLineRet").Skip(1).Select(Function(l) l.Element("ItemRef").Element("FullName").Value & " " & l.Element("Quantity").Value & " " & l.Element("Amount").Value))
    End Sub
End Class
