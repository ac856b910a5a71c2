' Modifies an existing QuickBooks invoice so it matches one exported invoice row and its detail
' lines. The customer is resolved first, through a mapping dialog or by adding it. Then the
' optional job, sales rep, class and the two fixed service items are resolved. One InvoiceMod
' request folds every detail line into at most two summary lines and is sent through the shared
' session. Lookup helpers leave ListIDs in fields such as msCustTxnID, msJobListID, msItemTxnID
' and msRepListID, and each field is read right after its call, so call order matters. The result
' is True only when QuickBooks answers OK; other outcomes raise Errors.
Option Strict Off
Option Explicit On

Imports QBFC7Lib
Imports VELDERIO.General

Partial Public Class clsQuickBooks

    'Update the existing invoice as per FileTrac export invoice table details
    Public Overridable Function UpdateInvoiceFor17024(ByVal InvoiceRow As DataRow, ByVal InvoiceDetails As DataView, ByVal EditSequence As String) As Boolean

        Dim bMapCustomer As Boolean
        Dim FoundRow As DataRow
        Dim ExTaxableSubTotal As Double
        Dim TaxableQty As Double
        Dim ExExpenseSubTotal As Double
        Dim ExpenseQty As Double
        Dim InvoiceMod As IInvoiceMod
        Dim InvoiceLineMod As IInvoiceLineMod
        Dim invoiceRet As IInvoiceRet
        Dim ix As Integer
        Dim bUpdateExportStatus As Boolean = False
        Dim blnFoundSalesRep As Boolean
        Dim CustomerMappingForm As frmCustMapping
        Dim strMessage As String
        Dim sQBClaimFileID As String = ""
        Dim sQBInvNum As String = ""
        Dim sClassID As String = ""
        Dim sSalesRepName As String = ""
        Dim sSalesRepCode As String = ""
        Dim sCustListTxnID As String = ""
        Dim sJobListTxnID As String = ""
        Dim bTaxAuto As Boolean = False
        ' These two texts are compared with the QuickBooks status message when a 3140 response
        ' comes back, so they must match its wording apart from case and surrounding spaces.
        Dim sLineTaxError As String = "There is an invalid reference to QuickBooks InvoiceLineItem SalesTaxCode """ & msTaxID & """ in the Invoice line.  QuickBooks error message: You can't set taxable if Sales tax is turned off or the item is not a taxable item type."
        Dim sInvoiceTaxError As String = "There is an invalid reference to QuickBooks item line sales tax code ref """ & msTaxID & """ in the Invoice.  QuickBooks error message: You can't set taxable if Sales tax is turned off or the item is not a taxable item type."
        Dim sInvoiceCustomerName As String = String.Empty
        ' Fixed item names: every detail line ends up on one of these two items, whatever its own
        ' line name.
        Dim sServiceItemName As String = "STANDARD"
        Dim sMileageItemName As String = "MILEAGE"
        Dim sMileageItemDesc As String = "MILEAGE AND OTHER"
        Dim sServiceItemListID As String
        Dim sMileageItemListID As String

        Try

            ' The name returned here is the QuickBooks customer name used for every lookup, add,
            ' job and mapping below.
            sInvoiceCustomerName = GetFileTracCompanyName(InvoiceRow.Item("CompanyName").ToString().Trim())

            bMapCustomer = False

            ' Mapping is needed when the row has no QuickBooks ListID, or when that ListID is not
            ' found for this customer name.
            If InvoiceRow.IsNull("QBListID") OrElse InvoiceRow.Item("QBListID").ToString().Trim() = "" Then
                bMapCustomer = True
            Else
                If Not IsCustomerFound(sInvoiceCustomerName, InvoiceRow.Item("QBListID").ToString().Trim()) Then
                    bMapCustomer = True
                End If
            End If

            ' The dialog is modal, so its flags are read only after the user closes it. If neither
            ' the mapped nor the added flag is set, sCustListTxnID stays empty and nothing is
            ' written back.
            If bMapCustomer Then
                CustomerMappingForm = New frmCustMapping
                CustomerMappingForm.FileTracCustomerName = sInvoiceCustomerName
                CustomerMappingForm.objQuickBooks = Me
                CustomerMappingForm.ShowDialog()

                ' Cancelling stops here, before any QuickBooks request is built.
                If CustomerMappingForm.IsCancelClicked Then
                    RaiseEvent Errors("User has cancelled to add customer '" & sInvoiceCustomerName & "'", "UpdateInvoice")
                    Return False

                End If
                If CustomerMappingForm.IsCustomerMapped Then

                    sCustListTxnID = CustomerMappingForm.QBCustomerID

                ElseIf CustomerMappingForm.IsCustomerAdded Then
                    'Add customer to quickbooks.
                    If IsCustomerFound(sInvoiceCustomerName) Then
                        ' The customer already exists under this name, so the ListID the lookup
                        ' left in msCustTxnID is reused and no second customer is added.
                        sCustListTxnID = msCustTxnID

                    Else
                        'Add customer
                        If Not AddCustomer(sInvoiceCustomerName, InvoiceRow("CompanyAddr1").ToString(), InvoiceRow("CompanyAddr2").ToString(), InvoiceRow("CompanyCity").ToString(), _
                                                     InvoiceRow("CompanyState").ToString(), InvoiceRow("CompanyZIP").ToString()) Then
                            Return False
                        End If

                        ' AddCustomer succeeded, and its new ListID is read from msCustTxnID.
                        sCustListTxnID = msCustTxnID
                    End If


                End If

                ' The ListID is saved to FileTrac and to the row, so later exports of this
                ' customer find a QBListID.
                If sCustListTxnID IsNot Nothing AndAlso sCustListTxnID.Trim() <> "" Then
                    'Add customer ID from QB to FileTrac
                    AddCustomerListToFileTrac(InvoiceRow("CompanyName"), sCustListTxnID.Trim())

                    UpdateQBCustListID(InvoiceRow, sCustListTxnID.Trim())

                End If

            Else
                ' This branch is reached only after IsCustomerFound accepted this ListID for the
                ' customer name.
                sCustListTxnID = InvoiceRow.Item("QBListID")

            End If

            'Adding job to customer
            If My.Settings.UseCustomerJob AndAlso Not InvoiceRow.IsNull("InvoiceNumber") Then
                ' One job per invoice number under the customer. After either branch the job
                ' ListID is taken from msJobListID, whether the lookup or AddJob set it.
                If Not IsJobFound(InvoiceRow.Item("InvoiceNumber"), sInvoiceCustomerName, sCustListTxnID.Trim()) Then
                    If Not AddJob(InvoiceRow.Item("InvoiceNumber"), sCustListTxnID, sInvoiceCustomerName, InvoiceRow.Item("CompanyAddr1").ToString(), InvoiceRow("CompanyAddr2").ToString(), _
                                 InvoiceRow("CompanyCity").ToString(), InvoiceRow("CompanyState").ToString(), InvoiceRow("CompanyZIP").ToString()) Then
                        Return False
                    End If

                    sJobListTxnID = msJobListID
                Else
                    sJobListTxnID = msJobListID
                End If
            End If

            'Sales rep
            Try
                ' The sales rep block has its own Try, so any failure here just leaves the invoice
                ' without a rep and does not stop the update.
                If Not InvoiceRow.IsNull("adjName") Then
                    sSalesRepName = InvoiceRow.Item("adjName")
                Else
                    sSalesRepName = ""
                End If

                If Not InvoiceRow.IsNull("UserCode") Then
                    sSalesRepCode = InvoiceRow.Item("UserCode")
                Else
                    sSalesRepCode = ""
                End If

                ' A blank user code skips the lookup entirely, even when a name is present.
                If sSalesRepCode.Trim() <> "" Then
                    blnFoundSalesRep = IsSalesRepFound(sSalesRepCode, sSalesRepName)
                Else
                    blnFoundSalesRep = False
                End If
            Catch e As Exception
                blnFoundSalesRep = False

            End Try

            If Not InvoiceRow.IsNull("InvoiceNumber") Then
                'file code is used as class code when set in admin setup
                If My.Settings.UseFileCodeAsClassCode Then

                    ' The class is the first two characters of the invoice number, e.g. "AB1234"
                    ' gives "AB". A one-character number makes Substring throw, and the outer
                    ' Catch then returns False.
                    sClassID = InvoiceRow.Item("InvoiceNumber").ToString().Substring(0, 2)

                    If sClassID <> "" Then
                        If Not IsClassFound(sClassID) Then
                            AddClass(sClassID)
                        End If

                    End If

                End If
            End If

            ' AndAlso runs AddServiceItem only when the lookup fails. msItemTxnID is read right
            ' after each pair, so each pair must finish before the next lookup overwrites the
            ' field.
            If Not IsItemFound(sServiceItemName) AndAlso Not AddServiceItem(sServiceItemName, sServiceItemName) Then
                Return False
            End If

            sServiceItemListID = msItemTxnID

            If Not IsItemFound(sMileageItemName) AndAlso Not AddServiceItem(sMileageItemName, sMileageItemDesc) Then
                Return False
            End If

            sMileageItemListID = msItemTxnID

            If Not InvoiceRow.IsNull("ClaimFileID") Then
                ' The PO number keeps the last 25 characters, e.g. a 30-character ID drops its
                ' first 5.
                sQBClaimFileID = InvoiceRow.Item("ClaimFileID")
                'keep the last 25 characters for the PO number field
                If sQBClaimFileID.Length > 25 Then
                    sQBClaimFileID = sQBClaimFileID.Substring(sQBClaimFileID.Length - 25, 25)
                End If

            End If

            ' Kept so it can be recorded with the exported invoice on success.
            sQBInvNum = InvoiceRow.Item("QBInvoiceNumber")

            ' Clearing first leaves this InvoiceMod as the only request in the set. roeContinue
            ' lets QuickBooks keep processing after an error, and the outcome is read from the
            ' response status.
            MsgRq.ClearRequests()
            MsgRq.Attributes.OnError = ENRqOnError.roeContinue

            InvoiceMod = MsgRq.AppendInvoiceModRq()

            ' TxnID picks the invoice and EditSequence its current version. QuickBooks rejects a
            ' modify whose EditSequence is out of date, so the caller must pass the latest one.
            InvoiceMod.TxnID.SetValue(InvoiceRow.Item("QBTxnID"))
            InvoiceMod.EditSequence.SetValue(EditSequence)

            ' When jobs are used and one was resolved, the invoice is assigned to the job rather
            ' than directly to the customer.
            If My.Settings.UseCustomerJob AndAlso Not String.IsNullOrEmpty(sJobListTxnID) Then
                InvoiceMod.CustomerRef.ListID.SetValue(sJobListTxnID.Trim())
            Else
                InvoiceMod.CustomerRef.ListID.SetValue(sCustListTxnID.Trim())
            End If

            ' The reference number keeps the last 11 characters, e.g. a 15-character ID drops its
            ' first 4. A DBNull ClaimFileID gives an empty one.
            Dim sRefNumber As String = InvoiceRow.Item("ClaimFileID").ToString()
            If Not String.IsNullOrEmpty(sRefNumber) AndAlso sRefNumber.Length > 11 Then
                sRefNumber = sRefNumber.Substring(sRefNumber.Length - 11, 11)
            End If
            InvoiceMod.RefNumber.SetValue(sRefNumber)
            ' CDate throws on a null or unparseable date, which ends in the outer Catch.
            InvoiceMod.TxnDate.SetValue(CDate(InvoiceRow.Item("InvoiceDate")))

            InvoiceMod.PONumber.SetValue(sQBClaimFileID)

            Try
                ' A value CInt cannot convert throws, and the empty Catch leaves bTaxAuto False.
                If Not InvoiceRow.Item("taxAuto") Is Nothing AndAlso _
                    Not InvoiceRow.IsNull("taxAuto") AndAlso _
                        CInt(InvoiceRow.Item("taxAuto")) <> 0 Then
                    bTaxAuto = True
                Else
                    bTaxAuto = False
                End If
            Catch e As Exception

            End Try

            InvoiceMod.Memo.SetValue(GetMemoValue(InvoiceRow))

            If My.Settings.UseFileCodeAsClassCode Then

                ' The class is set by full name, the same key used when it was looked up or added
                ' above.
                If sClassID.Trim() <> "" Then
                    '***Quickbooks Classes***
                    InvoiceMod.ClassRef.FullName.SetValue(sClassID)

                End If

            End If
            'Sales rep ListID from quickbooks
            If blnFoundSalesRep Then

                ' msRepListID holds the ListID left by the successful IsSalesRepFound call.
                InvoiceMod.SalesRepRef.ListID.SetValue(msRepListID)
            End If

            ' The loss state text is used as the full name of the invoice's sales tax item.
            If (Not InvoiceRow.IsNull("LossState")) AndAlso (Not String.IsNullOrEmpty(InvoiceRow.Item("LossState").ToString().Trim())) Then
                InvoiceMod.ItemSalesTaxRef.FullName.SetValue(InvoiceRow.Item("LossState"))
            End If

            ' Invoice detail amount and qty totals for "Expense" lines and for all other lines
            ExpenseQty = 0.0
            ' Detail lines are summed into two buckets. Example: Expense 10/5.50, Service 2/100.00
            ' and Expense 3/1.20 give an expense qty of 13 and amount of 6.70, and other lines a
            ' qty of 2 and amount of 100.00. Lines with a null name are skipped, and the "Expense"
            ' match is case-sensitive.
            ExExpenseSubTotal = 0.0
            TaxableQty = 0.0
            ExTaxableSubTotal = 0.0
            For ix = 0 To InvoiceDetails.Count - 1
                FoundRow = InvoiceDetails(ix).Row
                If Not FoundRow.IsNull("invLineName") Then
                    If FoundRow.Item("invLineName") = "Expense" Then
                        ExpenseQty = ExpenseQty + FoundRow("invLineQty")
                        ExExpenseSubTotal = ExExpenseSubTotal + FoundRow("InvLineAmt")
                    Else
                        TaxableQty = TaxableQty + FoundRow("invLineQty")
                        ExTaxableSubTotal = ExTaxableSubTotal + FoundRow("InvLineAmt")
                    End If
                End If
            Next

            ' Combine insured name and claim number for the STANDARD line description
            Dim sItemDesc As String = String.Empty
            ' Example: insured "Smith" and file "123" give "Smith CLAIM#: 123". With no insured
            ' name the text starts with " CLAIM#:".
            If Not InvoiceRow.IsNull("insuredName") Then
                sItemDesc = InvoiceRow.Item("insuredName").ToString
            End If
            If Not InvoiceRow.IsNull("companyFileID") Then
                sItemDesc = sItemDesc & " CLAIM#: " & InvoiceRow.Item("companyFileID").ToString
            End If

            ' Add Account Item STANDARD totals
            If (TaxableQty <> 0) Or (ExTaxableSubTotal <> 0) Then

                'add line to invoice 
                InvoiceLineMod = InvoiceMod.ORInvoiceLineModList.Append().InvoiceLineMod

                ' A TxnLineID of -1 makes QuickBooks add this as a new line instead of editing an
                ' existing one.
                InvoiceLineMod.TxnLineID.SetValue(-1)
                InvoiceLineMod.ItemRef.ListID.SetValue(sServiceItemListID)
                InvoiceLineMod.Desc.SetValue(sItemDesc)
                ' Totals are rounded to two decimals, e.g. 6.6999 becomes 6.7. A bucket whose qty
                ' and amount are both zero adds no line.
                InvoiceLineMod.Quantity.SetValue(System.Math.Round(TaxableQty, 2))
                InvoiceLineMod.Amount.SetValue(System.Math.Round(ExTaxableSubTotal, 2))
                InvoiceLineMod.SalesTaxCodeRef.FullName.SetValue("Tax")
            End If

            ' Add Account Item MILEAGE AND OTHER totals
            If (ExpenseQty <> 0) Or (ExExpenseSubTotal <> 0) Then

                'add line to invoice 
                InvoiceLineMod = InvoiceMod.ORInvoiceLineModList.Append().InvoiceLineMod

                InvoiceLineMod.TxnLineID.SetValue(-1)
                InvoiceLineMod.ItemRef.ListID.SetValue(sMileageItemListID)
                InvoiceLineMod.Desc.SetValue(sMileageItemDesc)
                InvoiceLineMod.Quantity.SetValue(System.Math.Round(ExpenseQty, 2))
                InvoiceLineMod.Amount.SetValue(System.Math.Round(ExExpenseSubTotal, 2))
                ' Unlike the taxable STANDARD line, the MILEAGE line uses the "Non" sales tax
                ' code.
                InvoiceLineMod.SalesTaxCodeRef.FullName.SetValue("Non")
            End If

            ' Only one request was appended, so the last response in the list is the InvoiceMod
            ' result.
            responseMsgSet = sessMgr.DoRequests(MsgRq)
            Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)


            ' On success the returned TxnID, when present, goes into msInvTxnID and the log
            ' message. The invoice is then recorded in the exported list.
            If Response.StatusCode = ENQBStatusCode.qbsOK Then

                invoiceRet = Response.Detail
                If Not invoiceRet Is Nothing Then
                    msInvTxnID = invoiceRet.TxnID.GetValue()

                    strMessage = "Invoice: " & InvoiceRow.Item("InvoiceNumber") & " (" & sRefNumber & ") updated successfully - QB Txn ID: " & msInvTxnID

                Else
                    strMessage = "Invoice: " & InvoiceRow.Item("InvoiceNumber") & " (" & sRefNumber & ") updated successfully."
                End If

                bUpdateExportStatus = True
                AddInvDetToExportedInvoiceList(InvoiceRow.Item("InvoiceID"), InvoiceRow.Item("InvoiceNumber"), sQBInvNum, msInvTxnID)
                RaiseEvent WriteLog(strMessage)

            ElseIf Response.StatusCode = 3140 Then


                ' Status 3140 with either tax text means sales tax is off in the company file. The
                ' user gets a dialog, and any other 3140 is reported like other errors.
                If (String.Equals(Response.StatusMessage.Trim().ToUpper(), sLineTaxError.Trim().ToUpper())) OrElse _
                    String.Equals(Response.StatusMessage.Trim().ToUpper(), sInvoiceTaxError.Trim().ToUpper()) Then
                    MessageBox.Show("QB utility is unable to export taxable invoices to QB, since tax settings are off for this QB company file." & vbCrLf & _
                                    "Please turn it on in order to export taxable invoices in QB." & vbCrLf & _
                                    "(To turn it on Goto QB -> Edit -> Preferences… -> Sales Tax -> Company Preferences menu option).", _
                                    "QuickBooks", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    bUpdateExportStatus = False
                    'Raise Error
                    RaiseEvent Errors("While exporting invoice: " & InvoiceRow.Item("InvoiceNumber") & "..." & _
                                           NewLineWithTab() & Response.StatusMessage, "AddInvoice")

                Else
                    bUpdateExportStatus = False
                    'Raise Error
                    RaiseEvent Errors("While exporting invoice: " & InvoiceRow.Item("InvoiceNumber") & "..." & _
                                           NewLineWithTab() & Response.StatusMessage, "UpdateInvoice")
                End If

            Else
                bUpdateExportStatus = False
                'Raise Error
                RaiseEvent Errors("While exporting invoice: " & InvoiceRow.Item("InvoiceNumber") & "..." & _
                                       NewLineWithTab() & Response.StatusMessage, "UpdateInvoice")
            End If

        Catch ex As Exception

            ' Any exception thrown after the Try began, such as conversion or QuickBooks call
            ' failures, is reported here and the method returns False.
            bUpdateExportStatus = False
            'Raise Error
            RaiseEvent Errors("While exporting invoice: " & InvoiceRow.Item("InvoiceNumber") & "..." & _
                                                        NewLineWithTab() & ex.Message, "UpdateInvoice")

        End Try
        ' True only when the OK branch ran. Every error path sets or keeps False.
        Return bUpdateExportStatus
    End Function

End Class
