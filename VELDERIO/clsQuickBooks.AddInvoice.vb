' Exports one invoice and its detail lines to QuickBooks through the QBFC request and response
' objects, and reports the outcome through the Errors and WriteLog events. AddInvoice first hands
' certain account IDs to dedicated routines. Otherwise it resolves the customer (showing a mapping
' form when needed), an optional job, a sales rep and a class, and makes sure every line's service
' item exists. It then builds one InvoiceAdd request on the shared MsgRq, sends it through
' sessMgr, and records the new transaction ID on success. Several lookups leave their results in
' shared fields (msCustTxnID, msJobListID, msRepListID, sClassListID) that later steps read, so
' the order of the steps matters.
Imports QBFC7Lib

Partial Public Class clsQuickBooks

#Region "Global varible declaration"
#End Region

#Region "Raising Invoice"

    ''' <summary>
    ''' This function adds the invoice to QuickBooks
    ''' </summary>
    ''' <param name="InvoiceRow">The invoice data row to be added</param>
    ''' <param name="InvoiceDetails">The invoice detail rows to be added</param>
    Public Overridable Function AddInvoice(ByVal InvoiceRow As DataRow, ByVal InvoiceDetails As DataView) As Boolean

        ' bal is the return value. It stays False unless QuickBooks reports the invoice as added,
        ' and each early exit returns False directly.
        Dim bal As Boolean = False
        Dim bCustomerMappingRequired As Boolean
        Dim frm As frmCustMapping
        Dim oInvoiceDetailsRow As DataRow
        Dim iCountInvoiceDetail As Integer
        Dim sCoRefNumber As String = ""
        Dim sPONumber As String = ""
        Dim sAdjName As String = ""
        Dim sSalesRepInitial As String = ""
        Dim sClassName As String = ""
        Dim sQBCustomerID As String = ""
        Dim sQBItemName As String = ""
        Dim sLineItemRef As String
        Dim sLineJobID As String = ""
        Dim bTaxable As Boolean = False
        ' These two texts are compared, trimmed and case-insensitively, with the QuickBooks status
        ' message after sending, to recognise the tax-preference failure. Both embed msTaxID as it
        ' stands when AddInvoice starts.
        Dim sTaxItemNotFound As String = "There is an invalid reference to QuickBooks InvoiceLineItem SalesTaxCode """ & msTaxID & """ in the Invoice line.  QuickBooks error message: You can't set taxable if Sales tax is turned off or the item is not a taxable item type."
        Dim sTaxItemNotFoundAtHeader As String = "There is an invalid reference to QuickBooks item line sales tax code ref """ & msTaxID & """ in the Invoice.  QuickBooks error message: You can't set taxable if Sales tax is turned off or the item is not a taxable item type."
        Dim iACID As Integer = 0
        Dim sCustomerNameForDraroLorCustomerID As String = String.Empty
        Dim bLineTaxable As Boolean = False
        Dim bSalesRepFound As Boolean

        Try

            '#573
            iACID = General.ACID
            ' The listed account IDs skip all of the general logic below and return whatever their
            ' own routine returns.
            If iACID = 1400 Or iACID = 1904 Then
                bal = AddInvoiceFor1400_1904(InvoiceRow, InvoiceDetails)
                Return bal
            End If

            '573
            If iACID = 17024 Then 'Address Case Number
                bal = AddInvoiceFor17024(InvoiceRow, InvoiceDetails)
                Return bal
            End If
            If General.ACID = 12992 Then
                bal = AddInvoiceFor12992(InvoiceRow, InvoiceDetails)
                Return bal
            End If
            If General.ACID = 11858 Then
                bal = AddInvoiceFor11858(InvoiceRow, InvoiceDetails)
                Return bal
            End If

            ' This derived name is used for every customer lookup, for the mapping form, for a new
            ' customer and for the job. The raw CompanyName column is what gets stored back with
            ' the QuickBooks ID.
            sCustomerNameForDraroLorCustomerID = GetFileTracCompanyName(InvoiceRow("CompanyName").ToString().Trim)

            bCustomerMappingRequired = False
            ' Mapping is needed when the row has no QuickBooks list ID, or when IsCustomerFound
            ' does not match the stored ID with this name.
            If InvoiceRow.IsNull("QBListID") OrElse InvoiceRow("QBListID").ToString().Trim() = "" Then
                bCustomerMappingRequired = True
            ElseIf Not IsCustomerFound(sCustomerNameForDraroLorCustomerID, InvoiceRow("QBListID").ToString().Trim()) Then
                bCustomerMappingRequired = True
            End If

            If bCustomerMappingRequired = True Then
                frm = New frmCustMapping
                frm.FileTracCustomerName = sCustomerNameForDraroLorCustomerID
                frm.objQuickBooks = Me
                frm.ShowDialog()
                ' The form's flags are checked in order: cancel first, then mapped, then added. If
                ' none is set, sQBCustomerID stays empty and the save step below is skipped.
                If frm.IsCancelClicked = True Then 'User clicked on skip button
                    'Set Invoice Status as Error
                    RaiseEvent Errors("User has cancelled to add customer '" & sCustomerNameForDraroLorCustomerID & "'", "AddInvoice")
                    ' At this point nothing has been sent to QuickBooks for this invoice.
                    Return False 'Do not proceed mapping and just mark this invoice as error and move to next invoice
                ElseIf (frm.IsCustomerMapped = True) Then
                    sQBCustomerID = frm.QBCustomerID
                ElseIf (frm.IsCustomerAdded = True) Then
                    'Check whether this customer has been added from Customer Mapping.
                    If IsCustomerFound(sCustomerNameForDraroLorCustomerID) = True Then
                        sQBCustomerID = msCustTxnID
                    Else
                        If AddCustomer(sCustomerNameForDraroLorCustomerID, InvoiceRow("CompanyAddr1").ToString(), InvoiceRow("CompanyAddr2").ToString(), InvoiceRow("CompanyCity").ToString(), InvoiceRow("CompanyState").ToString(), InvoiceRow("CompanyZIP").ToString()) = False Then
                            Return False
                        End If
                        sQBCustomerID = msCustTxnID
                    End If
                End If

                ' The ID is saved back only when it is non-blank, so a dialog that set no flag
                ' leaves the stored mappings unchanged.
                If Not sQBCustomerID Is Nothing AndAlso sQBCustomerID.Trim() <> "" Then
                    'Update this Customer ID in DraroLorlient Table for future use
                    AddCustomerListToFileTrac(CStr(InvoiceRow("CompanyName")), sQBCustomerID.Trim())
                    'Update Customer QBListID in DraroLorlient table
                    UpdateQBCustListID(InvoiceRow, sQBCustomerID.Trim())
                End If
            Else
                ' The stored ID is used as-is because IsCustomerFound has already matched it
                ' above.
                sQBCustomerID = CStr(InvoiceRow("QBListID"))
            End If

            'Add/update customer Job in QuickbBoks
            If My.Settings.UseCustomerJob Then
                ' A job named after the invoice number is found or created under the customer, and
                ' its list ID is read from msJobListID. A failed AddJob aborts the invoice. With a
                ' null invoice number no job is used, and the invoice falls back to the customer
                ' ID.
                If InvoiceRow.IsNull("InvoiceNumber") = False Then
                    If IsJobFound(CStr(InvoiceRow("InvoiceNumber")), sCustomerNameForDraroLorCustomerID, sQBCustomerID.Trim()) = False Then
                        If AddJob(CStr(InvoiceRow("InvoiceNumber")), sQBCustomerID, sCustomerNameForDraroLorCustomerID, InvoiceRow("CompanyAddr1").ToString(), InvoiceRow("CompanyAddr2").ToString(), InvoiceRow("CompanyCity").ToString(), InvoiceRow("CompanyState").ToString(), InvoiceRow("CompanyZIP").ToString()) = False Then
                            Return False
                        Else
                            sLineJobID = msJobListID
                        End If
                    Else
                        sLineJobID = msJobListID
                    End If
                End If
            End If

            'DraroLor version 4.0 second phase changes:
            'Find Sales Rep Name
            Try

                If InvoiceRow.IsNull("adjName") = False Then
                    sAdjName = CStr(InvoiceRow("adjName"))
                Else
                    sAdjName = ""
                End If

                If InvoiceRow.IsNull("UserCode") = False Then
                    sSalesRepInitial = CStr(InvoiceRow("UserCode"))
                Else
                    sSalesRepInitial = ""
                End If

                ' A sales rep is looked up only when the row has a user code, and the adjuster
                ' name goes with it. Any exception here only drops the sales rep instead of
                ' failing the invoice. The header later uses msRepListID when the rep was found.
                If sSalesRepInitial.Trim <> "" Then
                    bSalesRepFound = IsSalesRepFound(sSalesRepInitial, sAdjName)
                Else
                    bSalesRepFound = False
                End If

            Catch ex As Exception
                bSalesRepFound = False
            End Try

            Try
                '---------------------------------------------------------------------------
                'Check class mapping limkage setting is set
                If (My.Settings.UseFileCodeAsClassCodeNew = 1) Then
                    '---------------------------------------------------------------------------
                    'If Invoice number column value does not exists then no need to process class based on invoice number col val
                    If (InvoiceRow.IsNull("InvoiceNumber")) Then
                        ' The GoTo jumps to the label just before the Catch. sClassName stays
                        ' empty, so no class is set on the invoice.
                        GoTo HandleClassMapping
                    End If
                    '---------------------------------------------------------------------------
                    'Take only first 2 characters from invoice number
                    sClassName = InvoiceRow("InvoiceNumber").ToString().Substring(0, 2)
                    '---------------------------------------------------------------------------
                    'Do not proceed Class Mapping if there is empty class code.
                    If (sClassName <> "") Then
                        '---------------------------------------------------------------------------
                        'Check for class existence on quickbooks for given invoice with the class name taken from Inv Num (starts 2 characters)   
                        '---------------------------------------------------------------------------
                        'If not found for the above class name then add a class in Quickbooks for the given class name.
                        If IsClassFound(sClassName) = False Then
                            AddClass(sClassName)
                        End If
                        '---------------------------------------------------------------------------     
                    End If
                ElseIf (My.Settings.UseFileCodeAsClassCodeNew = 2) Then
                    '---------------------------------------------------------------------------
                    If (InvoiceRow.IsNull("InvoiceNumber")) Then
                        GoTo HandleClassMapping
                    End If

                    ' Substring throws when the invoice number is shorter than the requested
                    ' length, and the Catch below then fails the invoice in this mode. The
                    ' two-character prefix in mode 1 behaves the same way, but there it only shows
                    ' the message.
                    sClassName = InvoiceRow("InvoiceNumber").ToString().Substring(0, My.Settings.NoOfClassCode)

                    ' sClassListID is a shared field, not a local, and it carries the mapped class
                    ' ID into the header step. A blank result stops the invoice before any request
                    ' is built.
                    sClassListID = UpdateClassCodeMapping(InvoiceRow)

                    'update Class Codes in DraroLorlient Table 
                    If Not sClassListID Is Nothing AndAlso sClassListID.Trim() <> "" Then
                        AddQBClassListToFileTrac(sClassName, sClassListID)
                        'Update Class ID in tblInvoice
                        UpdateQBClassListID(sClassName, sClassListID)
                    Else
                        Return False
                    End If
                    '---------------------------------------------------------------------------
                ElseIf (My.Settings.UseFileCodeAsClassCodeNew = 3) Then

                End If
                '---------------------------------------------------------------------------
HandleClassMapping:
            Catch ex As Exception
                ' Class-mapping errors are shown. They stop the invoice export only in mode 2.
                MessageBox.Show("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & ex.Message, "AddInvoice")
                ' Only mode 2 fails the invoice on a class error. In mode 1 the export continues
                ' after the message, with whatever class name was set before the exception.
                If My.Settings.UseFileCodeAsClassCodeNew = 2 Then
                    RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & ex.Message, "AddInvoice")
                    Return False
                End If
            End Try

            '--------------------------------------------------------------------------------------------------------------
            ''' check whether items are in quickbooks

            For iCountInvoiceDetail = 0 To InvoiceDetails.Count - 1
                ' In this first pass, every line's item must exist before the request is built, so
                ' missing items are created now as service items. One blank item name or one
                ' failed AddServiceItem rejects the whole invoice.
                oInvoiceDetailsRow = InvoiceDetails.Item(iCountInvoiceDetail).Row

                ' ServiceItemLabel is used when UseServiceName is off and the label is not null;
                ' otherwise ServiceName is used. The second loop makes the same choice, so both
                ' passes read the same column.
                If My.Settings.UseServiceName = False Then
                    'This option has been added on customer request
                    If oInvoiceDetailsRow("ServiceItemLabel") Is Nothing OrElse oInvoiceDetailsRow.IsNull("ServiceItemLabel") Then
                        sLineItemRef = "ServiceName"
                    Else
                        sLineItemRef = "ServiceItemLabel"
                    End If
                Else
                    sLineItemRef = "ServiceName"
                End If
                If oInvoiceDetailsRow.IsNull(sLineItemRef) OrElse oInvoiceDetailsRow(sLineItemRef).ToString().Trim() = "" Then
                    RaiseEvent Errors("Blank Line (Service Item) Name found..." & General.NewLineWithTab() & ", Cannot proceed for this invoice.", "AddInvoice")
                    Return False
                End If
                sQBItemName = CStr(oInvoiceDetailsRow(sLineItemRef))


                ' Colons are stripped here and in the second loop, so the item checked or created
                ' carries the same characters as the name later set on the line.
                sQBItemName = sQBItemName.Replace(":", String.Empty)
                'If it item is not found
                If IsItemFound(sQBItemName) = False Then
                    If AddServiceItem(sQBItemName, oInvoiceDetailsRow("invLineDescription").ToString()) = False Then
                        Return False
                    End If
                End If
            Next

            If InvoiceRow.IsNull("ClaimFileID") = False Then
                sPONumber = CStr(InvoiceRow("ClaimFileID"))
                ' Only the last 25 characters are kept. For example, a 30-character claim file ID
                ' becomes Substring(5, 25), which is characters 6 through 30.
                If sPONumber.Length > 25 Then
                    sPONumber = sPONumber.Substring(sPONumber.Length - 25, 25)
                End If
            End If

            sCoRefNumber = CStr(InvoiceRow("QBInvoiceNumber"))

            ' MsgRq is shared, so requests left from earlier calls are cleared first. roeContinue
            ' lets QuickBooks go on after an error, with the result judged from the response
            ' status.
            MsgRq.ClearRequests()
            MsgRq.Attributes.OnError = ENRqOnError.roeContinue

            Dim InvoiceAdd As IInvoiceAdd = MsgRq.AppendInvoiceAddRq()

            'Using customer job feature of QB
            If My.Settings.UseCustomerJob AndAlso Not String.IsNullOrEmpty(sLineJobID) Then
                InvoiceAdd.CustomerRef.ListID.SetValue(sLineJobID.Trim())
            Else
                InvoiceAdd.CustomerRef.ListID.SetValue(sQBCustomerID.Trim())
            End If
            InvoiceAdd.RefNumber.SetValue(sCoRefNumber)
            InvoiceAdd.TxnDate.SetValue(CDate(InvoiceRow("InvoiceDate")))
            InvoiceAdd.PONumber.SetValue(sPONumber)
            Try
                ' taxAuto is the invoice-level tax switch. A null or zero value, or a conversion
                ' exception (which is swallowed), leaves bTaxable False.
                If InvoiceRow("taxAuto") Is Nothing OrElse InvoiceRow.IsNull("taxAuto") OrElse CInt(InvoiceRow("taxAuto")) = 0 Then
                    bTaxable = False
                Else
                    bTaxable = True
                End If
            Catch ex As Exception

            End Try
            InvoiceAdd.Memo.SetValue(GetMemoValue(InvoiceRow))
            ' Mode 1 refers to the class by full name and mode 2 by list ID. A blank value sets no
            ' class.
            Select Case My.Settings.UseFileCodeAsClassCodeNew
                Case 1
                    '---------------------------------------------------------------------------
                    'Use Filecode as class code
                    If (sClassName.Trim() <> "") Then
                        InvoiceAdd.ClassRef.FullName.SetValue(sClassName)
                    End If
                    '--------------------------------------------------------------------------- 
                Case 2
                    If (sClassListID.Trim() <> "") Then
                        InvoiceAdd.ClassRef.ListID.SetValue(sClassListID)
                    End If
                Case 3

            End Select

            If (bSalesRepFound) Then
                InvoiceAdd.SalesRepRef.ListID.SetValue(msRepListID)
            End If

            For iCountInvoiceDetail = 0 To InvoiceDetails.Count - 1
                Dim oInvoiceLineItemAdd As IInvoiceLineAdd
                oInvoiceDetailsRow = InvoiceDetails.Item(iCountInvoiceDetail).Row
                ' Each detail row appends one line in DataView order, so the invoice lines follow
                ' the view's sort.
                oInvoiceLineItemAdd = InvoiceAdd.ORInvoiceLineAddList.Append.InvoiceLineAdd

                Dim sServiceItem As String = String.Empty

                If My.Settings.UseServiceName = False Then
                    If oInvoiceDetailsRow("ServiceItemLabel") Is Nothing OrElse oInvoiceDetailsRow.IsNull("ServiceItemLabel") Then
                        sServiceItem = oInvoiceDetailsRow("ServiceName").ToString().Replace(":", String.Empty)
                    Else
                        sServiceItem = oInvoiceDetailsRow("ServiceItemLabel").ToString().Replace(":", String.Empty)
                    End If
                Else
                    sServiceItem = oInvoiceDetailsRow("ServiceName").ToString().Replace(":", String.Empty)
                End If

                ' The item name is trimmed and cut to 31 characters. For example, a 40-character
                ' label keeps only its first 31.
                If sServiceItem.Trim.Length > 31 Then
                    sServiceItem = sServiceItem.Trim.Substring(0, 31)
                Else
                    sServiceItem = sServiceItem.Trim
                End If

                oInvoiceLineItemAdd.ItemRef.FullName.SetValue(sServiceItem)
                If oInvoiceDetailsRow.IsNull("invLineDescription") = False Then
                    oInvoiceLineItemAdd.Desc.SetValue(CStr(oInvoiceDetailsRow("invLineDescription")))
                End If

                'Case of a void invoice we need to make quantity and amount as 0
                If Not InvoiceRow.IsNull("invoiceVoidDate") Then
                    oInvoiceLineItemAdd.Quantity.SetValue(0)
                    oInvoiceLineItemAdd.Amount.SetValue(0)
                Else
                    'Bug Id:152 set invoice round by 2
                    oInvoiceLineItemAdd.Quantity.SetValue(Math.Round(Val(oInvoiceDetailsRow("invLineQty")), 2))
                    oInvoiceLineItemAdd.ORRatePriceLevel.Rate.SetValue(Math.Round(Val(oInvoiceDetailsRow("invLineAmount")), 3))
                End If


                ' A null or zero svcTaxable marks the line as non-taxable.
                If oInvoiceDetailsRow("svcTaxable") Is Nothing OrElse oInvoiceDetailsRow.IsNull("svcTaxable") OrElse CInt(oInvoiceDetailsRow("svcTaxable")) = 0 Then
                    bLineTaxable = False
                Else
                    bLineTaxable = True
                End If
                Try
                    ' The taxable code is set only when msTaxID is set and both the header and the
                    ' line are taxable, and Continue For then skips the non-tax assignment. Every
                    ' other line gets msNonTaxID when that is set. Exceptions here are swallowed,
                    ' so the line is still sent, without a tax code.
                    If String.IsNullOrEmpty(msTaxID) = False Then
                        If bTaxable Then
                            If bLineTaxable = True Then
                                oInvoiceLineItemAdd.SalesTaxCodeRef.ListID.SetValue(msTaxID)
                                Continue For
                            End If
                        End If
                    End If
                    If String.IsNullOrEmpty(msNonTaxID) = False Then
                        oInvoiceLineItemAdd.SalesTaxCodeRef.ListID.SetValue(msNonTaxID)
                    End If
                Catch ex As Exception

                End Try
            Next

            ' All appended requests are sent in one call, and the status code of the returned
            ' response decides the outcome.
            responseMsgSet = sessMgr.DoRequests(MsgRq)

            ' Count - 1 picks the last response, which after ClearRequests belongs to this
            ' InvoiceAdd.
            Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

            If Response.StatusCode = ENQBStatusCode.qbsOK Then
                Dim addRet As IInvoiceRet = Response.Detail
                Dim sdetail As String
                ' The returned TxnID is stored in msInvTxnID and passed, with the invoice ID,
                ' number and reference, to the exported-invoice list.
                If Not addRet Is Nothing Then
                    'Get the transaction ID of the added invoice
                    msInvTxnID = addRet.TxnID.GetValue()

                    sdetail = "Invoice: " & InvoiceRow("InvoiceNumber") & " (" & sCoRefNumber & ") saved successfully - QB Txn ID: " & msInvTxnID
                Else
                    sdetail = "Invoice: " & InvoiceRow("InvoiceNumber") & " (" & sCoRefNumber & ") saved successfully."
                End If

                bal = True
                AddInvDetToExportedInvoiceList(CInt(InvoiceRow("InvoiceID")), CStr(InvoiceRow("InvoiceNumber")), sCoRefNumber, msInvTxnID)
                RaiseEvent WriteLog(sdetail)
            Else
                ' Status 3140 with a message equal to either tax text built at the start also
                ' shows a dialog about the company's sales tax preference. Any other failure only
                ' raises Errors, and both paths return False.
                If Response.StatusCode = 3140 AndAlso (String.Equals(Response.StatusMessage.Trim().ToUpper(), sTaxItemNotFound.Trim().ToUpper()) OrElse String.Equals(Response.StatusMessage.Trim().ToUpper(), sTaxItemNotFoundAtHeader.Trim().ToUpper())) Then
                    MessageBox.Show("QB utility is unable to export taxable invoices to QB, since tax settings are off for this QB company file." & vbNewLine & "Please turn it on in order to export taxable invoices in QB." & vbNewLine & "(To turn it on Goto QB -> Edit -> Preferences… -> Sales Tax -> Company Preferences menu option).", "QuickBooks", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    bal = False
                    RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & Response.StatusMessage, "AddInvoice")
                Else
                    bal = False
                    RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & Response.StatusMessage, "AddInvoice")
                End If
            End If

        Catch ex As Exception
            ' Any exception not handled by an inner block fails the invoice and is reported
            ' through Errors, for example a null InvoiceDate rejected by CDate.
            bal = False
            RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & ex.Message, "AddInvoice")
        End Try

        Return bal
    End Function

#End Region
#Region "Events"
#End Region
End Class
