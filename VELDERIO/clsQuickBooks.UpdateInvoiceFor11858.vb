' Pushes an edited invoice to QuickBooks as an invoice modification, and records payments against
' a QuickBooks invoice, using QBFC request sets. UpdateInvoiceFor11858 first makes sure that
' everything the invoice points to exists in QuickBooks: the customer (through a mapping dialog
' when needed), an optional job, a sales rep, a class, the service items and a ship method. It
' then builds one InvoiceMod request and sends it. AddPaymentDetails sends one ReceivePaymentAdd
' request for each nonzero payment row and applies it to a given invoice TxnID. Both methods share
' the class-level MsgRq, sessMgr, responseMsgSet and Response, and each clears MsgRq before
' building, so calls must not interleave. Lookup helpers are followed by reads of class fields
' such as msCustTxnID, msJobListID, msShipViaListID and msRepListID, and failures are reported
' through the Errors event rather than thrown.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Data.SqlClient
Imports System.Data.DataRow
Imports Microsoft.Office.Interop.Excel

Partial Public Class clsQuickBooks

#Region " Class Variables "

#End Region

#Region " UpdateInvoice() Function "

    ''' <summary>
    ''' Function to Update Invoice in QuickBooks
    ''' </summary>
    ''' <param name="InvoiceRow">DataRow of Invoice Header</param>
    ''' <param name="InvoiceDetails">DataView of Invoice Details</param>
    Public Overridable Function UpdateInvoiceFor11858(ByVal InvoiceRow As DataRow, ByVal InvoiceDetails As DataView, ByVal EditSequence As String) As Boolean

        ' Stays False until QuickBooks answers the modify request with qbsOK, so every early
        ' Return reports failure.
        Dim retVal As Boolean = False
        Dim bMapCustomer As Boolean
        Dim dtRowL As DataRow
        Dim InvoiceMod As QBFC7Lib.IInvoiceMod
        Dim InvoiceLineMod As QBFC7Lib.IInvoiceLineMod
        Dim InvoiceRet As QBFC7Lib.IInvoiceRet
        Dim i As Integer
        Dim bIsSalesRepFound As Boolean
        ' Holds the PO number text taken from ClaimFileID first, and is later reused for the
        ' success log message.
        Dim sNoTaxMsg As String = ""
        Dim sQBInvoiceRefNo As String = ""
        Dim sLocalAdjusterName As String = ""
        Dim sLocalAdjusterCode As String = ""
        ' Taxability of the current line; it is reset on every pass of the line loop.
        Dim bTaxable As Boolean = False
        ' Comes from the invoice's taxAuto column; a line gets the taxable code only when both
        ' this and bTaxable are True.
        Dim bTaxForInvoice As Boolean = False

        ' This text and the next embed msTaxID and are compared, case-insensitively, with the
        ' status message of a 3140 response to recognise a sales-tax-turned-off failure.
        Dim sLineTax As String = "There is an invalid reference to QuickBooks InvoiceLineItem SalesTaxCode """ & msTaxID & """ in the Invoice line.  QuickBooks error message: You can't set taxable if Sales tax is turned off or the item is not a taxable item type."
        Dim sInvoiceTax As String = "There is an invalid reference to QuickBooks item line sales tax code ref """ & msTaxID & """ in the Invoice.  QuickBooks error message: You can't set taxable if Sales tax is turned off or the item is not a taxable item type."
        Dim sFileTracCustomerName As String = String.Empty

        Try
            ' The name used for every customer lookup, mapping, add and job call below is
            ' GetFileTracCompanyName applied to the trimmed CompanyName, not the raw column.
            sFileTracCustomerName = GetFileTracCompanyName(InvoiceRow("CompanyName").ToString.Trim)
            bMapCustomer = False

            ' bMapCustomer ends True when the row has no QBListID or its QBListID no longer
            ' matches a QuickBooks customer. True here means the mapping dialog must run.
            If InvoiceRow.IsNull("QBListID") OrElse InvoiceRow("QBListID").ToString.Trim = "" Then
                bMapCustomer = True
            Else
                If Not IsCustomerFound(sFileTracCustomerName, InvoiceRow("QBListID").ToString.Trim) Then
                    bMapCustomer = True
                End If
            End If

            Dim QBCustomerID As String = String.Empty
            Dim JobID As String = String.Empty

            If bMapCustomer Then

                ' The dialog receives this object so it can work against the same QuickBooks
                ' session. Its flags decide the outcome: cancel aborts, mapped takes the dialog's
                ' ID, and added re-checks by name before adding. If none of these flags is set,
                ' QBCustomerID stays empty.
                Dim fcm As New frmCustMapping
                fcm.FileTracCustomerName = sFileTracCustomerName
                fcm.objQuickBooks = Me
                fcm.ShowDialog()
                If fcm.IsCancelClicked Then
                    RaiseEvent Errors("User has cancelled to add customer '" & sFileTracCustomerName & "'", "UpdateInvoice")
                    Return retVal
                End If

                If fcm.IsCustomerMapped Then
                    QBCustomerID = fcm.QBCustomerID
                ElseIf fcm.IsCustomerAdded Then
                    ' A customer added through the dialog may already exist by name, so it is
                    ' looked up again before AddCustomer is called with the company address
                    ' columns.
                    If IsCustomerFound(sFileTracCustomerName) Then
                        QBCustomerID = msCustTxnID
                    Else
                        If Not AddCustomer(sFileTracCustomerName, InvoiceRow("CompanyAddr1").ToString(), InvoiceRow("CompanyAddr2").ToString(), InvoiceRow("CompanyCity").ToString(), InvoiceRow("CompanyState").ToString(), InvoiceRow("CompanyZIP").ToString()) Then Return retVal
                        QBCustomerID = msCustTxnID
                    End If
                End If

                ' A newly obtained ID is stored back in FileTrac and on the invoice row, so the
                ' next export finds it through QBListID and skips the dialog.
                If Not QBCustomerID Is Nothing AndAlso Not QBCustomerID.Trim = "" Then
                    AddCustomerListToFileTrac(CStr(InvoiceRow("CompanyName")), QBCustomerID.Trim)
                    UpdateQBCustListID(InvoiceRow, QBCustomerID.Trim)
                End If

            Else
                ' An existing mapping is used as-is, through an implicit conversion of the column
                ' value to String.
                QBCustomerID = InvoiceRow("QBListID")
            End If

            ' With UseCustomerJob on, each invoice number gets its own QuickBooks job under the
            ' customer; if AddJob fails, the whole update is abandoned.
            If My.Settings.UseCustomerJob AndAlso Not InvoiceRow.IsNull("InvoiceNumber") Then
                If Not IsJobFound(InvoiceRow("InvoiceNumber"), sFileTracCustomerName, QBCustomerID.Trim) Then
                    If AddJob(InvoiceRow("InvoiceNumber"), QBCustomerID, sFileTracCustomerName, InvoiceRow("CompanyAddr1").ToString(), InvoiceRow("CompanyAddr2").ToString(), _
                              InvoiceRow("CompanyCity").ToString(), InvoiceRow("CompanyState").ToString(), InvoiceRow("CompanyZIP").ToString()) Then
                        JobID = msJobListID

                    Else
                        Return retVal
                    End If
                Else
                    JobID = msJobListID
                End If
            End If

            ' Sales rep lookup is best effort. A missing UserCode or any exception leaves
            ' bIsSalesRepFound False, and the invoice is then sent without a rep.
            Try
                If Not InvoiceRow.IsNull("adjName") Then
                    sLocalAdjusterName = CStr(InvoiceRow("adjName"))
                Else
                    sLocalAdjusterName = ""
                End If

                If Not InvoiceRow.IsNull("UserCode") Then
                    sLocalAdjusterCode = CStr(InvoiceRow("UserCode"))
                Else
                    sLocalAdjusterCode = ""
                End If

                If sLocalAdjusterCode.Trim <> "" Then
                    bIsSalesRepFound = IsSalesRepFound(sLocalAdjusterCode, sLocalAdjusterName)
                Else
                    bIsSalesRepFound = False
                End If
            Catch ex As Exception
                bIsSalesRepFound = False
            End Try

            Dim sClassCode As String = ""
            Try
                ' UseFileCodeAsClassCodeNew chooses the class handling. In mode 1 the first two
                ' characters of the invoice number are the class name, added if missing. Mode 2
                ' maps a prefix to a class ListID. Mode 3 clears the class on the invoice.
                If My.Settings.UseFileCodeAsClassCodeNew = 1 Then

                    If Not InvoiceRow.IsNull("InvoiceNumber") Then

                        ' An invoice number shorter than two characters throws here; the Catch
                        ' below shows the message, and in mode 1 the export continues with
                        ' sClassCode still empty.
                        sClassCode = InvoiceRow("InvoiceNumber").ToString.Substring(0, 2)
                        If sClassCode <> "" Then

                            If Not IsClassFound(sClassCode) Then

                                AddClass(sClassCode)

                            End If

                        End If

                    End If

                ElseIf My.Settings.UseFileCodeAsClassCodeNew = 2 Then

                    If Not InvoiceRow.IsNull("InvoiceNumber") Then
                        ' In mode 2 the prefix length comes from NoOfClassCode, and the ListID
                        ' comes from UpdateClassCodeMapping. An empty ListID stops the export.
                        sClassCode = InvoiceRow("InvoiceNumber").ToString.Substring(0, My.Settings.NoOfClassCode)
                        Me.sClassListID = UpdateClassCodeMapping(InvoiceRow)
                        If Not Me.sClassListID Is Nothing AndAlso Not Me.sClassListID.Trim = "" Then
                            'Insert QBClassListID to FileTrac
                            AddQBClassListToFileTrac(sClassCode, Me.sClassListID)
                            UpdateQBClassListID(sClassCode, Me.sClassListID)
                        Else
                            Return retVal
                        End If
                    End If

                ElseIf My.Settings.UseFileCodeAsClassCodeNew = 3 Then

                End If
            Catch ex As Exception
                ' Class errors are shown to the user. They stop the export only in mode 2, which
                ' needs the class ListID.
                MessageBox.Show("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & ex.Message, "UpdateInvoice")
                ' A class error aborts the export only in mode 2; in the other modes the invoice
                ' is still sent, without a usable class.
                If My.Settings.UseFileCodeAsClassCodeNew = 2 Then
                    RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & ex.Message, "UpdateInvoice")
                    Return retVal
                End If
            End Try

            ' This first pass only makes sure each line's service item exists in QuickBooks before
            ' the request is built. A blank item name, or a failed AddServiceItem, aborts the
            ' whole invoice.
            For i = 0 To InvoiceDetails.Count - 1

                dtRowL = InvoiceDetails.Item(i).Row

                Dim sServiceColumn As String
                ' ServiceItemLabel is preferred when UseServiceName is off and the label is
                ' present; otherwise ServiceName is used. The second loop repeats the same choice.
                If My.Settings.UseServiceName = False Then
                    If dtRowL("ServiceItemLabel") Is Nothing OrElse dtRowL.IsNull("ServiceItemLabel") Then
                        sServiceColumn = "ServiceName"
                    Else
                        sServiceColumn = "ServiceItemLabel"
                    End If
                Else
                    sServiceColumn = "ServiceName"
                End If

                If dtRowL.IsNull(sServiceColumn) OrElse dtRowL(sServiceColumn).ToString.Trim = "" Then
                    RaiseEvent Errors("Blank Line (Service Item) Name found..." & General.NewLineWithTab() & ", Cannot proceed for this invoice.", "AddInvoice")
                    Return retVal
                End If
                Dim sFTServiceItemName As String = CStr(dtRowL(sServiceColumn))
                ' Colons are removed because QuickBooks reads a colon in an item FullName as a
                ' parent:child separator.
                sFTServiceItemName = sFTServiceItemName.Replace(":", String.Empty)
                If Not IsServiceItemFound(sFTServiceItemName) Then
                    If Not AddServiceItem(sFTServiceItemName, dtRowL("invLineDescription").ToString()) Then
                        Return retVal
                    End If
                End If

            Next

            ' PONumber keeps the last 25 characters of ClaimFileID. For example, a 30-character ID
            ' becomes Substring(5, 25), which drops its first five characters.
            If Not InvoiceRow.IsNull("ClaimFileID") Then
                sNoTaxMsg = InvoiceRow("ClaimFileID")
                If sNoTaxMsg.Length > 25 Then
                    sNoTaxMsg = sNoTaxMsg.Substring(sNoTaxMsg.Length - 25, 25)
                End If
            End If

            Dim sShipName As String = String.Empty
            Dim sShipId As String = String.Empty
            ' The company name doubles as a ship method. If AddShipVia fails, sShipId stays empty
            ' and no ShipMethodRef is set.
            If Not InvoiceRow.IsNull("companyName") Then
                sShipName = InvoiceRow("companyName").ToString.Trim
                If IsShipViaExist(sShipName) Then
                    sShipId = msShipViaListID
                Else
                    If AddShipVia(sShipName) Then
                        sShipId = msShipViaListID
                    End If
                End If
            End If

            sQBInvoiceRefNo = InvoiceRow("QBInvoiceNumber")

            ' MsgRq is shared with other methods, so it is cleared first. With roeStop, QuickBooks
            ' stops processing at the first failing request.
            MsgRq.ClearRequests()
            MsgRq.Attributes.OnError = QBFC7Lib.ENRqOnError.roeStop

            'Start - Modify invoice
            InvoiceMod = MsgRq.AppendInvoiceModRq
            ' TxnID picks the invoice to change, and EditSequence must match QuickBooks' current
            ' value for it, otherwise QuickBooks rejects the modification.
            InvoiceMod.TxnID.SetValue(InvoiceRow("QBTxnID"))
            InvoiceMod.EditSequence.SetValue(EditSequence)

            ' When a job was found or created, the invoice is attached to the job rather than
            ' directly to the customer.
            If My.Settings.UseCustomerJob AndAlso Not String.IsNullOrEmpty(JobID) Then
                InvoiceMod.CustomerRef.ListID.SetValue(JobID.Trim)
            Else
                InvoiceMod.CustomerRef.ListID.SetValue(QBCustomerID.Trim)
            End If

            InvoiceMod.RefNumber.SetValue(sQBInvoiceRefNo)
            InvoiceMod.TxnDate.SetValue(InvoiceRow("InvoiceDate"))
            ' PONumber is set from the claim file text here; when companyFileID is present it is
            ' overwritten below.
            InvoiceMod.PONumber.SetValue(sNoTaxMsg)

            ' A missing taxAuto column or a value that CInt cannot convert is swallowed, leaving
            ' bTaxForInvoice False, so every line is treated as non-taxable.
            Try
                If Not InvoiceRow("taxAuto") Is Nothing Then
                    If Not InvoiceRow.IsNull("taxAuto") Then
                        If CInt(InvoiceRow("taxAuto")) <> 0 Then
                            bTaxForInvoice = True
                        Else
                            bTaxForInvoice = False
                        End If
                    Else
                        bTaxForInvoice = False
                    End If
                Else
                    bTaxForInvoice = False
                End If
            Catch ex As Exception
            End Try

            InvoiceMod.Memo.SetValue(GetMemoValue(InvoiceRow))

            If Not String.IsNullOrEmpty(sShipId) Then
                InvoiceMod.ShipMethodRef.ListID.SetValue(sShipId)
            End If

            ' Claim File - Insured
            Dim sFOB As String = String.Empty
            ' The insured name goes in the FOB field, cut to its first 13 characters; an
            ' 18-character name, for example, keeps characters 1 to 13.
            If Not InvoiceRow.IsNull("insuredName") Then
                sFOB = InvoiceRow("insuredName").ToString.Trim
                If sFOB.Length > 13 Then
                    sFOB = sFOB.Substring(0, 13)
                End If
                InvoiceMod.FOB.SetValue(sFOB)
            End If

            sFOB = String.Empty
            ' companyFileID, cut to its first 25 characters, replaces the claim-based PONumber set
            ' above.
            If Not InvoiceRow.IsNull("companyFileID") Then
                sFOB = InvoiceRow("companyFileID").ToString.Trim
                If sFOB.Length > 25 Then
                    sFOB = sFOB.Substring(0, 25)
                End If
                InvoiceMod.PONumber.SetValue(sFOB)
            End If


            sFOB = String.Empty
            ' The loss date goes in the Other field only when the qbXML major version is 6 or
            ' higher, and it is cut to 29 characters.
            If QBXMLMajorVersion >= 6 Then
                If Not InvoiceRow.IsNull("lossDate") Then
                    sFOB = InvoiceRow("lossDate").ToString
                    If sFOB.Length > 29 Then
                        sFOB = sFOB.Substring(0, 29)
                    End If
                    InvoiceMod.Other.SetValue(sFOB)
                End If
            End If

            ' Mode 1 references the class by FullName and mode 2 by ListID; mode 3 calls SetEmpty
            ' so that QuickBooks clears any class already on the invoice.
            Select Case My.Settings.UseFileCodeAsClassCodeNew
                Case 1
                    If Not sClassCode.Trim = "" Then InvoiceMod.ClassRef.FullName.SetValue(sClassCode)
                Case 2
                    If Not Me.sClassListID.Trim = "" Then InvoiceMod.ClassRef.ListID.SetValue(Me.sClassListID)
                Case 3
                    InvoiceMod.ClassRef.ListID.SetEmpty()
            End Select

            ' msRepListID is read right after IsSalesRepFound ran in the sales rep block above.
            If bIsSalesRepFound = True Then InvoiceMod.SalesRepRef.ListID.SetValue(msRepListID)

            ' Each detail row is sent again as a line of the modification request.
            For i = 0 To InvoiceDetails.Count - 1

                dtRowL = InvoiceDetails.Item(i).Row
                InvoiceLineMod = InvoiceMod.ORInvoiceLineModList.Append.InvoiceLineMod
                ' A TxnLineID of -1 tells QuickBooks to add the line as new. Because a
                ' modification replaces the invoice's line list, earlier lines not listed are
                ' removed.
                InvoiceLineMod.TxnLineID.SetValue(-1)

                Dim sFTServiceItemName As String = String.Empty
                If My.Settings.UseServiceName = False Then
                    If dtRowL("ServiceItemLabel") Is Nothing OrElse dtRowL.IsNull("ServiceItemLabel") Then
                        sFTServiceItemName = dtRowL("ServiceName").ToString.Replace(":", String.Empty)
                    Else
                        sFTServiceItemName = dtRowL("ServiceItemLabel").ToString.Replace(":", String.Empty)
                    End If
                Else
                    sFTServiceItemName = dtRowL("ServiceName").ToString.Replace(":", String.Empty)
                End If
                ' The item name is trimmed and capped at 31 characters before it is used as the
                ' ItemRef FullName.
                If sFTServiceItemName.Trim.Length > 31 Then
                    sFTServiceItemName = sFTServiceItemName.Trim.Substring(0, 31)
                Else
                    sFTServiceItemName = sFTServiceItemName.Trim
                End If
                InvoiceLineMod.ItemRef.FullName.SetValue(sFTServiceItemName)
                If Not dtRowL.IsNull("invLineDescription") Then
                    InvoiceLineMod.Desc.SetValue(CStr(dtRowL("invLineDescription")))
                End If
                ' Val reads the leading number from the column value. Quantity is rounded to 2
                ' decimals and rate to 3, so 12.3456 becomes 12.35 as a quantity and 12.346 as a
                ' rate.
                InvoiceLineMod.Quantity.SetValue(Math.Round(Val(dtRowL("invLineQty")), 2))
                InvoiceLineMod.ORRatePriceLevel.Rate.SetValue(Math.Round(Val(dtRowL("invLineAmount")), 3))

                If Not dtRowL("svcTaxable") Is Nothing Then
                    If Not dtRowL.IsNull("svcTaxable") Then
                        If CInt(dtRowL("svcTaxable")) <> 0 Then
                            bTaxable = True
                        Else
                            bTaxable = False
                        End If
                    Else
                        bTaxable = False
                    End If
                Else
                    bTaxable = False
                End If
                Try
                    ' A line gets msTaxID only if that ID is set, the invoice has taxAuto and the
                    ' line's svcTaxable is nonzero. Otherwise msNonTaxID is used when set, or no
                    ' tax code at all. Errors while setting the code are ignored.
                    If Not String.IsNullOrEmpty(msTaxID) AndAlso bTaxForInvoice AndAlso bTaxable Then
                        InvoiceLineMod.SalesTaxCodeRef.ListID.SetValue(msTaxID)
                    Else
                        If Not String.IsNullOrEmpty(msNonTaxID) Then
                            InvoiceLineMod.SalesTaxCodeRef.ListID.SetValue(msNonTaxID)
                        End If
                    End If
                Catch ex As Exception

                End Try

            Next

            'Finally, execute the query and wind up
            responseMsgSet = sessMgr.DoRequests(MsgRq)
            ' Only one request is in the set, so the last response is the answer to the
            ' InvoiceMod.
            Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

            If Response.StatusCode = QBFC7Lib.ENQBStatusCode.qbsOK Then

                InvoiceRet = Response.Detail
                If Not InvoiceRet Is Nothing Then
                    msInvTxnID = InvoiceRet.TxnID.GetValue
                    sNoTaxMsg = "Invoice: " & InvoiceRow("InvoiceNumber") & " (" & sQBInvoiceRefNo & ") updated successfully - QB Txn ID: " & msInvTxnID
                Else
                    sNoTaxMsg = "Invoice: " & InvoiceRow("InvoiceNumber") & " (" & sQBInvoiceRefNo & ") updated successfully."
                End If

                retVal = True
                ' After a successful update, the FileTrac invoice ID and number, the QuickBooks
                ' ref number and msInvTxnID are recorded in the exported invoice list.
                AddInvDetToExportedInvoiceList(CInt(InvoiceRow("InvoiceID")), CStr(InvoiceRow("InvoiceNumber")), sQBInvoiceRefNo, msInvTxnID)
                RaiseEvent WriteLog(sNoTaxMsg)

            ElseIf Response.StatusCode = 3140 Then
                ' For status 3140, a message that matches either prebuilt sales-tax text gets an
                ' explanatory dialog. Any other 3140 message is reported like a normal failure.
                If String.Equals(Response.StatusMessage.Trim.ToUpper, sLineTax.Trim.ToUpper) OrElse String.Equals(Response.StatusMessage.Trim.ToUpper, sInvoiceTax.Trim.ToUpper) Then

                    MessageBox.Show("QB utility is unable to export taxable invoices to QB, since tax settings are off for this QB company file." & vbNewLine & "Please turn it on in order to export taxable invoices in QB." & vbNewLine & "(To turn it on Goto QB -> Edit -> Preferences… -> Sales Tax -> Company Preferences menu option).", "QuickBooks", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    retVal = False
                    ' This branch reports under the "AddInvoice" source label, while the other
                    ' failure paths use "UpdateInvoice".
                    RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & Response.StatusMessage, "AddInvoice")

                Else
                    retVal = False
                    RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & Response.StatusMessage, "UpdateInvoice")

                End If
            Else
                retVal = False
                RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & Response.StatusMessage, "UpdateInvoice")
            End If

        Catch ex As Exception
            ' Any exception not handled by an inner Try, including a failed conversion of a
            ' column, ends here and is reported with the invoice number.
            retVal = False
            RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & ex.Message, "UpdateInvoice")
        End Try

        Return retVal

    End Function

#End Region

#Region " AddPaymentDetails() Function "

    ''' <summary>
    ''' Function to Add Payment details in QuickBooks
    ''' </summary>
    ''' <param name="InvTxnID">QuickBooks Invoice transection id</param>
    ''' <param name="InvoiceNo">Invoice number as per ClaimFile Code</param>
    ''' <param name="CustomerListID">QuickBooks Customer list id</param>
    ''' <param name="InvPayment">DataRow containing Invoice's Payment details</param>
    Public Function AddPaymentDetails(ByVal InvTxnID As String, ByVal InvoiceNo As String, ByVal CustomerListID As String, ByVal InvPayment As DataView) As Boolean

        Dim AppliedToTxn As QBFC7Lib.IAppliedToTxnAdd
        Dim dtRowL As DataRow
        Dim i As Integer
        Dim retVal As Boolean = True
        Dim ReceivePaymentAdd As QBFC7Lib.IReceivePaymentAdd
        Dim ReceivePaymentRet As QBFC7Lib.IReceivePaymentRet
        Dim PaymentTxnID As String = Nothing

        ' When payment export is switched off, True is returned so callers treat the invoice as
        ' fully exported.
        If Not My.Settings.ExportPayments Then Return True

        Try
            ' A missing or empty payment view counts as success.
            If InvPayment Is Nothing OrElse InvPayment.Count <= 0 Then Return True

            For i = 0 To InvPayment.Count - 1

                dtRowL = InvPayment.Item(i).Row

                ' Rows with a null or zero payAmount are skipped without error.
                If Not dtRowL.IsNull("payAmount") AndAlso Not dtRowL("payAmount") = 0 Then

                    ' Each payment is sent as its own request set, so payments that already went
                    ' through stay in QuickBooks even if a later one fails.
                    MsgRq.ClearRequests()
                    MsgRq.Attributes.OnError = QBFC7Lib.ENRqOnError.roeStop

                    'Create New ReceivePayment Request
                    ReceivePaymentAdd = MsgRq.AppendReceivePaymentAddRq
                    ReceivePaymentAdd.CustomerRef.ListID.SetValue(CustomerListID)
                    ReceivePaymentAdd.TxnDate.SetValue(CDate(dtRowL("payDate")))
                    If Not dtRowL.IsNull("payCheckNumber") Then ReceivePaymentAdd.RefNumber.SetValue(CStr(dtRowL("payCheckNumber")))
                    If Not msPaymentMethodCheckID Is Nothing AndAlso Not msPaymentMethodCheckID.Trim = "" Then
                        ReceivePaymentAdd.PaymentMethodRef.ListID.SetValue(msPaymentMethodCheckID)
                    End If
                    ' The same rounded amount is used as the payment total and as the amount
                    ' applied to InvTxnID, so the whole payment goes to this one invoice.
                    ReceivePaymentAdd.TotalAmount.SetValue(Math.Round(dtRowL("payAmount"), 2))
                    AppliedToTxn = ReceivePaymentAdd.ORApplyPayment.AppliedToTxnAddList.Append()
                    AppliedToTxn.TxnID.SetValue(InvTxnID)
                    AppliedToTxn.PaymentAmount.SetValue(Math.Round(dtRowL("payAmount"), 2))

                    'Execute the query and wind up
                    responseMsgSet = sessMgr.DoRequests(MsgRq)
                    Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

                    ' retVal is set again for every payment sent, so the returned value and the
                    ' success log follow the outcome of the last payment sent.
                    If Response.StatusCode = QBFC7Lib.ENQBStatusCode.qbsOK Then

                        retVal = True
                        ReceivePaymentRet = Response.Detail
                        PaymentTxnID = ReceivePaymentRet.TxnID.GetValue
                        ' The FileTrac PayID and InvoiceID are recorded together with the
                        ' QuickBooks payment TxnID in the exported payment list.
                        AddPayDetToExportedPaymentList(CInt(dtRowL("PayID")), CInt(dtRowL("InvoiceID")), InvoiceNo, PaymentTxnID)
                        ReceivePaymentRet = Nothing

                    Else
                        retVal = False
                        RaiseEvent Errors("While exporting invoice payment details..." & General.NewLineWithTab() & Response.StatusMessage & General.NewLineWithTab() & "For Invoice No.: " & InvoiceNo, "AddPaymentDetails")
                    End If

                End If
            Next

            ' The success log is written once for the invoice, not once per payment.
            If retVal Then
                RaiseEvent WriteLog("Payment details for invoice no. '" & InvoiceNo & "' saved successfully.")
            End If
        Catch ex As Exception
            retVal = False
            RaiseEvent Errors("While exporting invoice payment details..." & General.NewLineWithTab() & ex.Message & General.NewLineWithTab() & "For Invoice No.: " & InvoiceNo, "AddPaymentDetails")
        End Try

        Return retVal

    End Function

#End Region

End Class
