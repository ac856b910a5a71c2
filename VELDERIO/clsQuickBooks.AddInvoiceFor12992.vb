' Exports one invoice to QuickBooks through the shared QBFC request and session objects,
' collapsing all of its detail rows into a single invoice line. It first resolves the customer
' (and, when enabled, a job named by the invoice number), the sales rep, a class code and the
' service item. When a stored ID is missing or not found, it opens a mapping dialog and writes the
' chosen ID back to FileTrac and to the row. It then builds and sends one InvoiceAdd request and
' reads the reply. Fields such as msCustTxnID, msJobListID and msRepListID are read right after
' the lookups that precede them, so the order of these calls matters.
Imports QBFC7Lib

Partial Public Class clsQuickBooks

#Region " Private Variables "

#End Region

#Region " Night Process Methods "

    ''' <summary>
    ''' Returns True only when QuickBooks answers the InvoiceAdd request with an OK status. A
    ''' cancelled dialog, a failed customer or job add, an error status, or any exception returns
    ''' False, and every path except a failed add also raises the Errors event.
    ''' </summary>
    Public Overridable Function AddInvoiceFor12992(ByVal InvoiceRow As DataRow, ByVal InvoiceDetails As DataView) As Boolean

        Dim _returnValue As Boolean = False
        Dim objCustMapping As frmCustMapping
        Dim objServiceAdjuster As frmServiceAdjuster
        Dim invoiceLineAdd As QBFC7Lib.IInvoiceLineAdd
        Dim invoiceRet As QBFC7Lib.IInvoiceRet
        Dim strRefNumber As String = ""
        Dim InvoiceLineRow As DataRow
        Dim bIsTaxAuto As Boolean = False
        Dim strClaimFileID As String = ""
        Dim strQBClassCode As String = ""
        Dim strAdjName As String = ""
        Dim strUserCode As String = ""
        Dim strQBCustomerListID As String = ""
        Dim strServiceItemListID As String = ""
        Dim strTaxError As String
        Dim strTaxErrorAtHeader As String
        Dim bIsSalesRepFound As Boolean
        Dim strQBJobListID As String = ""
        ' Both texts embed msTaxID and are later compared, trimmed and upper-cased, against the
        ' QuickBooks status message to recognise the case where sales tax is switched off in the
        ' company file.
        strTaxError = "There is an invalid reference to QuickBooks InvoiceLineItem SalesTaxCode """ & msTaxID & """ in the Invoice line.  QuickBooks error message: You can't set taxable if Sales tax is turned off or the item is not a taxable item type."
        strTaxErrorAtHeader = "There is an invalid reference to QuickBooks item line sales tax code ref """ & msTaxID & """ in the Invoice.  QuickBooks error message: You can't set taxable if Sales tax is turned off or the item is not a taxable item type."
        Dim FTCompanyName As String = String.Empty
        Dim dblQty As Double = 0.0
        Dim dblTotalAmt As Double = 0.0
        Try

            ' The mapped FileTrac company name drives the customer and job lookups and is shown in
            ' the mapping dialog.
            FTCompanyName = GetFileTracCompanyName(InvoiceRow("CompanyName").ToString.Trim)


            Dim bIsAddCust As Boolean = False
            ' A customer must be resolved when QBListID is null, blank, or no longer found in
            ' QuickBooks; otherwise the stored ID is used as is.
            If InvoiceRow.IsNull("QBListID") OrElse InvoiceRow("QBListID").ToString.Trim = "" Then
                bIsAddCust = True
            ElseIf IsCustomerFound(FTCompanyName, InvoiceRow("QBListID").ToString.Trim) = False Then
                bIsAddCust = True
            End If
            If bIsAddCust Then
                objCustMapping = New frmCustMapping
                objCustMapping.FileTracCustomerName = FTCompanyName
                objCustMapping.objQuickBooks = Me
                objCustMapping.ShowDialog()

                ' Cancelling stops the export before any QuickBooks request is built.
                If objCustMapping.IsCancelClicked Then
                    RaiseEvent Errors("User has cancelled to add customer '" & FTCompanyName & "'", "AddInvoice")


                    Return _returnValue

                ElseIf objCustMapping.IsCustomerMapped Then
                    strQBCustomerListID = objCustMapping.QBCustomerID
                ElseIf objCustMapping.IsCustomerAdded Then
                    ' After the dialog reports an added customer, the name is looked up again
                    ' first, and AddCustomer with the row's address columns runs only if that
                    ' lookup fails.
                    If IsCustomerFound(FTCompanyName) Then
                        strQBCustomerListID = msCustTxnID
                    Else
                        Dim bIsCustAdded As Boolean = AddCustomer(FTCompanyName, InvoiceRow("CompanyAddr1").ToString(), InvoiceRow("CompanyAddr2").ToString(), InvoiceRow("CompanyCity").ToString(), InvoiceRow("CompanyState").ToString(), InvoiceRow("CompanyZIP").ToString())
                        If bIsCustAdded = False Then
                            Return _returnValue
                        End If
                        strQBCustomerListID = msCustTxnID
                    End If
                End If
                ' The resolved ID is saved to FileTrac and to the in-memory row.
                If Not strQBCustomerListID Is Nothing AndAlso strQBCustomerListID.Trim <> "" Then
                    AddCustomerListToFileTrac(InvoiceRow("CompanyName"), strQBCustomerListID.Trim)
                    UpdateQBCustListID(InvoiceRow, strQBCustomerListID.Trim)
                End If
            Else
                strQBCustomerListID = InvoiceRow("QBListID")
            End If
            ' The job branch runs only with UseCustomerJob on and a non-null invoice number;
            ' otherwise strQBJobListID stays empty and the invoice is posted to the customer
            ' itself.
            If My.Settings.UseCustomerJob = True AndAlso InvoiceRow.IsNull("InvoiceNumber") = False Then
                If IsJobFound(InvoiceRow("InvoiceNumber"), FTCompanyName, strQBCustomerListID.Trim) = False Then
                    Dim bIsJobAdded As Boolean = AddJob(InvoiceRow("InvoiceNumber"), strQBCustomerListID, FTCompanyName, InvoiceRow("CompanyAddr1").ToString(), InvoiceRow("CompanyAddr2").ToString(), InvoiceRow("CompanyCity").ToString(), InvoiceRow("CompanyState").ToString(), InvoiceRow("CompanyZIP").ToString())
                    If bIsJobAdded = False Then
                        Return _returnValue
                    End If
                    strQBJobListID = msJobListID
                Else
                    strQBJobListID = msJobListID
                End If
            End If
            ' Any failure in the sales-rep lookup just leaves the rep off the invoice instead of
            ' aborting the export.
            Try
                If InvoiceRow.IsNull("adjName") = False Then
                    strAdjName = InvoiceRow("adjName")
                Else
                    strAdjName = ""
                End If
                If InvoiceRow.IsNull("UserCode") = False Then
                    strUserCode = InvoiceRow("UserCode")
                Else
                    strUserCode = ""
                End If
                If strUserCode.Trim <> "" Then
                    bIsSalesRepFound = IsSalesRepFound(strUserCode, strAdjName)
                Else
                    bIsSalesRepFound = False
                End If
            Catch ex As Exception
                bIsSalesRepFound = False
            End Try

            If InvoiceRow.IsNull("InvoiceNumber") = False AndAlso My.Settings.UseFileCodeAsClassCode = True Then
                ' The class code is the first two characters of the invoice number, e.g. "AB12345"
                ' gives "AB". A number shorter than two characters makes Substring throw, which
                ' the outer Catch reports as an export error.
                strQBClassCode = InvoiceRow("InvoiceNumber").ToString.Substring(0, 2)
                If strQBClassCode <> "" AndAlso IsClassFound(strQBClassCode) = False Then
                    AddClass(strQBClassCode)
                End If
            End If
            Dim bIsLineAdjAdd As Boolean = False
            ' The service item follows the same pattern as the customer: a null, blank or unknown
            ' QBServiceListID opens the adjuster mapping dialog.
            If InvoiceRow.IsNull("QBServiceListID") OrElse InvoiceRow("QBServiceListID").ToString.Trim = "" Then
                bIsLineAdjAdd = True
            Else
                bIsLineAdjAdd = IsServiceItemListIDFound(InvoiceRow("QBServiceListID").ToString.Trim) = False
            End If
            If bIsLineAdjAdd Then
                objServiceAdjuster = New frmServiceAdjuster
                objServiceAdjuster.AdjName = strAdjName
                objServiceAdjuster.objQuickBooks = Me
                objServiceAdjuster.ShowDialog()
                If objServiceAdjuster.IsCancelClicked Then
                    RaiseEvent Errors("User has cancelled to map service item '" & strAdjName & "'", "AddInvoice")
                    Return _returnValue
                ElseIf objServiceAdjuster.IsServiceAdjMapped Then

                    strServiceItemListID = objServiceAdjuster.ListID
                Else
                    ' A dialog closed without cancelling and without a mapping is also treated as
                    ' a failure.
                    RaiseEvent Errors("Selected service item doesn't exist in the QuickBooks....'" & strAdjName & "' - Mapped Service List ID '" & strServiceItemListID & "'", "AddInvoice")
                    Return _returnValue
                End If
                If Not strServiceItemListID Is Nothing AndAlso strServiceItemListID.Trim <> "" Then
                    AddQBServiceListToFileTrac(InvoiceRow("adjID"), strServiceItemListID.Trim)
                    UpdateQBServiceListID(InvoiceRow, strServiceItemListID.Trim)
                End If
            Else
                strServiceItemListID = InvoiceRow("QBServiceListID")
            End If
            If InvoiceRow.IsNull("ClaimFileID") = False Then

                strClaimFileID = InvoiceRow("ClaimFileID")

                ' Keeps the last 25 characters for the PO number; a 30-character ID starts at
                ' index 5.
                If strClaimFileID.Length > 25 Then
                    strClaimFileID = strClaimFileID.Substring(strClaimFileID.Length - 25, 25)
                End If
            End If
            strRefNumber = InvoiceRow("QBInvoiceNumber")
            ' MsgRq is shared across calls, so earlier requests are cleared first, leaving this
            ' invoice as the only request in the set.
            MsgRq.ClearRequests()
            MsgRq.Attributes.OnError = QBFC7Lib.ENRqOnError.roeContinue

            Dim invoiceAdd As QBFC7Lib.IInvoiceAdd = MsgRq.AppendInvoiceAddRq
            ' A resolved job takes precedence over the plain customer as the invoice's customer
            ' reference.
            If My.Settings.UseCustomerJob = True AndAlso Not String.IsNullOrEmpty(strQBJobListID) Then
                invoiceAdd.CustomerRef.ListID.SetValue(strQBJobListID.Trim)
            Else
                invoiceAdd.CustomerRef.ListID.SetValue(strQBCustomerListID.Trim)
            End If

            invoiceAdd.RefNumber.SetValue(strRefNumber)


            invoiceAdd.TxnDate.SetValue(CDate(InvoiceRow("InvoiceDate")))
            invoiceAdd.PONumber.SetValue(strClaimFileID)
            Try
                ' A null or zero taxAuto gives False; a value that CInt cannot convert throws into
                ' the empty Catch and leaves False.
                If Not InvoiceRow("taxAuto") Is Nothing Then
                    If InvoiceRow.IsNull("taxAuto") = True OrElse CInt(InvoiceRow("taxAuto")) = 0 Then
                        bIsTaxAuto = False
                    Else
                        bIsTaxAuto = True
                    End If
                End If
            Catch ex As Exception
            End Try


            invoiceAdd.Memo.SetValue(GetMemoValue(InvoiceRow))

            If My.Settings.UseFileCodeAsClassCode = True AndAlso strQBClassCode.Trim <> "" Then
                invoiceAdd.ClassRef.FullName.SetValue(strQBClassCode)
            End If

            If bIsSalesRepFound = True Then
                invoiceAdd.SalesRepRef.ListID.SetValue(msRepListID)
            End If

            Dim intInvLoop As Integer
            ' Totals every detail row. Val yields 0 for non-numeric text, so quantities 1.5 and 2
            ' sum to 3.5, and amounts 100.25 and 50 sum to 150.25.
            For intInvLoop = 0 To InvoiceDetails.Count - 1
                InvoiceLineRow = InvoiceDetails.Item(intInvLoop).Row

                dblQty += Val(InvoiceLineRow("invLineQty"))
                dblTotalAmt += Val(InvoiceLineRow("InvLineAmt"))

            Next

            ' All details become this one line, carrying the resolved service item and an empty
            ' description.
            invoiceLineAdd = invoiceAdd.ORInvoiceLineAddList.Append.InvoiceLineAdd
            invoiceLineAdd.ItemRef.ListID.SetValue(strServiceItemListID)
            invoiceLineAdd.Desc.SetValue("")

            ' A voided invoice is still exported, but with zero quantity and amount.
            If InvoiceRow.IsNull("invoiceVoidDate") = False Then
                invoiceLineAdd.Quantity.SetValue(0.0)
                invoiceLineAdd.Amount.SetValue(0.0)
            Else
                ' Both totals are rounded to two decimals before being sent, so 150.256 becomes
                ' 150.26.
                invoiceLineAdd.Quantity.SetValue(Math.Round(dblQty, 2))
                invoiceLineAdd.Amount.SetValue(Math.Round(dblTotalAmt, 2))
            End If
            Try
                ' When a non-tax code is known, the line is marked with it; any error while
                ' setting it is ignored.
                If Not String.IsNullOrEmpty(msNonTaxID) Then
                    invoiceLineAdd.SalesTaxCodeRef.ListID.SetValue(msNonTaxID)
                End If
            Catch ex As Exception
            End Try

            responseMsgSet = sessMgr.DoRequests(MsgRq)

            ' Only the last response is read; with a single request appended, it is the InvoiceAdd
            ' reply.
            Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)
            If Response.StatusCode = ENQBStatusCode.qbsOK Then
                invoiceRet = CType(Response.Detail, QBFC7Lib.IInvoiceRet)

                Dim strNotificationAlert As String
                If invoiceRet IsNot Nothing Then
                    ' msInvTxnID keeps the new transaction ID and is passed on to the
                    ' exported-invoice list below.
                    msInvTxnID = invoiceRet.TxnID.GetValue()
                    strNotificationAlert = "Invoice: " & InvoiceRow("InvoiceNumber") & " (" & strRefNumber & ")" & " saved successfully - QB Txn ID: " & msInvTxnID
                Else
                    strNotificationAlert = "Invoice: " & InvoiceRow("InvoiceNumber") & " (" & strRefNumber & ")" & " saved successfully."
                End If
                _returnValue = True

                AddInvDetToExportedInvoiceList(InvoiceRow("InvoiceID"), InvoiceRow("InvoiceNumber"), strRefNumber, msInvTxnID)

                RaiseEvent WriteLog(strNotificationAlert)
            ElseIf Response.StatusCode = 3140 Then     ' Error tax code
                If String.Equals(Response.StatusMessage.Trim.ToUpper, strTaxError.Trim.ToUpper) = True OrElse String.Equals(Response.StatusMessage.Trim.ToUpper, strTaxErrorAtHeader.Trim.ToUpper) = True Then
                    System.Windows.Forms.MessageBox.Show("QB utility is unable to export taxable invoices to QB, since tax settings are off for this QB company file." & vbCrLf & "Please turn it on in order to export taxable invoices in QB." & vbCrLf & "(To turn it on Goto QB -> Edit -> Preferences… -> Sales Tax -> Company Preferences menu option).", "QuickBooks", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                    _returnValue = False
                    RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & Response.StatusMessage, "AddInvoice")
                    ' Exit Function returns the False already set in _returnValue.
                    Exit Function
                End If
                _returnValue = False
                RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & Response.StatusMessage, "AddInvoice")
            Else
                _returnValue = False
                RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & Response.StatusMessage, "AddInvoice")
            End If
        Catch ex As Exception
            ' Catches failures from the dialogs, conversions, Substring and DoRequests alike,
            ' reporting the exception text against the invoice number.
            _returnValue = False
            RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & ex.Message, "AddInvoice")
        End Try

        Return _returnValue

    End Function

#End Region

End Class
