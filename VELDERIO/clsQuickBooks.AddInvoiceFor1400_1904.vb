' Exports one invoice row to QuickBooks through QBFC as a single summary line. The method first
' resolves the customer (stored mapping, lookup or mapping dialog), an optional job keyed by claim
' file ID, a sales rep, a class taken from the invoice number and the "Adjusting" service item,
' creating missing QuickBooks list entries along the way. It then builds one InvoiceAdd request on
' the shared MsgRq, totals quantity and amount from the detail view and sends the request through
' sessMgr. Helpers hand their results back through shared fields such as msCustTxnID, msJobListID
' and msRepListID, so each field is read right after the call that sets it. Failures raise the
' Errors event and return False.
Partial Public Class clsQuickBooks

#Region "INVOICE"

    ''' <summary>
    ''' Returns True only when QuickBooks answers the request with qbsOK. Every early exit and every
    ''' caught exception returns False. InvoiceDetails supplies the detail rows, whose quantities
    ''' and amounts are summed into the one invoice line.
    ''' </summary>
    Public Overridable Function AddInvoiceFor1400_1904(ByVal InvoiceRow As DataRow, ByVal InvoiceDetails As DataView) As Boolean

        Dim isTaxable As Boolean
        Dim bMapCustomer As Boolean

        Dim row As DataRow
        Dim invoiceAdd As QBFC7Lib.IInvoiceAdd
        Dim invoiceLineAdd As QBFC7Lib.IInvoiceLineAdd
        Dim invoiceRet As QBFC7Lib.IInvoiceRet

        Dim i As Integer
        Dim ret As Boolean = False
        Dim bIsSalesRepFound As Boolean
        Dim formCustMap As frmCustMapping
        Dim QBInvoiceNo As String
        Dim adjName As String
        Dim UserCode As String
        Dim ClaimRep As String
        Dim ClaimFN As String = ""
        QBInvoiceNo = ""
        Dim companyFileID As String
        Dim QBClassName As String
        Dim termsFieldName As String
        Dim customerID As String = ""
        QBClassName = ""
        adjName = ""
        UserCode = ""
        companyFileID = ""
        ClaimRep = ""
        isTaxable = False
        Dim taxErrVal As String
        Dim taxErrVal1 As String
        Dim logMessage As String = ""

        ' These are the QBFC Error msgs for the Tax settings are off in QB.
        taxErrVal = "There is an invalid reference to QuickBooks InvoiceLineItem SalesTaxCode """ & msTaxID & """ in the Invoice line.  QuickBooks error message: You can't set taxable if Sales tax is turned off or the item is not a taxable item type."
        ' Both texts embed msTaxID. They are compared with the response status message after Trim
        ' and ToUpper, so only an exact case-insensitive match counts.
        taxErrVal1 = "There is an invalid reference to QuickBooks item line sales tax code ref """ & msTaxID & """ in the Invoice.  QuickBooks error message: You can't set taxable if Sales tax is turned off or the item is not a taxable item type."
        termsFieldName = ""

        Dim invoicePrice As Double
        Dim invoiceQty As Double

        invoiceQty = 0.0
        invoicePrice = 0.0
        ' The single service item that the invoice line references by name. It is created in
        ' QuickBooks below if it is missing.
        Dim strAdjuster As String = "Adjusting"
        Dim customerName As String = String.Empty
        Dim jobListID As String = String.Empty
        Dim pmtRefNo As String = String.Empty
        Dim TPASPmtRefNo As String

        TPASPmtRefNo = String.Empty
        Try

            ' It is used for the mapping dialog, the customer and job lookups, and AddCustomer.
            customerName = GetFileTracCompanyName(InvoiceRow("CompanyName").ToString().Trim())

            ' bMapCustomer becomes True when the row has no QBListID, or when IsCustomerFound
            ' reports that QuickBooks no longer has that ListID for the name.
            bMapCustomer = False

            '---- Checking whether Ins Company is mapped with the QB Customer For Filed CustomerListID ----
            If InvoiceRow.IsNull("QBListID") OrElse InvoiceRow("QBListID").ToString().Trim() = "" Then
                bMapCustomer = True
            Else
                '---- Check whether the QBListID is exists or not in QB ----- 
                If IsCustomerFound(customerName, InvoiceRow("QBListID").ToString().Trim()) = False Then
                    bMapCustomer = True
                End If
            End If


            ' The dialog has three outcomes. Cancel aborts the export. Mapped takes the chosen ID.
            ' Added looks the customer up by name, or creates it, and then reads msCustTxnID. If
            ' none of these flags is set, customerID stays empty.
            If bMapCustomer = True Then
                formCustMap = New frmCustMapping
                formCustMap.FileTracCustomerName = customerName
                formCustMap.objQuickBooks = Me
                formCustMap.ShowDialog()
                If formCustMap.IsCancelClicked = True Then
                    RaiseEvent Errors("User has cancelled to add customer '" & customerName & "'", "AddInvoice")
                    Return False
                ElseIf formCustMap.IsCustomerMapped = True Then
                    customerID = formCustMap.QBCustomerID
                ElseIf formCustMap.IsCustomerAdded = True Then
                    If IsCustomerFound(customerName) = True Then
                        customerID = msCustTxnID
                    Else
                        If AddCustomer(customerName, InvoiceRow("CompanyAddr1").ToString(), InvoiceRow("CompanyAddr2").ToString(), InvoiceRow("CompanyCity").ToString(), InvoiceRow("CompanyState").ToString(), InvoiceRow("CompanyZIP").ToString()) = False Then
                            Return False
                        Else
                            customerID = msCustTxnID
                        End If
                    End If
                End If

                ' A non-blank ID is written to both the database and the grid row, so the next
                ' export of this company skips the dialog.
                If Not (customerID Is Nothing) Then
                    If customerID.Trim() <> "" Then
                        '---- Updating the Customer List ID for FileTrac into the database ----
                        AddCustomerListToFileTrac(InvoiceRow("CompanyName"), customerID.Trim())

                        '---- Updating the Customer List ID for FileTrac on the runtime grid view ----
                        UpdateQBCustListID(InvoiceRow, customerID.Trim())
                    End If
                End If

            Else
                ' The row value is converted implicitly to String here.
                customerID = InvoiceRow("QBListID")
            End If
            Dim jobKey As String = String.Empty
            ' A job is used only when the UseCustomerJob setting is on and ClaimFileID is not
            ' null. Otherwise jobKey stays empty and the whole job block is skipped.
            If My.Settings.UseCustomerJob Then
                If Not InvoiceRow.IsNull("ClaimFileID") Then jobKey = InvoiceRow("ClaimFileID").ToString().Trim()
            End If

            If Not String.IsNullOrEmpty(jobKey) Then
                ' Longer keys keep their first 41 characters. For example, a 45-character claim
                ' file ID loses its last 4 characters before the lookup and the add.
                If jobKey.Length > 41 Then
                    jobKey = jobKey.Substring(0, 41)
                End If

                ' Both branches read msJobListID, which IsJobFound or AddJob sets. A failed AddJob
                ' aborts the whole export.
                If Not IsJobFound(jobKey, customerName, customerID.Trim()) Then
                    If AddJob(jobKey, customerID, customerName, InvoiceRow("CompanyAddr1").ToString(), InvoiceRow("CompanyAddr2").ToString(), InvoiceRow("CompanyCity").ToString(), InvoiceRow("CompanyState").ToString(), InvoiceRow("CompanyZIP").ToString()) = False Then
                        Return False
                    Else

                        jobListID = msJobListID
                    End If
                Else
                    jobListID = msJobListID
                End If
            End If


            '------------- Checking for User Code ------------
            Try
                ' Any exception in this block leaves bIsSalesRepFound False. The invoice is then
                ' sent without a sales rep instead of failing.
                If InvoiceRow.IsNull("adjName") = False Then
                    adjName = InvoiceRow("adjName")
                Else
                    adjName = ""
                End If
                If InvoiceRow.IsNull("UserCode") = False Then
                    UserCode = InvoiceRow("UserCode")
                Else
                    UserCode = ""
                End If

                If UserCode.Trim() <> "" Then
                    bIsSalesRepFound = IsSalesRepFound(UserCode, adjName)
                Else
                    bIsSalesRepFound = False
                End If
            Catch ex As Exception
                bIsSalesRepFound = False
            End Try


            '------------- Checking for Class ------------
            If InvoiceRow.IsNull("InvoiceNumber") = False Then
                ' The first two characters of the invoice number become the class name, so
                ' "AB1234" gives class "AB". The result of AddClass is not checked.
                If My.Settings.UseFileCodeAsClassCode Then
                    QBClassName = InvoiceRow("InvoiceNumber").ToString().Substring(0, 2)
                    If QBClassName <> "" Then
                        '----------- Check whether the class is exist in QB or not -----------------
                        If IsClassFound(QBClassName) = False Then
                            '------------ Add the Class to the QB  -----------
                            AddClass(QBClassName)
                        End If
                    End If
                End If
            End If

            '----------- Check whether the ServiceItem is exist in QB or not -----------------

            If IsItemFound(strAdjuster) = False Then
                '------------ Add the ServiceItem to the QB  -----------
                If AddServiceItem(strAdjuster, strAdjuster) = False Then
                    Return False
                End If
            End If

            ' For ACID 1400, RefNumber comes from GetInvoiceNoFor1400. For any other ACID it is
            ' the processed pmtRefNo.
            If General.ACID = 1400 Then
                TPASPmtRefNo = GetInvoiceNoFor1400(InvoiceRow("ClaimFileID").ToString().Trim(), InvoiceRow("InvoiceNumber").ToString().Trim())
            End If


            '-------------- Checking for the ClaimFileID / Ref. No -------------------
            If General.ACID = 1400 Then

                If Not InvoiceRow.IsNull("ClaimFileID") Then
                    pmtRefNo = InvoiceRow("ClaimFileID").ToString().Trim()
                End If
            Else

                ' For other accounts, a "TPAS-" prefix is stripped case-insensitively. Mid is
                ' 1-based, so "tpas-12345" becomes "12345".
                If InvoiceRow.IsNull("ClaimFileID") = False Then
                    pmtRefNo = InvoiceRow("ClaimFileID").ToString().Trim()
                    If pmtRefNo.ToUpper().StartsWith("TPAS-") Then
                        pmtRefNo = Mid(pmtRefNo, 6)
                    End If
                End If
            End If
            ' Only the last 11 characters are kept. A 14-character "ABCDEFGHIJKLMN" becomes
            ' "DEFGHIJKLMN".
            If Not String.IsNullOrEmpty(pmtRefNo) AndAlso pmtRefNo.Length > 11 Then
                pmtRefNo = pmtRefNo.Substring(pmtRefNo.Length - 11, 11)
            End If

            If InvoiceRow.IsNull("companyFileID") = False AndAlso String.IsNullOrEmpty(InvoiceRow("companyFileID").ToString) = False Then
                companyFileID = InvoiceRow("companyFileID").ToString().Trim()
            End If

            ' The company file ID is cut to its first 13 characters before it is written to the
            ' FOB field.
            If Not String.IsNullOrEmpty(companyFileID) AndAlso companyFileID.Length > 13 Then
                companyFileID = companyFileID.Substring(0, 13)
            End If

            ' Terms are set on the invoice only when the termsFieldName setting is non-empty.
            If Not String.IsNullOrEmpty(My.Settings.termsFieldName) Then
                termsFieldName = My.Settings.termsFieldName
            End If

            If InvoiceRow.IsNull("ClaimsRep") = False AndAlso String.IsNullOrEmpty(InvoiceRow("ClaimsRep").ToString) = False Then
                ClaimRep = InvoiceRow("ClaimsRep").ToString().Trim()
            End If
            ' The claims rep is cut to 29 characters for the Other field.
            If Not String.IsNullOrEmpty(ClaimRep) AndAlso ClaimRep.Length > 29 Then
                ClaimRep = ClaimRep.Substring(0, 29)
            End If
            If InvoiceRow.IsNull("insuredName") = False Then
                ClaimFN = InvoiceRow("insuredName")
            End If


            ' QBInvoiceNo is only passed on to AddInvDetToExportedInvoiceList after a successful
            ' add.
            QBInvoiceNo = InvoiceRow("QBInvoiceNumber")
            ' Clearing the requests leaves this InvoiceAdd as the only request in the set. That is
            ' why the last response read after DoRequests belongs to it.
            MsgRq.ClearRequests()
            MsgRq.Attributes.OnError = QBFC7Lib.ENRqOnError.roeContinue
            invoiceAdd = MsgRq.AppendInvoiceAddRq()

            ' When a job was resolved, its ListID is the customer reference, so the invoice is
            ' posted to the job rather than its parent customer.
            If My.Settings.UseCustomerJob AndAlso Not String.IsNullOrEmpty(jobListID) Then
                invoiceAdd.CustomerRef.ListID.SetValue(jobListID.Trim())
            Else
                invoiceAdd.CustomerRef.ListID.SetValue(customerID.Trim())
            End If

            invoiceAdd.TxnDate.SetValue(InvoiceRow("claimDateClosed"))
            invoiceAdd.FOB.SetValue(companyFileID)
            If General.ACID = 1400 Then
                invoiceAdd.RefNumber.SetValue(TPASPmtRefNo)
            Else
                invoiceAdd.RefNumber.SetValue(pmtRefNo)
            End If

            invoiceAdd.PONumber.SetValue(adjName)
            If Not String.IsNullOrEmpty(termsFieldName) Then
                invoiceAdd.TermsRef.FullName.SetValue(termsFieldName)
            End If
            ' The Other and Other1 fields are set only when the session's qbXML major version is 6
            ' or higher.
            If Me.QBXMLMajorVersion >= 6 Then
                If Not String.IsNullOrEmpty(ClaimRep) Then
                    invoiceAdd.Other.SetValue(ClaimRep)
                End If
            End If
            '-------------------------------- Setting the taxable status -------------------------------------
            Try
                If Not InvoiceRow("taxAuto") Is Nothing Then

                    ' A null or zero taxAuto means not taxable. Conversion errors are swallowed by
                    ' the empty Catch.
                    If InvoiceRow.IsNull("taxAuto") = True OrElse CInt(InvoiceRow("taxAuto")) = 0 Then
                        isTaxable = False
                    Else
                        isTaxable = True
                    End If
                End If
            Catch ex As Exception
            End Try


            '-------------------- Assigning Memo Value to QuickBooks ------------------------
            invoiceAdd.Memo.SetValue(GetMemoValue(InvoiceRow))

            '----- Assigning Class To Invoice To QuickBooks -------------------
            If My.Settings.UseFileCodeAsClassCode AndAlso QBClassName.Trim() <> "" Then invoiceAdd.ClassRef.FullName.SetValue(QBClassName)

            '-------------------- Assigning Sales Rep Value to QuickBooks ------------------------
            If bIsSalesRepFound = True Then
                invoiceAdd.SalesRepRef.ListID.SetValue(msRepListID)
            End If

            ' Val reads the leading numeric part of each value and gives 0 for blank text. For
            ' example, quantities 1 and 2 with amounts 100 and 50.5 give a quantity of 3 and an
            ' amount of 150.5.
            For i = 0 To InvoiceDetails.Count - 1
                row = InvoiceDetails.Item(i).Row
                invoiceQty = invoiceQty + Val(row("invLineQty"))
                invoicePrice = invoicePrice + Val(row("InvLineAmt"))

            Next

            ' Tax is folded into the single line amount when taxAuto and invoiceTax are both
            ' non-zero. For example, 150.5 plus a tax of 12.04 gives 162.54.
            If Not InvoiceRow("taxAuto") Is Nothing Then
                If InvoiceRow.IsNull("taxAuto") = False Then
                    If CInt(InvoiceRow("taxAuto")) <> 0 Then
                        If Not InvoiceRow("invoiceTax") Is Nothing Then
                            If InvoiceRow.IsNull("invoiceTax") = False Then
                                If CDbl(InvoiceRow("invoiceTax")) <> 0 Then invoicePrice += InvoiceRow("invoiceTax")
                            End If
                        End If
                    End If

                End If
            End If

            invoiceLineAdd = invoiceAdd.ORInvoiceLineAddList.Append.InvoiceLineAdd
            invoiceLineAdd.ItemRef.FullName.SetValue(strAdjuster)
            invoiceLineAdd.Desc.SetValue(ClaimFN)
            ' A voided invoice is still exported, with zero quantity and zero amount. Otherwise
            ' the totals are rounded to two decimals.
            If Not InvoiceRow.IsNull("invoiceVoidDate") Then
                invoiceLineAdd.Quantity.SetValue(0.0)
                invoiceLineAdd.Amount.SetValue(0.0)
            Else
                invoiceLineAdd.Quantity.SetValue(System.Math.Round(invoiceQty, 2))
                invoiceLineAdd.Amount.SetValue(System.Math.Round(invoicePrice, 2))
            End If
            ' The line's service date is the invoice date, while the header TxnDate is the claim
            ' close date. From version 6 on, Other1 carries the invoice number.
            invoiceLineAdd.ServiceDate.SetValue(InvoiceRow("InvoiceDate"))
            If Me.QBXMLMajorVersion >= 6 Then
                invoiceLineAdd.Other1.SetValue(InvoiceRow("InvoiceNumber"))
            End If

            Try
                isTaxable = False 'As we don't use tax code in QB, assinging false.
                ' The line gets msTaxID only when isTaxable is True. Otherwise it gets msNonTaxID
                ' if that is set. Errors while setting the code are swallowed, so the request is
                ' still sent.
                If String.IsNullOrEmpty(msTaxID) = False AndAlso isTaxable = True Then
                    invoiceLineAdd.SalesTaxCodeRef.ListID.SetValue(msTaxID)
                Else
                    If String.IsNullOrEmpty(msNonTaxID) = False Then
                        invoiceLineAdd.SalesTaxCodeRef.ListID.SetValue(msNonTaxID)
                    End If
                End If

            Catch ex As Exception

            End Try

            ' With OnError set to roeContinue, QuickBooks returns a response for each request. The
            ' last response in the list is inspected.
            responseMsgSet = sessMgr.DoRequests(MsgRq)
            Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

            Dim refNumberValue As String
            If General.ACID = 1400 Then
                refNumberValue = TPASPmtRefNo
            Else
                refNumberValue = pmtRefNo
            End If

            ' On success, Detail is treated as the returned invoice. Its TxnID goes to msInvTxnID
            ' and into the log line. When Detail is Nothing, the log omits the ID.
            If Response.StatusCode = QBFC7Lib.ENQBStatusCode.qbsOK Then
                invoiceRet = Response.Detail
                If Not invoiceRet Is Nothing Then
                    msInvTxnID = invoiceRet.TxnID.GetValue
                    logMessage = "Invoice: " & InvoiceRow("InvoiceNumber") & " (" & refNumberValue & ") saved successfully - QB Txn ID: " & msInvTxnID
                Else
                    logMessage = "Invoice: " & InvoiceRow("InvoiceNumber") & " (" & refNumberValue & ") saved successfully."
                End If

                ret = True
                ' The invoice ID, number, QuickBooks number and transaction ID are recorded as
                ' exported. The log event is raised after that.
                AddInvDetToExportedInvoiceList(CInt(InvoiceRow("InvoiceID")), CStr(InvoiceRow("InvoiceNumber")), QBInvoiceNo, msInvTxnID)
                RaiseEvent WriteLog(logMessage)
            Else
                ' Status 3140 with one of the two sales-tax texts shows a blocking message box
                ' first. Both branches raise the same Errors event with the QuickBooks status
                ' message.
                If (Response.StatusCode = 3140) AndAlso (String.Equals(Response.StatusMessage.Trim.ToUpper(), taxErrVal.Trim.ToUpper) OrElse String.Equals(Response.StatusMessage.Trim.ToUpper(), taxErrVal1.Trim.ToUpper)) Then

                    MessageBox.Show("QB utility is unable to export taxable invoices to QB, since tax settings are off for this QB company file." & vbCrLf & _
                    "Please turn it on in order to export taxable invoices in QB." & vbCrLf & _
                         "(To turn it on Goto QB -> Edit -> Preferences… -> Sales Tax -> Company Preferences menu option).", "QuickBooks", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    ret = False
                    RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & Response.StatusMessage, "AddInvoice")
                Else
                    ret = False
                    RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & Response.StatusMessage, "AddInvoice")
                End If
            End If
        Catch ex As Exception
            ' An exception anywhere above, including failed conversions of row values, is reported
            ' with the invoice number and returns False.
            ret = False
            RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & ex.Message, "AddInvoice")
        End Try
        Return ret

    End Function

#End Region

End Class
