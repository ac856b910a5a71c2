' Stand-in for the FileTrac database behind the web service VELDERIO calls: one DataSet kept in
' one XML data file (rows as elements, columns as attributes), loaded at start and written after
' each change. The tables and column types are defined here; the file holds only the rows.
Imports System.IO

Module DataStore

    Public Data As DataSet
    Public DataFile As String
    Public DownloadFolder As String

    ''' <summary>
    ''' "Table: Column [Type], ...". A column without a type is a String.
    ''' ExportedDate/Changed: exported to QuickBooks at, and changed in FileTrac since then (0/1).
    ''' </summary>
    Private ReadOnly TableSpecs() As String = {
        "Setting: Name, Value",
        "Company: CompanyID, Name, ACID Int32",
        "Login: CompanyID, UserName, Password",
        "Client: CompanyID, CompanyName, CompanyAddr1, CompanyAddr2, CompanyCity, CompanyState, CompanyZIP, QBListID",
        "Adjuster: CompanyID, AdjID Int32, FName, LName, UserCode, QBServiceListID, VendorQBListID",
        "Invoice: CompanyID, InvoiceID Int32, InvoiceNumber, QBInvoiceNumber, QBTxnID, CompanyName, ClaimFileID, companyFileID, insuredName, AdjID Int32, ClaimsRep, LossAdd, LossState, " &
            "lossDate DateTime, InvoiceDate DateTime, InvoiceDueDate DateTime, claimDateClosed DateTime, invoiceVoidDate DateTime, taxAuto Int32, invoiceTax Decimal, " &
            "PendingReview Int32, IsException Int32, UpdatedDate DateTime, ExportedDate DateTime, Changed Int32",
        "InvoiceLine: InvoiceID Int32, invLineID Int32, ServiceName, ServiceItemLabel, invLineDescription, invLineQty Decimal, invLineAmount Decimal, InvLineAmt Decimal, svcTaxable Int32, invLineName",
        "Payment: InvoiceID Int32, PayID Int32, payDate DateTime, payAmount Decimal, payCheckNumber, QBTxnID",
        "CheckVendor: CompanyID, VenderID Int32, VenderName, QBListID",
        "Account: CompanyID, Accounts, QBListID",
        "Check: CompanyID, CheckID Int32, CheckNum, CheckDate DateTime, CheckAmount Decimal, VenderID Int32, Accounts, CheckQBTxnID, ExportedDate DateTime, Changed Int32",
        "Bill: CompanyID, LogID Int32, InvoiceDate DateTime, AdjID Int32, OurFileNo, insuredLName, ClaimNo, payoutFee Decimal, Memo, QBTxnID, ExportedDate DateTime, Changed Int32",
        "Payout: CompanyID, PayoutID Int32, UserID Int32, PaidDate DateTime, CheckNumber, PayoutAmount Decimal, QBTxnID, QBPayTxnID, ExportedDate DateTime, Changed Int32",
        "ClassCode: CompanyID, ClassCode, QBListID"}

    Public Sub Load(ByVal pDataFile As String)
        DataFile = pDataFile
        DownloadFolder = Path.Combine(Path.GetDirectoryName(pDataFile), "downloads")
        Data = New DataSet("VELDERIOData")
        For Each sSpec As String In TableSpecs
            Data.Tables.Add(NewTable(sSpec, MappingType.Attribute))
        Next
        Data.ReadXml(pDataFile, XmlReadMode.IgnoreSchema)
        Data.AcceptChanges()
    End Sub

    Public Sub Save()
        Data.AcceptChanges()
        Data.WriteXml(DataFile)
    End Sub

    ''' <summary>
    ''' Builds an empty table from a spec. Dates carry no time zone, so the client reads back the
    ''' same day.
    ''' </summary>
    Public Function NewTable(ByVal pSpec As String, ByVal pMapping As MappingType) As DataTable
        Dim dt As New DataTable(pSpec.Split(":"c)(0).Trim)
        For Each sColumn As String In pSpec.Substring(pSpec.IndexOf(":") + 1).Split(","c)
            Dim parts() As String = sColumn.Trim.Split(" "c)
            Dim col As DataColumn = dt.Columns.Add(parts(0), If(parts.Length > 1, Type.GetType("System." & parts(1)), GetType(String)))
            col.ColumnMapping = pMapping
            If col.DataType Is GetType(DateTime) Then col.DateTimeMode = DataSetDateTime.Unspecified
        Next
        Return dt
    End Function

    ''' <summary>
    ''' The rows of a stored table that belong to one company.
    ''' </summary>
    Public Function Rows(ByVal pTable As String, ByVal pCompanyID As String) As List(Of DataRow)
        Dim result As New List(Of DataRow)
        For Each row As DataRow In Data.Tables(pTable).Rows
            If Text(row, "CompanyID") = pCompanyID Then result.Add(row)
        Next
        Return result
    End Function

    ''' <summary>
    ''' The first row whose column equals the value, compared as text ignoring case; within one
    ''' company unless pCompanyID is Nothing. Nothing when there is none.
    ''' </summary>
    Public Function Find(ByVal pTable As String, ByVal pCompanyID As String, ByVal pColumn As String, ByVal pValue As Object) As DataRow
        For Each row As DataRow In Data.Tables(pTable).Rows
            If (pCompanyID Is Nothing OrElse Text(row, "CompanyID") = pCompanyID) AndAlso
               String.Equals(Text(row, pColumn), pValue.ToString.Trim, StringComparison.OrdinalIgnoreCase) Then
                Return row
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' A cell as trimmed text; "" when it is null or the table has no such column.
    ''' </summary>
    Public Function Text(ByVal pRow As DataRow, ByVal pColumn As String) As String
        If Not pRow.Table.Columns.Contains(pColumn) OrElse pRow.IsNull(pColumn) Then Return ""
        Return pRow(pColumn).ToString.Trim
    End Function

    Public Function IsSet(ByVal pRow As DataRow, ByVal pColumn As String) As Boolean
        Return Text(pRow, pColumn) = "1"
    End Function

    Public Function Setting(ByVal pName As String) As String
        Dim row As DataRow = Find("Setting", Nothing, "Name", pName)
        If row Is Nothing Then Return ""
        Return Text(row, "Value")
    End Function

End Module
