' Stand-in for the operations of the FileTrac web service that VELDERIO calls through
' VELDERIOWebService.VELDERIOService. Each public method is one SOAP operation; its name and
' parameter names are those of the proxy. The user name and password arrive encrypted by the
' client's clsCryptography and are compared as they arrive.
Imports System.Globalization

Public Class Service

    Private Const InvoiceListSpec As String = "InvoiceID Int32, InvoiceNumber, InvType, CompanyName, InsuredName, ClaimFileID, InvoiceBal Decimal, InvoiceTotal Decimal, " &
        "InvoiceDueDate DateTime, Adjuster, InvoiceDate DateTime, InvoicePendingReview Int32"

#Region " Login and version "

    Public Function AuthenticateUser(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String) As Boolean
        For Each row As DataRow In Rows("Login", CompanyID.Trim)
            If Text(row, "UserName") = UserName AndAlso Text(row, "Password") = Password Then Return True
        Next
        Return False
    End Function

    Public Function GetACIDID(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String) As Integer
        Return CInt(Find("Company", Company(CompanyID, UserName, Password), "CompanyID", CompanyID.Trim)("ACID"))
    End Function

    Public Function GetLatestVersion() As String
        Return Setting("LatestVersion")
    End Function

    ''' <summary>
    ''' The package named by the setting DownloadFile, served by this program from its downloads
    ''' folder.
    ''' </summary>
    Public Function GetDownloadURL() As String
        If Setting("DownloadFile") = "" Then Return ""
        Return "http://127.0.0.1:" & Program.Port & "/downloads/" & Uri.EscapeDataString(Setting("DownloadFile"))
    End Function

#End Region

#Region " Invoices "

    ''' <summary>
    ''' Invoices that wait for export, dated within the range on the field chosen by
    ''' pInvoiceFilter, the pLatest most recent when pLatest > 0. pInvoiceType is always -1: the
    ''' client filters the types itself.
    ''' </summary>
    Public Function GetInvoiceListNew(ByVal CompanyID As String, ByVal dFromDate As Object, ByVal dToDate As Object, ByVal UserName As String, ByVal Password As String, ByVal pLatest As Integer, ByVal pInvoiceType As Integer, ByVal pInvoiceFilter As Integer) As DataSet
        Dim sCompanyID As String = Company(CompanyID, UserName, Password)
        Dim dt As DataTable = NewTable("InvoiceList:" & InvoiceListSpec, MappingType.Element)
        Dim invoices As New List(Of DataRow)

        For Each row As DataRow In Rows("Invoice", sCompanyID)
            If Not IsSet(row, "IsException") AndAlso InvType(row) <> "" AndAlso InRange(row, DateColumn(pInvoiceFilter), ParseDate(dFromDate), ParseDate(dToDate)) Then
                invoices.Add(row)
            End If
        Next
        invoices = invoices.OrderByDescending(Function(r) r("InvoiceDate")).ToList()
        If pLatest > 0 AndAlso invoices.Count > pLatest Then invoices.RemoveRange(pLatest, invoices.Count - pLatest)

        For Each row As DataRow In invoices
            AddListRow(dt, row, InvType(row))
        Next
        Return InDataSet(dt)
    End Function

    ''' <summary>
    ''' ACID 1400: the invoices FileTrac flagged as exceptions that wait for export, in the shape of
    ''' the invoice list with InvType EXCEPTION. No dates are sent.
    ''' </summary>
    Public Function GetExceptionDataFor1400(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String) As DataSet
        Dim dt As DataTable = NewTable("ExceptionList:" & InvoiceListSpec, MappingType.Element)
        For Each row As DataRow In Rows("Invoice", Company(CompanyID, UserName, Password))
            If IsSet(row, "IsException") AndAlso InvType(row) <> "" Then AddListRow(dt, row, "EXCEPTION")
        Next
        Return InDataSet(dt)
    End Function

    ''' <summary>
    ''' Header, lines and payments of the invoices in the list "101, 205, ...".
    ''' </summary>
    Public Function GetInvoices(ByVal CompanyID As String, ByVal InvoiceID As String, ByVal UserName As String, ByVal Password As String) As DataSet
        Dim sCompanyID As String = Company(CompanyID, UserName, Password)
        Dim ds As New DataSet("Invoices")
        Dim dtHdr As DataTable = NewTable("InvHdr: InvoiceID Int32, InvoiceNumber, QBInvoiceNumber, QBTxnID, QBListID, CompanyName, CompanyAddr1, CompanyAddr2, CompanyCity, CompanyState, CompanyZIP, " &
            "ClaimFileID, companyFileID, insuredName, adjName, UserCode, ClaimsRep, LossAdd, LossState, lossDate DateTime, InvoiceDate DateTime, claimDateClosed DateTime, " &
            "invoiceVoidDate DateTime, taxAuto Int32, invoiceTax Decimal, QBServiceListID, AdjID Int32", MappingType.Element)
        Dim dtDet As DataTable = NewTable("InvDet: InvoiceID Int32, invLineID Int32, ServiceName, ServiceItemLabel, invLineDescription, invLineQty Decimal, invLineAmount Decimal, InvLineAmt Decimal, svcTaxable Int32, invLineName", MappingType.Element)
        Dim dtPay As DataTable = NewTable("InvPay: PayID Int32, InvoiceID Int32, payDate DateTime, payAmount Decimal, payCheckNumber, QBTxnID", MappingType.Element)
        ds.Tables.AddRange({dtHdr, dtDet, dtPay})

        For Each sID As String In InvoiceID.Split(","c)
            Dim inv As DataRow = Find("Invoice", sCompanyID, "InvoiceID", sID)
            If inv Is Nothing Then Continue For

            Dim hdr As DataRow = CopyRow(dtHdr, inv)
            Dim client As DataRow = Find("Client", sCompanyID, "CompanyName", Text(inv, "CompanyName"))
            For Each sColumn As String In {"CompanyAddr1", "CompanyAddr2", "CompanyCity", "CompanyState", "CompanyZIP"}
                hdr(sColumn) = If(client Is Nothing, "", NullIfEmpty(Text(client, sColumn)))
            Next
            If client IsNot Nothing Then hdr("QBListID") = client("QBListID")
            Dim adj As DataRow = Find("Adjuster", sCompanyID, "AdjID", Text(inv, "AdjID"))
            If adj IsNot Nothing Then
                hdr("adjName") = (Text(adj, "FName") & " " & Text(adj, "LName")).Trim
                hdr("UserCode") = adj("UserCode")
                hdr("QBServiceListID") = adj("QBServiceListID")
            End If

            For Each line As DataRow In Lines("InvoiceLine", inv)
                CopyRow(dtDet, line)
            Next
            For Each pay As DataRow In Lines("Payment", inv)
                CopyRow(dtPay, pay)
            Next
        Next
        ds.AcceptChanges()
        Return ds
    End Function

    ''' <summary>
    ''' List/List: InvoiceID, QBInvoiceNo, QBInvTxnID. Keeps the QuickBooks number and TxnID and
    ''' marks the invoice exported, so it leaves the list until FileTrac changes it again.
    ''' </summary>
    Public Function SaveInvoiceQBData(ByVal CompanyID As String, ByVal QBExportedInvList As DataSet, ByVal UserName As String, ByVal Password As String) As Boolean
        Dim sCompanyID As String = Company(CompanyID, UserName, Password)
        For Each row As DataRow In ListRows(QBExportedInvList, "List")
            Dim inv As DataRow = Find("Invoice", sCompanyID, "InvoiceID", Text(row, "InvoiceID"))
            If inv Is Nothing Then Continue For
            If Text(row, "QBInvTxnID") <> "" Then inv("QBTxnID") = Text(row, "QBInvTxnID")
            If Text(row, "QBInvoiceNo") <> "" Then inv("QBInvoiceNumber") = Text(row, "QBInvoiceNo")
            MarkExported(inv)
        Next
        Save()
        Return True
    End Function

    ''' <summary>
    ''' List/List: PayID, InvoiceID, QBInvTxnID (the payment's TxnID).
    ''' </summary>
    Public Function SaveInvoicePaymentQBData(ByVal CompanyID As String, ByVal qbExportedPayList As DataSet, ByVal UserName As String, ByVal Password As String) As Boolean
        Dim sCompanyID As String = Company(CompanyID, UserName, Password)
        For Each row As DataRow In ListRows(qbExportedPayList, "List")
            Dim inv As DataRow = Find("Invoice", sCompanyID, "InvoiceID", Text(row, "InvoiceID"))
            If inv Is Nothing Then Continue For
            For Each pay As DataRow In Lines("Payment", inv)
                If Text(pay, "PayID") = Text(row, "PayID") Then pay("QBTxnID") = Text(row, "QBInvTxnID")
            Next
        Next
        Save()
        Return True
    End Function

    ''' <summary>
    ''' CustList: CustName, QBListID. The client company's customer ListID, returned on all its
    ''' invoices.
    ''' </summary>
    Public Function SaveQBCustListID(ByVal CompanyID As String, ByVal QBCustListID As DataSet, ByVal UserName As String, ByVal Password As String) As Boolean
        Dim sCompanyID As String = Company(CompanyID, UserName, Password)
        For Each row As DataRow In ListRows(QBCustListID, "CustList")
            Dim client As DataRow = Find("Client", sCompanyID, "CompanyName", Text(row, "CustName"))
            If client IsNot Nothing Then client("QBListID") = Text(row, "QBListID")
        Next
        Save()
        Return True
    End Function

    ''' <summary>
    ''' The adjuster's QuickBooks service item: VenderList (AdjID, QBListID) as the client sends it,
    ''' or QBServiceList (UserID, QBServiceListID).
    ''' </summary>
    Public Function SaveServiceQBData(ByVal CompanyID As String, ByVal QBExportedServiceList As DataSet, ByVal UserName As String, ByVal Password As String) As Boolean
        Dim sCompanyID As String = Company(CompanyID, UserName, Password)
        For Each row As DataRow In ListRows(QBExportedServiceList, "VenderList")
            SetAdjuster(sCompanyID, Text(row, "AdjID"), "QBServiceListID", Text(row, "QBListID"))
        Next
        For Each row As DataRow In ListRows(QBExportedServiceList, "QBServiceList")
            SetAdjuster(sCompanyID, Text(row, "UserID"), "QBServiceListID", Text(row, "QBServiceListID"))
        Next
        Save()
        Return True
    End Function

    Public Function GetAdjQBClassCodeMapping(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String) As DataSet
        Dim dt As DataTable = NewTable("ClassCodeMapping: ClassCode, QBListID", MappingType.Element)
        For Each row As DataRow In Rows("ClassCode", Company(CompanyID, UserName, Password))
            CopyRow(dt, row)
        Next
        Return InDataSet(dt)
    End Function

    ''' <summary>
    ''' QBClassList: ClassCode, QBListID. Adds or replaces the mapping; codes compare ignoring case.
    ''' </summary>
    Public Function SaveAdjQBClassCodeMapping(ByVal CompanyID As String, ByVal QBClassCodeList As DataSet, ByVal UserName As String, ByVal Password As String) As Boolean
        Dim sCompanyID As String = Company(CompanyID, UserName, Password)
        For Each row As DataRow In ListRows(QBClassCodeList, "QBClassList")
            Dim map As DataRow = Find("ClassCode", sCompanyID, "ClassCode", Text(row, "ClassCode"))
            If map Is Nothing Then
                map = Data.Tables("ClassCode").Rows.Add(sCompanyID, Text(row, "ClassCode"))
            End If
            map("QBListID") = Text(row, "QBListID")
        Next
        Save()
        Return True
    End Function

    ''' <summary>
    ''' Exported invoices (first column number, second client, third amount) dated within the
    ''' range on the field chosen by pFilterOn. Only the date parts count.
    ''' </summary>
    Public Function GetExportReportData(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal pFilterOn As Integer) As DataSet
        Dim dt As DataTable = NewTable("ExportReport: InvoiceNumber, CompanyName, InvoiceTotal Decimal, InvoiceDate DateTime, QBInvoiceNumber, ExportedDate DateTime", MappingType.Element)
        For Each row As DataRow In Rows("Invoice", Company(CompanyID, UserName, Password))
            If Not row.IsNull("ExportedDate") AndAlso InRange(row, DateColumn(pFilterOn), FromDate.Date, ToDate.Date) Then
                CopyRow(dt, row)("InvoiceTotal") = InvoiceTotal(row)
            End If
        Next
        Return InDataSet(dt)
    End Function

#End Region

#Region " Checks "

    ''' <summary>
    ''' Checks that wait for export, with the vendor's and the account's QuickBooks ListIDs.
    ''' </summary>
    Public Function GetCheckList(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String) As DataSet
        Dim sCompanyID As String = Company(CompanyID, UserName, Password)
        Dim dt As DataTable = NewTable("CheckList: CheckID Int32, CheckNum, CheckDate DateTime, CheckAmount Decimal, VenderID Int32, VenderName, VenderQBListID, Accounts, AccQBListID, CheckQBTxnID", MappingType.Element)
        For Each row As DataRow In Rows("Check", sCompanyID)
            If Not WaitsForExport(row) Then Continue For
            Dim chk As DataRow = CopyRow(dt, row)
            Dim vendor As DataRow = Find("CheckVendor", sCompanyID, "VenderID", Text(row, "VenderID"))
            If vendor IsNot Nothing Then
                chk("VenderName") = vendor("VenderName")
                chk("VenderQBListID") = vendor("QBListID")
            End If
            Dim account As DataRow = Find("Account", sCompanyID, "Accounts", Text(row, "Accounts"))
            If account IsNot Nothing Then chk("AccQBListID") = account("QBListID")
        Next
        Return InDataSet(dt)
    End Function

    ''' <summary>
    ''' Tables(0) (dt_check or dt_exportedcheck): Checkid, TransId. flag 0 keeps the new QuickBooks
    ''' TxnID, flag 1 only marks the check exported.
    ''' </summary>
    Public Function SaveQBCheck(ByVal CompanyID As String, ByVal dsTransations As DataSet, ByVal UserName As String, ByVal Password As String, ByVal flag As Integer) As Boolean
        Dim sCompanyID As String = Company(CompanyID, UserName, Password)
        If dsTransations IsNot Nothing AndAlso dsTransations.Tables.Count > 0 Then
            For Each row As DataRow In dsTransations.Tables(0).Rows
                Dim chk As DataRow = Find("Check", sCompanyID, "CheckID", Text(row, "Checkid"))
                If chk Is Nothing Then Continue For
                If flag = 0 AndAlso Text(row, "TransId") <> "" Then chk("CheckQBTxnID") = Text(row, "TransId")
                MarkExported(chk)
            Next
        End If
        Save()
        Return True
    End Function

    ''' <summary>
    ''' dt_accounts: CheckAcctBank (the check's Accounts text), QBListid.
    ''' </summary>
    Public Function SaveAccountmapping(ByVal CompanyID As String, ByVal dsTransations As DataSet, ByVal UserName As String, ByVal Password As String) As Boolean
        Dim sCompanyID As String = Company(CompanyID, UserName, Password)
        For Each row As DataRow In ListRows(dsTransations, "dt_accounts")
            Dim account As DataRow = Find("Account", sCompanyID, "Accounts", Text(row, "CheckAcctBank"))
            If account Is Nothing Then
                account = Data.Tables("Account").Rows.Add(sCompanyID, Text(row, "CheckAcctBank"))
            End If
            account("QBListID") = Text(row, "QBListid")
        Next
        Save()
        Return True
    End Function

    ''' <summary>
    ''' dt_vendors: Contactid (the check's VenderID), QBListid.
    ''' </summary>
    Public Function SaveVendorMapping(ByVal CompanyID As String, ByVal dsTransations As DataSet, ByVal UserName As String, ByVal Password As String) As Boolean
        Dim sCompanyID As String = Company(CompanyID, UserName, Password)
        For Each row As DataRow In ListRows(dsTransations, "dt_vendors")
            Dim vendor As DataRow = Find("CheckVendor", sCompanyID, "VenderID", Text(row, "Contactid"))
            If vendor IsNot Nothing Then vendor("QBListID") = Text(row, "QBListid")
        Next
        Save()
        Return True
    End Function

#End Region

#Region " Bills "

    ''' <summary>
    ''' Adjuster bills that wait for export, dated within the range.
    ''' Columns are spelled as the grid layout looks them up (Mono's DataGridView finds columns by exact name).
    ''' </summary>
    Public Function GetBills(ByVal CompanyID As String, ByVal dFromDate As Object, ByVal dToDate As Object, ByVal UserName As String, ByVal Password As String) As DataTable
        Dim sCompanyID As String = Company(CompanyID, UserName, Password)
        Dim dt As DataTable = NewTable("Bills: logID Int32, ReportID Int32, InvoiceDate DateTime, adjid Int32, adjLName, adjFName, OurFileNo, insuredLName, ClaimNo, payoutFee Decimal, Memo, QBTxnID, QBListID", MappingType.Element)
        For Each row As DataRow In Rows("Bill", sCompanyID)
            If Not WaitsForExport(row) OrElse Not InRange(row, "InvoiceDate", ParseDate(dFromDate), ParseDate(dToDate)) Then Continue For
            Dim bill As DataRow = CopyRow(dt, row)
            bill("ReportID") = row("LogID")
            Dim adj As DataRow = Find("Adjuster", sCompanyID, "AdjID", Text(row, "AdjID"))
            If adj IsNot Nothing Then
                bill("AdjFName") = adj("FName")
                bill("AdjLName") = adj("LName")
                bill("QBListID") = adj("VendorQBListID")
            End If
        Next
        dt.AcceptChanges()
        Return dt
    End Function

    ''' <summary>
    ''' List/List: LogID, QBTxnID (the bill's TxnID).
    ''' </summary>
    Public Function SaveQBBillListID(ByVal CompanyID As String, ByVal QBBillListID As DataSet, ByVal UserName As String, ByVal Password As String) As Boolean
        Dim sCompanyID As String = Company(CompanyID, UserName, Password)
        For Each row As DataRow In ListRows(QBBillListID, "List")
            Dim bill As DataRow = Find("Bill", sCompanyID, "LogID", Text(row, "LogID"))
            If bill Is Nothing Then Continue For
            bill("QBTxnID") = NullIfEmpty(Text(row, "QBTxnID"))
            MarkExported(bill)
        Next
        Save()
        Return True
    End Function

    ''' <summary>
    ''' Payouts to adjusters that wait for export; unpaid ones have no PaidDate.
    ''' </summary>
    Public Function GetPayoutBills(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String) As DataTable
        Dim sCompanyID As String = Company(CompanyID, UserName, Password)
        Dim dt As DataTable = NewTable("PayoutBills: payoutID Int32, UserId Int32, UserFName, UserLName, UserFullName, PaidDate DateTime, CheckNumber, PayoutAmount Decimal, QBTxnID, QBPayTxnID, QBListID", MappingType.Element)
        For Each row As DataRow In Rows("Payout", sCompanyID)
            If Not WaitsForExport(row) Then Continue For
            Dim payout As DataRow = CopyRow(dt, row)
            payout("CheckNumber") = NullIfEmpty(Text(row, "CheckNumber"))
            Dim adj As DataRow = Find("Adjuster", sCompanyID, "AdjID", Text(row, "UserID"))
            If adj IsNot Nothing Then
                payout("UserFName") = adj("FName")
                payout("UserLName") = adj("LName")
                payout("UserFullName") = (Text(adj, "FName") & " " & Text(adj, "LName")).Trim
                payout("QBListID") = adj("VendorQBListID")
            End If
        Next
        dt.AcceptChanges()
        Return dt
    End Function

    ''' <summary>
    ''' List/List: LogID (the PayoutID), QBTxnID, QBPayTxnID; "" means none.
    ''' </summary>
    Public Function SaveQBPayoutBillListID(ByVal CompanyID As String, ByVal QBBillListID As DataSet, ByVal UserName As String, ByVal Password As String) As Boolean
        Dim sCompanyID As String = Company(CompanyID, UserName, Password)
        For Each row As DataRow In ListRows(QBBillListID, "List")
            Dim payout As DataRow = Find("Payout", sCompanyID, "PayoutID", Text(row, "LogID"))
            If payout Is Nothing Then Continue For
            payout("QBTxnID") = NullIfEmpty(Text(row, "QBTxnID"))
            payout("QBPayTxnID") = NullIfEmpty(Text(row, "QBPayTxnID"))
            MarkExported(payout)
        Next
        Save()
        Return True
    End Function

    ''' <summary>
    ''' VenderList: AdjID (adjuster or payout user), QBListID (the QuickBooks vendor).
    ''' </summary>
    Public Function SaveVendorQBData(ByVal CompanyID As String, ByVal QBExportedVendorList As DataSet, ByVal UserName As String, ByVal Password As String) As Boolean
        Dim sCompanyID As String = Company(CompanyID, UserName, Password)
        For Each row As DataRow In ListRows(QBExportedVendorList, "VenderList")
            SetAdjuster(sCompanyID, Text(row, "AdjID"), "VendorQBListID", Text(row, "QBListID"))
        Next
        Save()
        Return True
    End Function

#End Region

#Region " Helpers "

    ''' <summary>
    ''' The trimmed company id, or an error (a SOAP fault) for a wrong login.
    ''' </summary>
    Private Function Company(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String) As String
        If Not AuthenticateUser(CompanyID, UserName, Password) Then Throw New Exception("Invalid username/password")
        Return CompanyID.Trim
    End Function

    ''' <summary>
    ''' Never exported: NEW INVOICE (a voided one is never sent). Exported and changed in FileTrac
    ''' since: VOIDED when voided, else EDIT/PAYMENT. Otherwise "" (nothing to export).
    ''' </summary>
    Private Function InvType(ByVal pInvoice As DataRow) As String
        Dim bVoided As Boolean = Not pInvoice.IsNull("invoiceVoidDate")
        If pInvoice.IsNull("ExportedDate") Then
            Return If(bVoided, "", "NEW INVOICE")
        ElseIf IsSet(pInvoice, "Changed") Then
            Return If(bVoided, "VOIDED", "EDIT/PAYMENT")
        End If
        Return ""
    End Function

    Private Function WaitsForExport(ByVal pRow As DataRow) As Boolean
        Return pRow.IsNull("ExportedDate") OrElse IsSet(pRow, "Changed")
    End Function

    Private Sub MarkExported(ByVal pRow As DataRow)
        pRow("ExportedDate") = Date.Now
        pRow("Changed") = 0
    End Sub

    Private Sub AddListRow(ByVal dt As DataTable, ByVal pInvoice As DataRow, ByVal pInvType As String)
        Dim nTotal As Decimal = InvoiceTotal(pInvoice)
        Dim nPaid As Decimal = 0
        For Each pay As DataRow In Lines("Payment", pInvoice)
            If Not pay.IsNull("payAmount") Then nPaid += CDec(pay("payAmount"))
        Next
        Dim adj As DataRow = Find("Adjuster", Text(pInvoice, "CompanyID"), "AdjID", Text(pInvoice, "AdjID"))
        dt.Rows.Add(pInvoice("InvoiceID"), pInvoice("InvoiceNumber"), pInvType, pInvoice("CompanyName"), pInvoice("insuredName"), pInvoice("ClaimFileID"),
                    nTotal - nPaid, nTotal, pInvoice("InvoiceDueDate"), If(adj Is Nothing, "", (Text(adj, "FName") & " " & Text(adj, "LName")).Trim),
                    pInvoice("InvoiceDate"), If(IsSet(pInvoice, "PendingReview"), 1, 0))
    End Sub

    ''' <summary>
    ''' The sum of the line amounts plus the invoice's tax.
    ''' </summary>
    Private Function InvoiceTotal(ByVal pInvoice As DataRow) As Decimal
        Dim nTotal As Decimal = 0
        For Each line As DataRow In Lines("InvoiceLine", pInvoice)
            If Not line.IsNull("InvLineAmt") Then nTotal += CDec(line("InvLineAmt"))
        Next
        If Not pInvoice.IsNull("invoiceTax") Then nTotal += CDec(pInvoice("invoiceTax"))
        Return nTotal
    End Function

    ''' <summary>
    ''' The lines or payments of one invoice.
    ''' </summary>
    Private Function Lines(ByVal pTable As String, ByVal pInvoice As DataRow) As List(Of DataRow)
        Dim result As New List(Of DataRow)
        For Each row As DataRow In Data.Tables(pTable).Rows
            If Text(row, "InvoiceID") = Text(pInvoice, "InvoiceID") Then result.Add(row)
        Next
        Return result
    End Function

    ''' <summary>
    ''' The date field a date filter applies to: 2 InvoiceDate, 3 InvoiceDueDate, 4
    ''' ClaimClosedDate, 5 None (Nothing: no date filter), anything else InvoiceUpdatedDate.
    ''' </summary>
    Private Function DateColumn(ByVal pFilter As Integer) As String
        Select Case pFilter
            Case 2 : Return "InvoiceDate"
            Case 3 : Return "InvoiceDueDate"
            Case 4 : Return "claimDateClosed"
            Case 5 : Return Nothing
            Case Else : Return "UpdatedDate"
        End Select
    End Function

    ''' <summary>
    ''' True when the row's date (day only) lies within From..To, both days included. A missing
    ''' bound is open; a row without the date is outside any range.
    ''' </summary>
    Private Function InRange(ByVal pRow As DataRow, ByVal pColumn As String, ByVal pFrom As Date?, ByVal pTo As Date?) As Boolean
        If pColumn Is Nothing Then Return True
        If pRow.IsNull(pColumn) Then Return False
        Dim d As Date = CDate(pRow(pColumn)).Date
        Return (Not pFrom.HasValue OrElse d >= pFrom.Value) AndAlso (Not pTo.HasValue OrElse d <= pTo.Value)
    End Function

    ''' <summary>
    ''' The client sends its date pickers' text, "dd-MMM-yyyy". Nothing when it does not parse.
    ''' </summary>
    Private Function ParseDate(ByVal pValue As Object) As Date?
        Dim d As Date
        If TypeOf pValue Is Date Then Return CDate(pValue).Date
        If pValue Is Nothing Then Return Nothing
        If Date.TryParseExact(pValue.ToString.Trim, "d-MMM-yyyy", CultureInfo.InvariantCulture, DateTimeStyles.None, d) OrElse
           Date.TryParse(pValue.ToString, d) OrElse Date.TryParse(pValue.ToString, CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then
            Return d.Date
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Adds a row to dt with the values of the columns both tables have.
    ''' </summary>
    Private Function CopyRow(ByVal dt As DataTable, ByVal pSource As DataRow) As DataRow
        Dim row As DataRow = dt.NewRow
        For Each col As DataColumn In dt.Columns
            If pSource.Table.Columns.Contains(col.ColumnName) Then row(col) = pSource(col.ColumnName)
        Next
        dt.Rows.Add(row)
        Return row
    End Function

    Private Function InDataSet(ByVal dt As DataTable) As DataSet
        Dim ds As New DataSet(dt.TableName)
        ds.Tables.Add(dt)
        ds.AcceptChanges()
        Return ds
    End Function

    ''' <summary>
    ''' The rows of a table the client sent; none when the table is missing.
    ''' </summary>
    Private Function ListRows(ByVal ds As DataSet, ByVal pTable As String) As DataRowCollection
        If ds Is Nothing OrElse Not ds.Tables.Contains(pTable) Then Return New DataTable().Rows
        Return ds.Tables(pTable).Rows
    End Function

    Private Sub SetAdjuster(ByVal pCompanyID As String, ByVal pAdjID As String, ByVal pColumn As String, ByVal pValue As String)
        Dim adj As DataRow = Find("Adjuster", pCompanyID, "AdjID", pAdjID)
        If adj IsNot Nothing Then adj(pColumn) = pValue
    End Sub

    Private Function NullIfEmpty(ByVal pValue As String) As Object
        If pValue = "" Then Return DBNull.Value
        Return pValue
    End Function

#End Region

End Class
