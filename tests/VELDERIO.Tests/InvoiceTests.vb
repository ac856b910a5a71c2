Imports System.Xml.Linq

Public Class InvoiceTests
    Inherits Harness

    ''' <summary>The invoice screen of a logged-in company, its list shown.</summary>
    Friend Shared Function OpenInvoices(ByVal companyID As String) As frmMain
        Login(companyID)
        Dim frm As New frmMain
        frm.Show()
        Ui.Run(Sub() frm.btnShowInvoices.PerformClick())
        Return frm
    End Function

    Friend Shared Function Listed(ByVal frm As frmMain) As List(Of String)
        Return frm.dgInv.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("InvoiceNumber").Value)).ToList()
    End Function

    Friend Shared Sub Tick(ByVal frm As frmMain, ByVal ParamArray numbers() As String)
        For Each r As DataGridViewRow In frm.dgInv.Rows
            If numbers.Contains(CStr(r.Cells("InvoiceNumber").Value)) Then r.Cells("Sel").Value = True
        Next
    End Sub

    Friend Shared Function QBCompany() As XElement
        Return XDocument.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "QBCompany.xml")).Root
    End Function

    Private Function FileTrac(ByVal table As String, ByVal key As String, ByVal value As String) As XElement
        Return XDocument.Load(DataFile).Root.Elements(table).Single(Function(e) CStr(e.Attribute(key)) = value)
    End Function

    <Fact>
    Public Sub ExportAddsInvoicesAndPaymentsMapsCustomersAndItemsAndReportsBack()
        Global.VELDERIO.My.Settings.AutoRefreshInvoiceList = True
        Dim frm As frmMain = OpenInvoices("1")
        Tick(frm, "AC-26-1001", "HM-26-0871")
        Dim items As New List(Of String)
        Ui.Answer(Of frmCustMapping)(Sub(f)
                                         If f.txtFileTracCustName.Text = "Acme Insurance" Then
                                             f.btnGetCustomers.PerformClick()
                                             f.cmbQBCustName.SelectedIndex = 0
                                             f.btnMap.PerformClick()
                                         Else
                                             f.btnAddNew.PerformClick()
                                         End If
                                     End Sub)
        Ui.Answer(Of frmServiceItem)(Sub(f)
                                         items.Add(f.txtItemName.Text)
                                         f.cmbQBAccount.SelectedIndex = 0
                                         f.btnAdd.PerformClick()
                                     End Sub)
        Ui.Run(Sub() frm.btnExportToQB.PerformClick())

        Assert.Equal({"Invoices exported successfully."}, Ui.Messages.ToArray)
        Assert.Equal({"Adjusting Fee"}, items)
        Dim qb As XElement = QBCompany()
        Dim acme As XElement = qb.Elements("Invoice").Single(Function(i) i.Element("RefNumber").Value = "261001")
        Dim harbor As XElement = qb.Elements("Invoice").Single(Function(i) i.Element("RefNumber").Value = "260871")
        Dim harborCust As XElement = qb.Elements("Customer").Single(Function(c) c.Element("Name").Value = "Harbor Mutual")
        Assert.Equal("E-1700000000", acme.Element("CustomerRef").Element("ListID").Value)
        Assert.Equal(harborCust.Element("ListID").Value, harbor.Element("CustomerRef").Element("ListID").Value)
        Assert.Equal({"Adjusting Fee", "Mileage"}, acme.Elements("InvoiceLineRet").Select(Function(l) l.Element("ItemRef").Element("FullName").Value))
        Dim pays As List(Of XElement) = qb.Elements("ReceivePayment").ToList()
        Assert.Equal({"300", "310"}, pays.Select(Function(p) p.Element("TotalAmount").Value))
        Assert.All(pays, Sub(p) Assert.Equal(harbor.Element("TxnID").Value, p.Element("AppliedToTxnRet").Element("TxnID").Value))

        Assert.Equal(acme.Element("TxnID").Value, CStr(FileTrac("Invoice", "InvoiceID", "101").Attribute("QBTxnID")))
        Assert.Equal(harbor.Element("TxnID").Value, CStr(FileTrac("Invoice", "InvoiceID", "104").Attribute("QBTxnID")))
        Assert.Equal(pays(1).Element("TxnID").Value, CStr(FileTrac("Payment", "PayID", "503").Attribute("QBTxnID")))
        Assert.Equal("E-1700000000", CStr(FileTrac("Client", "CompanyName", "Acme Insurance").Attribute("QBListID")))
        Assert.Equal(harborCust.Element("ListID").Value, CStr(FileTrac("Client", "CompanyName", "Harbor Mutual|Region 2").Attribute("QBListID")))
        Assert.Equal({"AC-26-1002", "HM-26-0950"}, Listed(frm).OrderBy(Function(s) s))

        Assert.Contains("Invoice: AC-26-1001 (261001) saved successfully", File.ReadAllText(General.LogFileName))
        Dim report As String = File.ReadAllText(General.ReportFileName)
        Assert.Contains("Invoice Number: " & vbTab & "HM-26-0871", report)
        Assert.Contains("Check No.: 88231", report)
    End Sub
End Class
