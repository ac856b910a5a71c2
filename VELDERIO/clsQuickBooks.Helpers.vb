' Helpers for the QuickBooks side of the program. They turn cached lists of name and ListID pairs
' into DataSets. They copy a QuickBooks ListID onto every row that shares a company, account,
' vendor, adjuster or class value. They run single QBFC queries through the shared MsgRq request
' set and sessMgr session, and they build memo text and invoice or class codes from invoice rows.
' The query helpers clear MsgRq before appending their request and read the last response, so each
' one depends on nothing queued before it.
Imports System.Text
Imports System.IO
Imports QBFC7Lib
Imports VELDERIO.clsQBCustomer

Partial Public Class clsQuickBooks

#Region " Events "
    ''' <summary>
    ''' Errors is raised with a message and a source name such as "AddInvoice"; RaiseError and
    ''' RaiseWriteLog pass their arguments through unchanged.
    ''' </summary>
    Public Delegate Sub ErrorsEventHandler(ByVal ErrMessage As String, ByVal ErrSource As String)
    Public Delegate Sub WriteLogEventHandler(ByVal sMessage As String)
    Public Delegate Sub WriteReportEventHandler(ByVal sMessage As String)
    Public Delegate Sub VenderMappedEventHandler(ByVal UserID As Integer, ByVal QBListID As String)
#End Region

#Region " Get ClassList DataSet "
    ''' <summary>
    ''' Builds a one-table DataSet named "CustList" with one row per list item, Name going to
    ''' CustName and ListID to QBListID; a Nothing list gives an empty table that still has both
    ''' columns. Each item is converted to clsQBCustomer, so an item of any other type throws
    ''' InvalidCastException.
    ''' </summary>
    Private Function GetCustListDataSet(ByVal ArrList As ArrayList) As DataSet
        Dim Row As DataRow
        Dim Ds As DataSet
        Dim Dt As New DataTable("CustList")
        Dt.Columns.Add("CustName")
        Dt.Columns.Add("QBListID")
        If Not ArrList Is Nothing Then
            Dim i As Integer
            For i = 0 To ArrList.Count - 1
                Dim objQBCust As clsQBCustomer
                objQBCust = ArrList.Item(i)
                Row = Dt.NewRow()
                Row("CustName") = objQBCust.Name
                Row("QBListID") = objQBCust.ListID
                Dt.Rows.Add(Row)
            Next
        End If

        Ds = New DataSet("CustList")
        Ds.Tables.Add(Dt)

        Return (Ds)
    End Function


    Protected Sub UpdateQBCustListID(ByVal InvRow As DataRow, ByVal QBCustListID As String)
        Dim DtInv As DataTable
        Dim DvNew As DataView
        Dim DrNew As DataRow

        DtInv = InvRow.Table

        ' Quotes are doubled so a company name containing an apostrophe does not break the row
        ' filter expression.
        DvNew = New DataView(DtInv, "CompanyName = '" & Replace(InvRow("CompanyName"), "'", "''") & "'", "", DataViewRowState.CurrentRows)
        If Not DvNew Is Nothing Then
            ' QBListID is outside the filter, so editing it keeps every row in the view and
            ' indexing by i stays valid throughout the loop; one lookup thus fills every invoice
            ' of that company.
            For i As Integer = 0 To DvNew.Count - 1
                DrNew = DvNew.Item(i).Row
                DrNew.BeginEdit()
                DrNew("QBListID") = QBCustListID
                DrNew.EndEdit()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Appends to alQBClassListIDs, creating the list on first use; duplicate names are not
    ''' checked, so the same class can be added twice.
    ''' </summary>
    Protected Sub AddQBClassListToFileTrac(ByVal ClassName As String, ByVal QBClassListID As String)
        Dim objQBCls As New clsQBCustomer

        objQBCls.Name = ClassName
        objQBCls.ListID = QBClassListID

        If alQBClassListIDs Is Nothing Then
            alQBClassListIDs = New ArrayList
        End If
        alQBClassListIDs.Add(objQBCls)

        objQBCls = Nothing

    End Sub

    ''' <summary>
    ''' Same shape as GetCustListDataSet, but the DataSet and table are named "QBClassList" and Name
    ''' goes to ClassCode.
    ''' </summary>
    Private Function GetClassQBListDataSet(ByVal ArrList As ArrayList) As DataSet
        Dim Row As DataRow
        Dim Ds As DataSet
        Dim Dt As New DataTable("QBClassList")
        Dt.Columns.Add("ClassCode")
        Dt.Columns.Add("QBListID")
        If Not ArrList Is Nothing Then
            Dim i As Integer
            For i = 0 To ArrList.Count - 1
                Dim objQBCust As clsQBCustomer
                objQBCust = ArrList.Item(i)
                Row = Dt.NewRow()
                Row("ClassCode") = objQBCust.Name
                Row("QBListID") = objQBCust.ListID
                Dt.Rows.Add(Row)
            Next
        End If

        Ds = New DataSet("QBClassList")
        Ds.Tables.Add(Dt)

        Return (Ds)
    End Function

    ''' <summary>
    ''' Upserts into the first table of General.DSClass: every row with this ClassCode gets the new
    ''' ListID, and if none matches a new row is added. When DSClass is Nothing or has no tables,
    ''' nothing happens.
    ''' </summary>
    Protected Sub UpdateQBClassListID(ByVal pClassName As String, ByVal pQBClassListID As String)
        Dim DtInv As DataTable = Nothing
        Dim DvNew As DataView
        Dim DrNew As DataRow

        If General.DSClass IsNot Nothing Then
            If General.DSClass.Tables.Count > 0 Then
                DtInv = General.DSClass.Tables(0)
            End If
        End If


        If DtInv IsNot Nothing Then
            DvNew = New DataView(DtInv, "ClassCode = '" & Replace(pClassName, "'", "''") & "'", "", DataViewRowState.CurrentRows)
            If DvNew IsNot Nothing AndAlso DvNew.Count > 0 Then
                For i As Integer = 0 To DvNew.Count - 1
                    DrNew = DvNew.Item(i).Row
                    DrNew.BeginEdit()
                    DrNew("QBListID") = pQBClassListID
                    DrNew.EndEdit()
                Next
            Else
                DrNew = DtInv.NewRow
                DrNew("ClassCode") = pClassName
                DrNew("QBListID") = pQBClassListID
                DrNew.EndEdit()
                DtInv.Rows.Add(DrNew)
            End If
        End If
    End Sub

#End Region

#Region " Write Log "

    ''' <summary>
    ''' Every log message goes both to WriteLog listeners and to the report file, in that order.
    ''' </summary>
    Protected Sub RaiseWriteLog(ByVal sMessage As String)
        RaiseEvent WriteLog(sMessage)
        General.WriteReportFile(sMessage)
    End Sub

    Protected Sub RaiseError(ByVal sErrMsg As String, ByVal sErrSource As String)
        RaiseEvent Errors(sErrMsg, sErrSource)
    End Sub
#End Region

#Region " Get Payment Method Check ID "

    ''' <summary>
    ''' Leaves the ListID of the payment method named exactly "Check" in msPaymentMethodCheckID; the
    ''' field is Nothing when no such method exists, when QuickBooks reports not found, or when the
    ''' request fails.
    ''' </summary>
    Private Sub GetPaymentMethodIDForCheck()
        Dim j As Integer
        Dim paymentMethodQueryRq As IPaymentMethodQuery
        Dim paymentMethodRetList As IPaymentMethodRetList

        ' Check presence of 'Check' method
        msPaymentMethodCheckID = Nothing
        ' MsgRq is shared by every query helper, so without clearing it, requests left from an
        ' earlier call would be sent again.
        MsgRq.ClearRequests()

        MsgRq.Attributes.OnError = ENRqOnError.roeContinue
        paymentMethodQueryRq = MsgRq.AppendPaymentMethodQueryRq()
        ' StartsWith also returns names such as "Check Card"; the loop below keeps only a name
        ' that equals "CHECK" after trimming and upper-casing.
        paymentMethodQueryRq.ORPaymentMethodListQuery.PaymentMethodListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcStartsWith)
        paymentMethodQueryRq.ORPaymentMethodListQuery.PaymentMethodListFilter.ORNameFilter.NameFilter.Name.SetValue("Check")

        responseMsgSet = sessMgr.DoRequests(MsgRq)
        ' Only one request is appended, so the last response is the one for this query.
        Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)
        If Response.StatusCode = ENQBStatusCode.qbsOK Then
            paymentMethodRetList = Response.Detail
            If Not paymentMethodRetList Is Nothing Then
                For j = 0 To paymentMethodRetList.Count - 1
                    If paymentMethodRetList.GetAt(j).Name.GetValue.ToUpper.Trim = "CHECK" Then
                        msPaymentMethodCheckID = paymentMethodRetList.GetAt(j).ListID.GetValue
                        Exit For
                    End If
                Next
            End If
        ElseIf Response.StatusCode = ENQBStatusCode.qbsNotFound Then
            msPaymentMethodCheckID = Nothing
        Else
            RaiseEvent Errors("While finding invoice..." & General.NewLineWithTab & Response.StatusMessage, "IsInvoiceFound")
            msPaymentMethodCheckID = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Adds one tab-separated line per failed payment to sbInvPaymentFailedDetails, creating the
    ''' builder on first use. The amount is rounded to two places, so 125.456 is written as 125.46.
    ''' </summary>
    Private Sub AddPaymentFailedDetails(ByVal InvoiceNo As String, ByVal PaymentDate As String, ByVal CheckNo As String, ByVal Amount As Double, ByVal sError As String)
        If sbInvPaymentFailedDetails Is Nothing Then
            sbInvPaymentFailedDetails = New StringBuilder
        End If

        sbInvPaymentFailedDetails.Append("Invoice No.: " & InvoiceNo & General.Tab)
        sbInvPaymentFailedDetails.Append("Payment Date: " & PaymentDate & General.Tab)
        sbInvPaymentFailedDetails.Append("Check No.: " & CheckNo & General.Tab)
        sbInvPaymentFailedDetails.Append("Amount: " & Math.Round(Amount, 2) & General.Tab)
        sbInvPaymentFailedDetails.Append("Error: " & sError & General.NewLine)
    End Sub

#End Region

#Region " Generate DataSet "
    ''' <summary>
    ''' Replaces ds_transaction with a new DataSet holding three empty tables: dt_check (Checkid,
    ''' TransId), dt_accounts (CheckAcctBank, QBListid) and dt_vendors (Contactid, QBListid).
    ''' Calling it again discards any rows collected before.
    ''' </summary>
    Public Sub GenerateDataset()
        Dim dt_transactionitem As DataTable
        ds_transaction = New DataSet

        Dim dt_check As New DataTable
        dt_check.Columns.Add("Checkid", Type.GetType("System.Int32"))
        dt_check.Columns.Add("TransId", Type.GetType("System.String"))
        dt_check.AcceptChanges()
        dt_check.TableName = "dt_check"
        ds_transaction.Tables.Add(dt_check)

        dt_transactionitem = New DataTable
        dt_transactionitem.Columns.Add("CheckAcctBank", Type.GetType("System.String"))
        dt_transactionitem.Columns.Add("QBListid", Type.GetType("System.String"))
        dt_transactionitem.AcceptChanges()
        dt_transactionitem.TableName = "dt_accounts"
        ds_transaction.Tables.Add(dt_transactionitem)

        Dim dt_transVendorItem As New DataTable
        dt_transVendorItem.Columns.Add("Contactid", Type.GetType("System.Int32"))
        dt_transVendorItem.Columns.Add("QBListid", Type.GetType("System.String"))
        dt_transVendorItem.AcceptChanges()
        dt_transVendorItem.TableName = "dt_vendors"
        ds_transaction.Tables.Add(dt_transVendorItem)
    End Sub
#End Region

#Region " Update QB Account ListID "
    ''' <summary>
    ''' Writes the account ListID into AccQBListID on every current row with the same Accounts value
    ''' as InvRow, escaping quotes as in UpdateQBCustListID.
    ''' </summary>
    Protected Sub UpdateQBAcctListID(ByVal InvRow As DataRow, ByVal QBAcctListID As String)
        Dim DtInv As DataTable
        Dim DvNew As DataView
        Dim DrNew As DataRow

        DtInv = InvRow.Table

        DvNew = New DataView(DtInv, "Accounts = '" & Replace(InvRow("Accounts"), "'", "''") & "'", "", DataViewRowState.CurrentRows)
        If Not DvNew Is Nothing Then
            For i As Integer = 0 To DvNew.Count - 1
                DrNew = DvNew.Item(i).Row
                DrNew.BeginEdit()
                DrNew("AccQBListID") = QBAcctListID
                DrNew.EndEdit()
            Next
        End If
    End Sub
    ''' <summary>
    ''' Writes the vendor ListID into VenderQBListID on every current row with the same VenderName
    ''' as InvRow.
    ''' </summary>
    Protected Sub UpdateQBVendorListID(ByVal InvRow As DataRow, ByVal QBVendorListID As String)
        Dim DtInv As DataTable
        Dim DvNew As DataView
        Dim DrNew As DataRow

        DtInv = InvRow.Table

        DvNew = New DataView(DtInv, "VenderName = '" & Replace(InvRow("VenderName"), "'", "''") & "'", "", DataViewRowState.CurrentRows)
        If Not DvNew Is Nothing Then
            For i As Integer = 0 To DvNew.Count - 1
                DrNew = DvNew.Item(i).Row
                DrNew.BeginEdit()
                DrNew("VenderQBListID") = QBVendorListID
                DrNew.EndEdit()
            Next
        End If
    End Sub
    ''' <summary>
    ''' Writes the service ListID into QBServiceListID on every current row with the same AdjID as
    ''' InvRow; the AdjID value is placed in the filter without quote doubling.
    ''' </summary>
    Protected Sub UpdateQBServiceListID(ByVal InvRow As DataRow, ByVal QBServiceListID As String)
        Dim DtInv As DataTable
        Dim DvNew As DataView
        Dim DrNew As DataRow

        DtInv = InvRow.Table

        DvNew = New DataView(DtInv, "AdjID = '" & InvRow("AdjID") & "'", "", DataViewRowState.CurrentRows)
        If Not DvNew Is Nothing Then
            For i As Integer = 0 To DvNew.Count - 1
                DrNew = DvNew.Item(i).Row
                DrNew.BeginEdit()
                DrNew("QBServiceListID") = QBServiceListID
                DrNew.EndEdit()
            Next
        End If
    End Sub
    ''' <summary>
    ''' Splits a version such as "7.0" at its first dot into msQBXMLMajorVersion 7 and
    ''' msQBXMLMinorVersion 0. With no dot, or a dot in first position, both fields stay unchanged.
    ''' A part that CShort cannot convert throws, and the exception is swallowed; if only the minor
    ''' part fails, the major field has already been updated.
    ''' </summary>
    Protected Sub GetVersion(ByVal lVersion As String)
        Dim lIndex As Integer = 0
        Try
            lIndex = lVersion.IndexOf(".")
            If lIndex > 0 Then
                msQBXMLMajorVersion = CShort(lVersion.Substring(0, lIndex))
                msQBXMLMinorVersion = CShort(lVersion.Substring(lIndex + 1))
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Builds the memo from the enabled settings in a fixed order, each adding "LABEL: value, "
    ''' when its column is not null. For example, with only IncludeClaimNo on and companyFileID
    ''' "A1", the result is "CLAIM#: A1, ". Only the client company part has no trailing separator.
    ''' Any exception, such as a missing column, yields an empty memo.
    ''' </summary>
    Private Function GetMemoValue(ByVal InvoiceRow As DataRow) As String
        Dim sMemoValue As String = ""
        Try
            If My.Settings.IncludeClaimNo = True AndAlso InvoiceRow.IsNull("companyFileID") = False Then
                sMemoValue = sMemoValue & "CLAIM#: " & InvoiceRow("companyFileID").ToString & ", "
            End If
            If My.Settings.IncludeFileNo = True AndAlso InvoiceRow.IsNull("ClaimFileID") = False Then
                sMemoValue = sMemoValue & "FILE#: " & InvoiceRow("ClaimFileID") & ", "
            End If
            If My.Settings.IncludeInsured = True AndAlso InvoiceRow.IsNull("insuredName") = False Then
                sMemoValue = sMemoValue & "INSURED: " & InvoiceRow("insuredName") & ", "
            End If
            If My.Settings.IncludeAdjuster = True AndAlso InvoiceRow.IsNull("adjName") = False Then
                sMemoValue = sMemoValue & "ADJUSTER: " & InvoiceRow("adjName") & ", "
            End If
            If My.Settings.IncludeLossAddress = True AndAlso InvoiceRow.IsNull("LossAdd") = False Then
                sMemoValue = sMemoValue & "LOSS ADDRESS: " & InvoiceRow("LossAdd") & ", "
            End If
            If My.Settings.IncludeClient = True AndAlso InvoiceRow.IsNull("ClaimsRep") = False Then
                sMemoValue = sMemoValue & "CLIENT:  " & InvoiceRow("ClaimsRep") & ", "
            End If
            If My.Settings.IncludeClientCompany = True AndAlso InvoiceRow.IsNull("companyName") = False Then
                sMemoValue = sMemoValue & "CLIENT COMPANY: " & InvoiceRow("companyName")
            End If
        Catch ex As Exception
            sMemoValue = ""
        End Try
        Return sMemoValue
    End Function

    ''' <summary>
    ''' Returns the ListID of the first active sales tax code whose IsTaxable equals pIsTaxable, in
    ''' the order QuickBooks lists them. The query has no filter, so every code is fetched. The
    ''' result is empty when none matches, the status is not OK, or an exception occurs.
    ''' </summary>
    Private Function GetTaxListID(ByVal pIsTaxable As Boolean) As String

        Dim i As Integer
        Dim salesTaxCodeQueryRq As ISalesTaxCodeQuery
        Dim sTaxListID As String = String.Empty
        Try
            MsgRq.ClearRequests()

            MsgRq.Attributes.OnError = ENRqOnError.roeContinue
            salesTaxCodeQueryRq = MsgRq.AppendSalesTaxCodeQueryRq()
            responseMsgSet = sessMgr.DoRequests(MsgRq)
            Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)
            If Response.StatusCode = ENQBStatusCode.qbsOK Then
                Dim salesTaxCodeRetList As ISalesTaxCodeRetList
                salesTaxCodeRetList = Response.Detail
                If Not salesTaxCodeRetList Is Nothing Then
                    For i = 0 To salesTaxCodeRetList.Count - 1
                        Dim salesTaxCodeRet As ISalesTaxCodeRet
                        salesTaxCodeRet = salesTaxCodeRetList.GetAt(i)
                        If salesTaxCodeRet.IsActive.GetValue = True And salesTaxCodeRet.IsTaxable.GetValue = pIsTaxable Then
                            sTaxListID = salesTaxCodeRet.ListID.GetValue
                            Exit For
                        End If
                        salesTaxCodeRet = Nothing
                    Next
                End If
            Else
                sTaxListID = String.Empty
            End If
        Catch ex As Exception
            sTaxListID = String.Empty
        End Try

        Return sTaxListID

    End Function

#End Region

    'CR-7289
    Private Function GetFileTracCompanyName(ByVal pCompanyName As String) As String

        ' Returns the trimmed text before the first "|", so " North Co | 12 " gives "North Co";
        ' without a bar, the whole trimmed name is returned, and a null or empty name gives "".
        Dim sCName As String = String.Empty
        Dim lIndex As Integer = 0
        If Not String.IsNullOrEmpty(pCompanyName) Then
            pCompanyName = pCompanyName.Trim()
            lIndex = pCompanyName.IndexOf("|")
            If lIndex >= 0 Then
                sCName = pCompanyName.Substring(0, lIndex).Trim()
            Else
                sCName = pCompanyName
            End If
        End If
        Return sCName

    End Function

    'CR-7362
    Private Function GetInvoiceNoFor1400(ByVal pClaimFileId As String, ByVal pInvoiceNo As String) As String

        ' If the character at index 7 is a digit, the result is the first 7 characters plus the
        ' run of digits starting at index 7, capped at index 10. For "INV00017A", i=7 gives
        ' "INV0001"; i=8 gives "INV00017" and stops at 'A'. Otherwise the result is the first 7
        ' characters. Input shorter than 8 characters, or input that ends inside the digit run
        ' before index 11, throws and yields "".
        Dim Ch As Char
        Dim sInvNo As String = String.Empty
        Dim sTmpInvNo As String
        sTmpInvNo = pInvoiceNo

        Try
            If Not String.IsNullOrEmpty(sTmpInvNo) Then
                If Char.IsDigit(CChar(sTmpInvNo.Substring(7, 1))) Then
                    For i As Integer = 7 To 11
                        sInvNo = sTmpInvNo.Substring(0, i)
                        Ch = CChar(sTmpInvNo.Substring(i, 1))
                        If Char.IsDigit(Ch) = False Then
                            Exit For
                        End If
                    Next
                Else
                    sInvNo = sTmpInvNo.Substring(0, 7)
                End If
            End If
        Catch ex As Exception
            sInvNo = String.Empty
        End Try

        Return sInvNo

    End Function

    'CR-7390
    Private Function UpdateClassCodeMapping(ByVal InvoiceRow As DataRow) As String

        Dim row As DataRow
        Dim dt As DataTable
        Dim bIsClassFound As Boolean
        Dim objClass As frmClassMapping
        Dim sClassCode As String
        Dim sClassListID As String = ""
        Try

            bIsClassFound = False
            ' The class code is the leading NoOfClassCode characters of the invoice number, so
            ' with a setting of 3, "ABC1234" gives "ABC"; a shorter invoice number throws and the
            ' function returns "".
            sClassCode = InvoiceRow("InvoiceNumber").ToString.Substring(0, My.Settings.NoOfClassCode)
            dt = General.DSClass.Tables(0)

            'Check from already mapped Class code
            For Each row In dt.Rows
                ' The comparison is trimmed and case-insensitive, and the loop does not stop
                ' early, so if several cached rows match, the last one's ListID is used.
                If row("ClassCode").ToString.Trim.ToUpper = sClassCode.Trim.ToUpper Then
                    bIsClassFound = True
                    sClassListID = row("QBListID").ToString
                End If
            Next
            If bIsClassFound = False Then
                ' Check from QuickBooks, if Class is mapped
                If IsClassFound(sClassCode) = True Then
                    sClassListID = msClassListID
                    bIsClassFound = True
                End If
            End If

            ' If Class code not found then ask to user to map/add it
            If Not bIsClassFound Then
                ' The modal dialog blocks until the user cancels, maps an existing QuickBooks
                ' class or adds one. If neither the mapped nor the added flag is set, the result
                ' stays "".
                objClass = New frmClassMapping
                objClass.FileTracClassList = sClassCode
                objClass.objQuickBooks = Me
                objClass.ShowDialog()
                If objClass.IsCancelClicked = True Then
                    RaiseEvent Errors("User has cancelled to add class code '" & sClassCode & "'", "AddInvoice")
                    Return ""
                Else
                    ' If user has not added class code in Quick Books. Select already mapped Class code
                    If objClass.IsClassListMapped = True Then
                        sClassListID = objClass.QBClassListID
                    ElseIf objClass.IsClassListAdded = True Then
                        ' A class the user added is looked up again in QuickBooks; only if it is
                        ' still missing is AddClass called, and a False result from AddClass
                        ' returns "".
                        If IsClassFound(sClassCode) = True Then
                            sClassListID = msClassListID
                        Else
                            If AddClass(sClassCode) = False Then
                                Return ""
                            End If
                            sClassListID = msClassListID
                        End If
                    End If
                End If
            End If
            Return sClassListID

        Catch ex As Exception
            Return ""
        End Try
    End Function

End Class
