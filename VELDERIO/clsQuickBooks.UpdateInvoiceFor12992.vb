' Pushes changes to an invoice that already exists in QuickBooks through the QBFC request and
' session objects, with all of its lines collapsed into one summary line. First it resolves the
' customer, the optional job, sales rep, class and service item, asking the user through mapping
' dialogs when stored list IDs are blank or no longer found. Then it builds a single InvoiceMod
' request keyed by the stored TxnID and the caller's EditSequence, sends it, and reads the status
' of the response. Helper calls leave results in shared fields (msCustTxnID, msJobListID,
' msRepListID, msInvTxnID) that are read right after them, so the call order matters.
Imports QBFC7Lib

Partial Public Class clsQuickBooks

#Region "Updating an Invoice in QB using QBFC r7 Library- Vista/XP compatible"
#Region "Update Invoice for QBFC7 library"
    ''' <summary>
    ''' Returns True only when QuickBooks answers the modify request with an OK status; every
    ''' cancel, mapping failure, error status or exception yields False with an Errors event.
    ''' EditSequence must be the invoice's current value in QuickBooks, or the modify is rejected.
    ''' </summary>
    Public Overridable Function UpdateInvoiceFor12992(ByVal InvoiceRow As DataRow, ByVal InvoiceDetails As DataView, ByVal EditSequence As String) As Boolean
        Dim bReturnFlag As Boolean = False
        Dim RowCount As Integer
        Dim inv As IInvoiceMod
        Dim InvLine As IInvoiceLineMod
        Dim invRet As IInvoiceRet
        Dim bUseIsTaxable As Boolean
        Dim blnMapServiceItem As Boolean
        Dim frmCustMap As frmCustMapping
        Dim frmServAdjuster As frmServiceAdjuster
        Dim lsRefNum As String
        Dim lsPONum As String = ""
        Dim lsClassCode As String
        Dim SalesRepName As String
        Dim SalesRepCode As String
        Dim lsQBCustID As String
        Dim lsQBServiceListID As String
        Dim lsQBJobListID As String

        lsRefNum = ""
        Dim tempRowItem As DataRow
        SalesRepCode = ""
        Dim blnIsSalesRepFound As Boolean

        lsClassCode = ""

        lsQBJobListID = ""
        lsQBServiceListID = ""
        lsQBCustID = ""
        SalesRepName = ""

        bUseIsTaxable = False

        ' 00304
        Dim sReason As String = "There is an invalid reference to QuickBooks InvoiceLineItem SalesTaxCode """ & msNonTaxID & _
            """ in the Invoice line." & _
            "  QuickBooks error message: You can't set taxable if Sales tax is turned off or the item is not a taxable item type."
        ' Both texts embed msNonTaxID, the code the line is tagged with, as it stands when the
        ' function starts, so they match only when QuickBooks reports that same code.
        Dim sReason2 As String = "There is an invalid reference to QuickBooks item line sales tax code ref """ & msNonTaxID & _
            """ in the Invoice." & _
            "  QuickBooks error message: You can't set taxable if Sales tax is turned off or the item is not a taxable item type."

        Dim strQBCompanyName As String = String.Empty
        Dim blnMapCustomer As Boolean = False
        Dim dblQty As Double = 0
        Dim dblAmount As Double = 0

        Try
            ' The FileTrac company name is the customer name used for every lookup, dialog and add
            ' below.
            strQBCompanyName = GetFileTracCompanyName(InvoiceRow("CompanyName").ToString.Trim)

            blnMapCustomer = False

            ' A blank stored QBListID, or one QuickBooks no longer finds for this company, sends
            ' the user to the mapping dialog instead of using the stored ID.
            If InvoiceRow.IsNull("QBListID") OrElse InvoiceRow("QBListID").ToString.Trim() = "" Then
                blnMapCustomer = True
            Else

                If IsCustomerFound(strQBCompanyName, InvoiceRow("QBListID").ToString.Trim()) = False Then
                    blnMapCustomer = True
                End If
            End If

            If blnMapCustomer Then
                frmCustMap = New frmCustMapping
                frmCustMap.FileTracCustomerName = strQBCompanyName
                frmCustMap.objQuickBooks = Me
                frmCustMap.ShowDialog()

                ' Cancelling the dialog aborts the whole update before any request is built.
                If frmCustMap.IsCancelClicked Then
                    RaiseEvent Errors("User has cancelled to add customer '" & strQBCompanyName & "'", "UpdateInvoice")
                    Return False
                End If

                If frmCustMap.IsCustomerMapped Then
                    lsQBCustID = frmCustMap.QBCustomerID
                ElseIf frmCustMap.IsCustomerAdded Then


                    ' For a customer the dialog added, the code looks the customer up by name
                    ' first and calls AddCustomer with the row's address only if that fails;
                    ' either way the new ID is read from msCustTxnID.
                    If IsCustomerFound(strQBCompanyName) Then
                        lsQBCustID = msCustTxnID
                    Else
                        If AddCustomer(strQBCompanyName, InvoiceRow("CompanyAddr1").ToString(), InvoiceRow("CompanyAddr2").ToString(), InvoiceRow("CompanyCity").ToString(), InvoiceRow("CompanyState").ToString(), InvoiceRow("CompanyZIP").ToString()) = False Then
                            Return False
                        End If
                        lsQBCustID = msCustTxnID
                    End If
                End If

                ' The chosen ID is written back to FileTrac and to the row only when it is
                ' non-blank, so the next export can use it without the dialog.
                If lsQBCustID IsNot Nothing AndAlso lsQBCustID.Trim() <> "" Then
                    AddCustomerListToFileTrac(CStr(InvoiceRow("CompanyName")), lsQBCustID.Trim())
                    UpdateQBCustListID(InvoiceRow, lsQBCustID.Trim())
                End If
            Else
                lsQBCustID = CStr(InvoiceRow("QBListID"))
            End If

            ' Case: 00882						
            If My.Settings.UseCustomerJob = True AndAlso InvoiceRow.IsNull("InvoiceNumber") = False Then

                ' The job is keyed by the invoice number under the resolved customer; whether it
                ' was found or just added, its ID is read from msJobListID.
                If IsJobFound(CStr(InvoiceRow("InvoiceNumber")), strQBCompanyName, lsQBCustID.Trim()) = False Then

                    If AddJob(CStr(InvoiceRow("InvoiceNumber")), lsQBCustID, strQBCompanyName, InvoiceRow("CompanyAddr1").ToString(), InvoiceRow("CompanyAddr2").ToString(), InvoiceRow("CompanyCity").ToString(), InvoiceRow("CompanyState").ToString(), InvoiceRow("CompanyZIP").ToString()) = False Then
                        Return False
                    End If
                    lsQBJobListID = msJobListID
                Else
                    lsQBJobListID = msJobListID
                End If

            End If


            ' Get sales rep name and code
            Try
                ' Rep lookup runs in its own Try, so a missing column or a failed lookup only
                ' leaves the invoice without a sales rep instead of stopping the update.
                If InvoiceRow.IsNull("adjName") = False Then
                    SalesRepName = CStr(InvoiceRow("adjName"))
                Else
                    SalesRepName = ""
                End If

                ' Case: 00877
                If InvoiceRow.IsNull("UserCode") = False Then
                    SalesRepCode = CStr(InvoiceRow("UserCode"))
                Else
                    SalesRepCode = ""
                End If

                If SalesRepCode.Trim() <> "" Then
                    blnIsSalesRepFound = IsSalesRepFound(SalesRepCode, SalesRepName)
                Else
                    blnIsSalesRepFound = False
                End If

            Catch ex As Exception
                blnIsSalesRepFound = False
            End Try

            If InvoiceRow.IsNull("InvoiceNumber") = False Then
                If My.Settings.UseFileCodeAsClassCode Then
                    ' The class code is the first two characters of the invoice number, and it is
                    ' created in QuickBooks if absent. A number shorter than two characters makes
                    ' Substring throw, which the outer Catch turns into False.
                    lsClassCode = InvoiceRow("InvoiceNumber").ToString().Substring(0, 2)
                    If Not lsClassCode = String.Empty Then
                        'If not class in the QB ,add
                        If IsClassFound(lsClassCode) = False Then
                            AddClass(lsClassCode)
                        End If
                    End If
                End If
            End If

            blnMapServiceItem = False

            ' Same pattern as the customer: a blank or unknown service item ListID triggers the
            ' service-item dialog for the adjuster named in adjName.
            If InvoiceRow.IsNull("QBServiceListID") OrElse InvoiceRow("QBServiceListID").ToString.Trim() = "" Then
                blnMapServiceItem = True
            Else
                blnMapServiceItem = Not IsServiceItemListIDFound(InvoiceRow("QBServiceListID").ToString.Trim())
            End If

            If blnMapServiceItem Then
                frmServAdjuster = New frmServiceAdjuster
                frmServAdjuster.AdjName = SalesRepName
                frmServAdjuster.objQuickBooks = Me
                frmServAdjuster.ShowDialog()

                If frmServAdjuster.IsCancelClicked Then
                    RaiseEvent Errors("User has cancelled to map service item'" & SalesRepName & "'", "UpdateInvoice")
                    Return False
                End If

                ' Only an explicitly mapped item is accepted; closing the dialog without mapping
                ' fails the update.
                If frmServAdjuster.IsServiceAdjMapped Then
                    lsQBServiceListID = frmServAdjuster.ListID
                Else
                    RaiseEvent Errors("Selected service item doesn't exist in the QuickBooks...." & "'" & SalesRepName & "' - Mapped Service List ID '" & lsQBServiceListID & "'", "UpdateInvoice")
                    Return False
                End If

                If lsQBServiceListID IsNot Nothing AndAlso lsQBServiceListID.Trim() <> "" Then
                    ' The mapping is stored against the adjuster's adjID as well as on the invoice
                    ' row.
                    AddQBServiceListToFileTrac(CInt(InvoiceRow("adjID")), lsQBServiceListID.Trim())
                    UpdateQBServiceListID(InvoiceRow, lsQBServiceListID.Trim())
                End If
            Else
                lsQBServiceListID = CStr(InvoiceRow("QBServiceListID"))
            End If

            ' 00592 Limit PO # to the last 25 characters in QB
            ' 01256
            If InvoiceRow.IsNull("ClaimFileID") = False Then
                lsPONum = CStr(InvoiceRow("ClaimFileID"))
                ' Keeps the trailing 25 characters: a 30-character ClaimFileID gives Substring(5,
                ' 25), dropping the first five.
                If lsPONum.Length() > 25 Then
                    lsPONum = lsPONum.Substring((lsPONum.Length - 25), 25)
                End If
            End If

            lsRefNum = CStr(InvoiceRow("QBInvoiceNumber"))

            ' Update the qbfc message request
            MsgRq.ClearRequests()
            ' ClearRequests drops anything left in the shared MsgRq, so this message carries
            ' exactly one InvoiceMod request.
            MsgRq.Attributes.OnError = ENRqOnError.roeContinue
            inv = MsgRq.AppendInvoiceModRq

            ' Add the TxnID and EditSequence to the request. These are required for updating.
            inv.TxnID.SetValue(CStr(InvoiceRow("QBTxnID")))
            ' TxnID picks the invoice and EditSequence guards against overwriting a version
            ' changed since it was read.
            inv.EditSequence.SetValue(EditSequence)

            'Adding customer to inovice
            If My.Settings.UseCustomerJob = True AndAlso String.IsNullOrEmpty(lsQBJobListID) = False Then
                ' When jobs are in use and a job ID was resolved, the invoice is billed to the job
                ' rather than directly to the customer.
                inv.CustomerRef.ListID.SetValue(lsQBJobListID.Trim())
            Else
                inv.CustomerRef.ListID.SetValue(lsQBCustID.Trim())
            End If

            inv.RefNumber.SetValue(lsRefNum)

            inv.TxnDate.SetValue(CDate(InvoiceRow("InvoiceDate")))

            inv.PONumber.SetValue(lsPONum)

            Try

                ' A non-zero taxAuto sets bUseIsTaxable; null, missing or unreadable values leave
                ' it False, and errors here are swallowed.
                If InvoiceRow("taxAuto") IsNot Nothing Then
                    If InvoiceRow.IsNull("taxAuto") = False Then
                        If CInt(InvoiceRow("taxAuto")) = 0 Then
                            bUseIsTaxable = False
                        Else
                            bUseIsTaxable = True
                        End If
                    Else
                        bUseIsTaxable = False
                    End If
                Else
                    bUseIsTaxable = False
                End If

            Catch ex As Exception

            End Try

            ' Add Memo field
            inv.Memo.SetValue(GetMemoValue(InvoiceRow))

            If My.Settings.UseFileCodeAsClassCode Then
                If lsClassCode.Trim <> "" Then
                    ' The class is referenced by full name, matching how it was looked up and
                    ' added above.
                    inv.ClassRef.FullName.SetValue(lsClassCode)
                End If
            End If

            If blnIsSalesRepFound = True Then
                ' msRepListID is only meaningful when IsSalesRepFound succeeded, hence the flag
                ' check.
                inv.SalesRepRef.ListID.SetValue(Me.msRepListID)
            End If

            ' Add the line items to the invoice
            For RowCount = 0 To InvoiceDetails.Count - 1
                ' Val yields 0 for non-numeric text, so bad detail values add nothing. Example:
                ' quantities 1.5 and 2 with amounts 100.004 and 50.5 give 3.5 and 150.504, sent
                ' after rounding as 3.5 and 150.5.
                tempRowItem = InvoiceDetails.Item(RowCount).Row
                dblQty = dblQty + Val(tempRowItem("invLineQty"))
                dblAmount = dblAmount + Val(tempRowItem("InvLineAmt"))
            Next

            InvLine = inv.ORInvoiceLineModList.Append().InvoiceLineMod
            ' TxnLineID "-1" asks QuickBooks to add this as a new line; in an InvoiceMod, existing
            ' lines left out of the request are removed, so the invoice ends up with this one
            ' summary line.
            InvLine.TxnLineID.SetValue("-1")
            InvLine.ItemRef.ListID.SetValue(lsQBServiceListID)
            InvLine.Desc.SetValue("")
            ' Case:3140
            If InvoiceRow.IsNull("invoiceVoidDate") = False Then
                ' A voided invoice keeps its summary line, but with zero quantity and amount.
                InvLine.Quantity.SetValue(0.0)
                InvLine.Amount.SetValue(0.0)
            Else
                InvLine.Quantity.SetValue(Math.Round(dblQty, 2))
                InvLine.Amount.SetValue(Math.Round(dblAmount, 2))
            End If
            'Case :3140
            Try
                ' The line's sales tax code is set only when msNonTaxID holds a value, and any
                ' error while setting it is ignored so the request is still sent.
                If String.IsNullOrEmpty(Me.msNonTaxID) = False Then
                    InvLine.SalesTaxCodeRef.ListID.SetValue(Me.msNonTaxID)
                End If
            Catch ex As Exception
            End Try

            ' With OnError set to continue, DoRequests returns a response for the request even if
            ' QuickBooks rejects it.
            responseMsgSet = sessMgr.DoRequests(MsgRq)

            ' Only one request was appended, so the last response in the list is the InvoiceMod
            ' result.
            Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)
            If Response.StatusCode = ENQBStatusCode.qbsOK Then
                'Check the response list for the response code.
                ' For any Status Code other than '0' the "Detail" element does not exist.
                invRet = Response.Detail

                Dim sString As String
                ' Detail can be Nothing even on success, so the log message leaves out the TxnID
                ' in that case.
                If invRet IsNot Nothing Then
                    msInvTxnID = invRet.TxnID.GetValue()
                    sString = "Invoice: " & InvoiceRow("InvoiceNumber") & " (" & lsRefNum & ") updated successfully - QB Txn ID: " & msInvTxnID
                Else
                    sString = "Invoice: " & InvoiceRow("InvoiceNumber") & " (" & lsRefNum & ") updated successfully."
                End If

                bReturnFlag = True
                ' Records the exported invoice with the TxnID QuickBooks returned, or the previous
                ' msInvTxnID if Detail was empty.
                AddInvDetToExportedInvoiceList(CInt(InvoiceRow("InvoiceID")), CStr(InvoiceRow("InvoiceNumber")), lsRefNum, msInvTxnID)
                RaiseEvent WriteLog(sString)
            ElseIf Response.StatusCode = 3140 AndAlso (String.Equals(Response.StatusMessage.Trim().ToUpper(), sReason.Trim().ToUpper()) OrElse String.Equals(Response.StatusMessage.Trim().ToUpper(), sReason2.Trim().ToUpper())) Then
                ' Status 3140 whose message matches either prepared reason text, ignoring case and
                ' outer spaces, is the tax-setting rejection; the user is told how to turn sales
                ' tax on and the error is raised under "AddInvoice". Other failures fall to the
                ' general branch.
                System.Windows.Forms.MessageBox.Show("QB utility is unable to export taxable invoices to QB, since tax settings are off for this QB company file." & vbCrLf & _
                "Please turn it on in order to export taxable invoices in QB." & vbCrLf & _
                "(To turn it on Goto QB -> Edit -> Preferences… -> Sales Tax -> Company Preferences menu option)." _
                , "QuickBooks", Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand)
                bReturnFlag = False
                RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & Response.StatusMessage, "AddInvoice")
            Else
                bReturnFlag = False
                ' Every other non-OK status is reported with the QuickBooks message under
                ' "UpdateInvoice".
                RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & Response.StatusMessage, "UpdateInvoice")
            End If
        Catch ex As Exception
            ' Exceptions from anywhere above end up here, such as CStr or CDate on a null column
            ' or a QBFC call failing.
            bReturnFlag = False
            RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & ex.Message, "UpdateInvoice")
        End Try

        Return bReturnFlag
    End Function
#End Region
#End Region

End Class
