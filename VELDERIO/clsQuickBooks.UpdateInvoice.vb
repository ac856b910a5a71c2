' Sends edits of an already-exported invoice to QuickBooks through QBFC, and deletes invoices
' there by transaction ID. UpdateInvoice first hands some client IDs to dedicated variants.
' Otherwise it makes sure the customer, the optional job, the sales rep, the class and every
' service item exist in the company file, mapping or creating them as needed, and then builds one
' InvoiceMod request. Both methods use the class's shared MsgRq request set, sessMgr session and
' response fields, so each clears the request set first and reads the last response after
' DoRequests. Failures are reported through the Errors event and successes through WriteLog, and
' the Boolean result tells the caller whether QuickBooks accepted the change.
Imports QBFC7Lib
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports System.IO
Imports System.Runtime.InteropServices

Partial Public Class clsQuickBooks

#Region "Declare vars"
#Region "Protected Variables"
#End Region

#End Region 'Declare vars

#Region "Events"

#End Region 'Events

#Region "UpdateInvoice Function"
    ''' <summary>
    ''' InvoiceRow supplies the header columns (QBTxnID, QBInvoiceNumber, QBListID, InvoiceDate,
    ''' address fields), and each InvoiceDetails row becomes one invoice line. EditSequence must be
    ''' the value QuickBooks currently holds for the transaction. Returns True only when the modify
    ''' response is qbsOK.
    ''' </summary>
    Public Overridable Function UpdateInvoice(ByVal InvoiceRow As DataRow, ByVal InvoiceDetails As DataView, ByVal EditSequence As String) As Boolean

        Dim blnRetVal As Boolean = False
        Dim hasTax As Boolean
        Dim sPONumber As String = ""
        Dim sQBInvNo As String = ""
        Dim sFileTracCustName As String = ""
        Dim sClassCode As String = ""
        Dim sSalesRepName As String = ""
        Dim sUserCode As String = ""
        Dim sQBCustomerListID As String = ""
        Dim sJobListID As String = ""
        Dim bSalesRepFound As Boolean
        hasTax = False

        ' Code added on 26th Dec, 2008
        Dim ServiceItemErrorMessage As String = "There is an invalid reference to QuickBooks InvoiceLineItem SalesTaxCode """ & msTaxID & """ in the Invoice line.  QuickBooks error message: You can't set taxable if Sales tax is turned off or the item is not a taxable item type."
        ' Both texts embed msTaxID so that they can be compared against the QuickBooks status
        ' message of error 3140 further down. The comparison ignores case and surrounding spaces.
        Dim ItemErrorMessage As String = "There is an invalid reference to QuickBooks item line sales tax code ref """ & msTaxID & """ in the Invoice.  QuickBooks error message: You can't set taxable if Sales tax is turned off or the item is not a taxable item type."
        Dim ClientId As Integer = 0
        Dim FtracCompanyName As String = String.Empty
        Dim bLineTaxable As Boolean = False
        Try
            ClientId = General.ACID
            ' For these client IDs the variant's result is returned as is, and none of the generic
            ' steps below run.
            If ClientId = 1400 OrElse ClientId = 1904 Then
                blnRetVal = UpdateInvoiceFor1400_1904(InvoiceRow, InvoiceDetails, EditSequence)
                Return blnRetVal
            ElseIf ClientId = 17024 Then
                blnRetVal = UpdateInvoiceFor17024(InvoiceRow, InvoiceDetails, EditSequence)
                Return blnRetVal
            ElseIf General.ACID = 12992 Then
                blnRetVal = UpdateInvoiceFor12992(InvoiceRow, InvoiceDetails, EditSequence)
                Return blnRetVal
            ElseIf General.ACID = 11858 Then
                blnRetVal = UpdateInvoiceFor11858(InvoiceRow, InvoiceDetails, EditSequence)
                Return blnRetVal
            End If

            'Get FileTrac Customer Name
            FtracCompanyName = GetFileTracCompanyName(InvoiceRow("CompanyName").ToString().Trim())
            Dim bIsMap As Boolean = False
            ' The customer must be mapped again when the row has no stored QBListID, or when the
            ' stored ID no longer matches a customer of that name in QuickBooks.
            If InvoiceRow.IsNull("QBListID") OrElse InvoiceRow("QBListID").ToString().Trim() = "" Then
                bIsMap = True
            Else
                'Check Invoice's Associated Customer is exist in QB
                If IsCustomerFound(FtracCompanyName, InvoiceRow("QBListID").ToString().Trim()) = False Then
                    bIsMap = True
                End If
            End If

            'If Invoice's Customer doesn't exist in QB
            If bIsMap Then

                'Open Customer Mapping form
                Dim oCustMapFrm As New frmCustMapping
                ' The form gets this instance so that it can query and add QuickBooks customers
                ' itself. Cancel aborts the invoice. A mapped customer takes the form's ID. An
                ' added customer is looked up again, and is created from the row's address only if
                ' it is still missing.
                oCustMapFrm.FileTracCustomerName = FtracCompanyName
                oCustMapFrm.objQuickBooks = Me
                oCustMapFrm.ShowDialog()

                'If click on cancel button
                If oCustMapFrm.IsCancelClicked Then
                    RaiseEvent Errors("User has cancelled to add customer '" & FtracCompanyName & "'", "UpdateInvoice")
                    Return False
                End If

                'If customer is mapped with existing QB customer
                If oCustMapFrm.IsCustomerMapped Then
                    sQBCustomerListID = oCustMapFrm.QBCustomerID
                ElseIf oCustMapFrm.IsCustomerAdded Then
                    ' The ListID is read from the shared msCustTxnID field, which is expected to
                    ' be filled by IsCustomerFound or AddCustomer.
                    If (Me.IsCustomerFound(FtracCompanyName) = True) Then
                        sQBCustomerListID = msCustTxnID
                    Else
                        'Create customer in QB using Address Details
                        If Me.AddCustomer(FtracCompanyName, InvoiceRow("CompanyAddr1").ToString(), InvoiceRow("CompanyAddr2").ToString(), InvoiceRow("CompanyCity").ToString(), InvoiceRow("CompanyState").ToString(), InvoiceRow("CompanyZIP").ToString()) = False Then
                            Return False
                        End If
                        sQBCustomerListID = msCustTxnID
                    End If
                End If

                'Add Customer Mapping in Filetrac-hd database.
                If (Not sQBCustomerListID Is Nothing) AndAlso sQBCustomerListID.Trim() <> "" Then
                    Me.AddCustomerListToFileTrac(InvoiceRow("CompanyName"), sQBCustomerListID.Trim())
                    Me.UpdateQBCustListID(InvoiceRow, sQBCustomerListID.Trim())
                End If
            Else
                'Get Customer's ListID from Invoice Row
                sQBCustomerListID = CType(InvoiceRow("QBListID"), String)
            End If

            'Check If Customer jobs mapping is mark in setting then only associate customer to job other wise leave blank.
            If My.Settings.UseCustomerJob = True Then
                ' The job is keyed by invoice number under the chosen customer, and its ListID
                ' comes from msJobListID after either call. With a null invoice number no job is
                ' set, and the customer itself is used at the CustomerRef step.
                If InvoiceRow.IsNull("InvoiceNumber") = False Then
                    'Check Invoice's Associated Job is exist in QB
                    If Me.IsJobFound(InvoiceRow("InvoiceNumber"), FtracCompanyName, sQBCustomerListID.Trim()) = False Then
                        If Me.AddJob(InvoiceRow("InvoiceNumber"), sQBCustomerListID, FtracCompanyName, InvoiceRow("CompanyAddr1").ToString(), InvoiceRow("CompanyAddr2").ToString(), InvoiceRow("CompanyCity").ToString(), InvoiceRow("CompanyState").ToString(), InvoiceRow("CompanyZIP").ToString()) = False Then
                            Return False
                        End If
                        sJobListID = msJobListID
                    Else
                        sJobListID = msJobListID
                    End If
                End If
            End If

            'Get values in case of Sales Rep is used
            Try
                ' Any failure here just leaves the rep off the invoice.
                If InvoiceRow.IsNull("adjName") = False Then
                    sSalesRepName = InvoiceRow("adjName")
                Else
                    sSalesRepName = ""
                End If
                If InvoiceRow.IsNull("UserCode") = False Then sUserCode = InvoiceRow("UserCode") Else sUserCode = ""
                ' A rep lookup needs a user code. bSalesRepFound later decides whether msRepListID
                ' is put on the invoice.
                If sUserCode.Trim() <> "" Then
                    bSalesRepFound = Me.IsSalesRepFound(sUserCode, sSalesRepName)
                Else
                    bSalesRepFound = False
                End If
            Catch ex As Exception
                bSalesRepFound = False
            End Try

            ' Add Class if doesn't exists
            Try
                If My.Settings.UseFileCodeAsClassCodeNew = 1 Then
                    If InvoiceRow.IsNull("InvoiceNumber") = False Then
                        ' In mode 1 the class is the first two characters, for example "AB1234"
                        ' gives "AB", and it is added by name if missing. A number shorter than
                        ' two characters throws, which lands in the Catch below.
                        sClassCode = InvoiceRow("InvoiceNumber").ToString().Substring(0, 2)
                        If (sClassCode) <> "" Then
                            If IsClassFound(sClassCode) = False Then
                                AddClass(sClassCode)
                            End If
                        End If
                    End If
                ElseIf My.Settings.UseFileCodeAsClassCodeNew = 2 Then
                    If InvoiceRow.IsNull("InvoiceNumber") = False Then
                        ' In mode 2 the class takes NoOfClassCode characters; with 3, "AB1234"
                        ' gives "AB1". Its ListID comes from UpdateClassCodeMapping and is kept in
                        ' the shared sClassListID for the ClassRef step. A blank ListID stops the
                        ' export.
                        sClassCode = InvoiceRow("InvoiceNumber").ToString().Substring(0, My.Settings.NoOfClassCode)
                        sClassListID = UpdateClassCodeMapping(InvoiceRow)
                        If sClassListID IsNot Nothing AndAlso sClassListID.Trim() <> "" Then
                            AddQBClassListToFileTrac(sClassCode, sClassListID)
                            UpdateQBClassListID(sClassCode, sClassListID)
                        Else
                            Return False
                        End If
                    End If
                ElseIf My.Settings.UseFileCodeAsClassCodeNew = 3 Then

                    'Do nothing
                End If
            Catch Exp As Exception
                ' The message box always appears, but only mode 2 aborts; the other modes carry on
                ' without a class.
                MessageBox.Show("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & Exp.Message, "UpdateInvoice")
                If My.Settings.UseFileCodeAsClassCodeNew = 2 Then
                    RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & Exp.Message, "UpdateInvoice")
                    Return False
                End If
            End Try

            ' This first pass makes sure every line's item exists before any request is built. A
            ' blank item name or a failed AddServiceItem stops the whole invoice.
            For iLoop As Integer = 0 To (InvoiceDetails.Count - 1)
                Dim rowInvoiceDetails As DataRow = InvoiceDetails(iLoop).Row

                Dim sServiceName As String
                ' ServiceItemLabel is preferred unless the UseServiceName setting is on or the
                ' label is null. In those cases ServiceName is used.
                If Not My.Settings.UseServiceName Then
                    If rowInvoiceDetails("ServiceItemLabel") Is Nothing OrElse rowInvoiceDetails.IsNull("ServiceItemLabel") Then
                        sServiceName = "ServiceName"
                    Else
                        sServiceName = "ServiceItemLabel"
                    End If
                Else
                    sServiceName = "ServiceName"
                End If
                If rowInvoiceDetails.IsNull(sServiceName) OrElse (rowInvoiceDetails(sServiceName).ToString().Trim() = "") Then
                    RaiseEvent Errors("Blank Line (Service Item) Name found..." & General.NewLineWithTab() & ", Cannot proceed for this invoice.", "AddInvoice")
                    Return False
                End If

                Dim sServiceItem As String = CType(rowInvoiceDetails(sServiceName), String)
                ' Colons are removed so that the name is not read as a parent:child item path.
                sServiceItem = sServiceItem.Replace(":", String.Empty)

                'Check if an item associated with invoice detail rows
                'is exist in qb
                If (Me.IsItemFound(sServiceItem) = False) Then
                    If Me.AddServiceItem(sServiceItem, rowInvoiceDetails("invLineDescription").ToString()) = False Then
                        Return False
                    End If
                End If

            Next iLoop

            If InvoiceRow.IsNull("ClaimFileID") = False Then
                sPONumber = CType(InvoiceRow("ClaimFileID"), String)

                ' Only the last 25 characters are kept; a 30-character ClaimFileID keeps
                ' characters 6 to 30.
                If sPONumber.Length > 25 Then
                    sPONumber = sPONumber.Substring(sPONumber.Length - 25, 25)
                End If
            End If
            sQBInvNo = CType(InvoiceRow("QBInvoiceNumber"), String)
            ' MsgRq is shared with the other methods, so clearing it stops earlier requests from
            ' being resent. roeRollback makes QuickBooks undo the set if any request fails.
            MsgRq.ClearRequests()
            MsgRq.Attributes.OnError = ENRqOnError.roeRollback

            'Create Invoice Update request.
            Dim InvoiceMod As QBFC7Lib.IInvoiceMod
            InvoiceMod = MsgRq.AppendInvoiceModRq()

            InvoiceMod.TxnID.SetValue(CType(InvoiceRow("QBTxnID"), String))
            ' QuickBooks rejects a modify whose edit sequence no longer matches the stored
            ' transaction, so a stale value fails the update instead of overwriting newer changes.
            InvoiceMod.EditSequence.SetValue(EditSequence)
            'Add Customer Job
            If My.Settings.UseCustomerJob = True Then
                ' When jobs are used, the job replaces the customer as CustomerRef if one was
                ' found or created.
                If Not String.IsNullOrEmpty(sJobListID) Then
                    InvoiceMod.CustomerRef.ListID.SetValue(sJobListID.Trim())
                Else
                    InvoiceMod.CustomerRef.ListID.SetValue(sQBCustomerListID.Trim())
                End If
            Else
                InvoiceMod.CustomerRef.ListID.SetValue(sQBCustomerListID.Trim())
            End If
            InvoiceMod.RefNumber.SetValue(sQBInvNo)

            'Add invoice date
            InvoiceMod.TxnDate.SetValue(CType(InvoiceRow("InvoiceDate"), Date))


            'Add a PO Number
            InvoiceMod.PONumber.SetValue(sPONumber)

            ' Create Taxable value if exists
            Try
                ' CInt of a nonzero taxAuto counts as True, so 1 marks the invoice taxable and 0
                ' does not. A value that cannot be converted is ignored and leaves hasTax False.
                If InvoiceRow("taxAuto") IsNot Nothing AndAlso Not InvoiceRow.IsNull("taxAuto") AndAlso CInt(InvoiceRow("taxAuto")) Then
                    hasTax = True
                Else
                    hasTax = False
                End If
            Catch exp As Exception

            End Try

            'Add a Memo
            InvoiceMod.Memo.SetValue(Me.GetMemoValue(InvoiceRow))

            'Add a Class Reference
            Select Case My.Settings.UseFileCodeAsClassCodeNew
                ' Mode 1 refers to the class by full name, mode 2 by the mapped ListID, and mode 3
                ' clears any class on the invoice.
                Case 1
                    If sClassCode.Trim() <> "" Then InvoiceMod.ClassRef.FullName.SetValue(sClassCode)
                Case 2
                    If sClassListID.Trim() <> "" Then InvoiceMod.ClassRef.ListID.SetValue(sClassListID)
                Case 3
                    InvoiceMod.ClassRef.ListID.SetEmpty()
            End Select

            If (bSalesRepFound = True) Then InvoiceMod.SalesRepRef.ListID.SetValue(msRepListID)

            For iLoop As Integer = 0 To (InvoiceDetails.Count - 1)
                Dim rowInvoiceDetails As DataRow = InvoiceDetails(iLoop).Row

                Dim invLineItemMod As IInvoiceLineMod
                ' TxnLineID -1 marks each detail row as a line to add rather than an existing line
                ' to change, so every row is sent as a new line.
                invLineItemMod = InvoiceMod.ORInvoiceLineModList.Append.InvoiceLineMod

                invLineItemMod.TxnLineID.SetValue(-1)

                'AddItem
                Dim sServiceItem As String = String.Empty
                If Not My.Settings.UseServiceName Then
                    If rowInvoiceDetails("ServiceItemLabel") Is Nothing OrElse rowInvoiceDetails.IsNull("ServiceItemLabel") Then
                        sServiceItem = rowInvoiceDetails("ServiceName").ToString().Replace(":", String.Empty)
                    Else
                        sServiceItem = rowInvoiceDetails("ServiceItemLabel").ToString().Replace(":", String.Empty)
                    End If
                Else
                    sServiceItem = rowInvoiceDetails("ServiceName").ToString().Replace(":", String.Empty)
                End If

                ' Names are trimmed and cut to 31 characters. A 40-character name keeps its first
                ' 31, and the item reference is made with that shortened name.
                If (sServiceItem.Trim().Length > 31) Then
                    sServiceItem = sServiceItem.Trim().Substring(0, 31)
                Else
                    sServiceItem = sServiceItem.Trim()
                End If
                invLineItemMod.ItemRef.FullName.SetValue(sServiceItem)

                'Add a Description
                If (Not rowInvoiceDetails.IsNull("invLineDescription")) Then invLineItemMod.Desc.SetValue(rowInvoiceDetails("invLineDescription"))
                ' added rounding 4/15/08
                If Not InvoiceRow.IsNull("invoiceVoidDate") Then
                    ' A voided invoice keeps its lines but sends zero quantity and amount, so its
                    ' total becomes zero.
                    invLineItemMod.Quantity.SetValue(0)
                    invLineItemMod.Amount.SetValue(0)
                Else
                    ' Val reads the leading number of the value. A quantity of 2.456 is sent as
                    ' 2.46, and a rate of 12.34567 is sent as 12.346.
                    invLineItemMod.Quantity.SetValue(Math.Round(Val(rowInvoiceDetails("invLineQty")), 2))
                    invLineItemMod.ORRatePriceLevel.Rate.SetValue(Math.Round(Val(rowInvoiceDetails("invLineAmount")), 3))
                End If
                'Add Tax value if exists
                If rowInvoiceDetails("svcTaxable") IsNot Nothing AndAlso Not rowInvoiceDetails.IsNull("svcTaxable") AndAlso CInt(rowInvoiceDetails("svcTaxable")) Then
                    bLineTaxable = True
                Else
                    bLineTaxable = False
                End If

                ' Add invoice line item sales tax code
                Try
                    ' The taxable code is used only when msTaxID is set and both the invoice and
                    ' the line are taxable. Otherwise the non-tax code is used if it is set, and
                    ' if neither applies no code is sent. Errors here leave the line without a
                    ' code.
                    If Not String.IsNullOrEmpty(Me.msTaxID) AndAlso hasTax AndAlso bLineTaxable Then
                        invLineItemMod.SalesTaxCodeRef.ListID.SetValue(Me.msTaxID)
                    Else
                        If Not String.IsNullOrEmpty(Me.msNonTaxID) Then
                            invLineItemMod.SalesTaxCodeRef.ListID.SetValue(Me.msNonTaxID)
                        End If
                    End If
                Catch exp As Exception

                End Try

            Next

            ' Only one request was appended, so the last response in the list belongs to this
            ' InvoiceMod.
            responseMsgSet = sessMgr.DoRequests(MsgRq)
            Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

            If Response.StatusCode = ENQBStatusCode.qbsOK Then
                Dim InvoiceRet As QBFC7Lib.IInvoiceRet
                InvoiceRet = Response.Detail
                Dim sMsg As String
                ' When the detail is empty the log omits the TxnID, but msInvTxnID is still passed
                ' to the exported-invoice list as it stands.
                If Not InvoiceRet Is Nothing Then
                    msInvTxnID = InvoiceRet.TxnID.GetValue()
                    sMsg = "Invoice: " & InvoiceRow("InvoiceNumber") & " (" & sQBInvNo & ") updated successfully - QB Txn ID: " & msInvTxnID
                Else
                    sMsg = "Invoice: " & InvoiceRow("InvoiceNumber") & " (" & sQBInvNo & ") updated successfully."
                End If
                blnRetVal = True

                AddInvDetToExportedInvoiceList(InvoiceRow("InvoiceID"), InvoiceRow("InvoiceNumber"), sQBInvNo, msInvTxnID)

                RaiseEvent WriteLog(sMsg)
            Else
                'Applied on 22-08-2011
                If (Response.StatusCode = 3140) Then
                    ' Only a 3140 whose message matches one of the two prebuilt texts shows the
                    ' dialog about the sales tax setting. Any other failure falls through to the
                    ' generic error below.
                    If String.Equals(Response.StatusMessage.Trim.ToUpper(), ServiceItemErrorMessage.Trim.ToUpper) OrElse String.Equals(Response.StatusMessage.Trim.ToUpper(), ItemErrorMessage.Trim.ToUpper) Then
                        MessageBox.Show("QB utility is unable to export taxable invoices to QB, since tax settings are off for this QB company file." & vbCrLf & "Please turn it on in order to export taxable invoices in QB." & vbCrLf & "(To turn it on Goto QB -> Edit -> Preferences… -> Sales Tax -> Company Preferences menu option).", "QuickBooks", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        blnRetVal = False
                        RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & Response.StatusMessage, "AddInvoice")

                        Return blnRetVal
                    End If
                End If
                blnRetVal = False
                RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & Response.StatusMessage, "UpdateInvoice")
            End If
        Catch Exp As Exception
            ' Any exception, including a failure of DoRequests, is turned into a False result and
            ' an Errors event.
            blnRetVal = False
            RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & Exp.Message, "UpdateInvoice")
        End Try
        Return blnRetVal
    End Function

#End Region 'UpdateInvoice Function

    ''' <summary>
    ''' Deletes the invoice with transaction ID InvTxnID from QuickBooks as a single rolled-back
    ''' request. InvoiceNo is used only in the log and error texts. The result is True on success or
    ''' when the transaction is already absent.
    ''' </summary>
    Public Function DelInvoice(ByVal InvoiceNo As String, ByVal InvTxnID As String)

        Dim bRetVal As Boolean = False

        Try
            MsgRq.ClearRequests()
            ' Set Attributes
            MsgRq.Attributes.OnError = ENRqOnError.roeRollback

            'Delete Existing Invoice using ListID
            Dim itemDel As QBFC7Lib.ITxnDel
            itemDel = MsgRq.AppendTxnDelRq()
            itemDel.TxnDelType.SetValue(ENTxnDelType.tdtInvoice)
            itemDel.TxnID.SetValue(InvTxnID.Trim())

            'Do Requests
            Try
                responseMsgSet = sessMgr.DoRequests(MsgRq)
            Catch ex As System.Exception
                ' A failure with this exact message is retried once. A second failure, or any
                ' other exception, goes to the outer Catch and returns False.
                If ex.Message = "Problem communicating with QuickBooks Online Edition" Then
                    responseMsgSet = sessMgr.DoRequests(MsgRq)
                Else
                    Throw ex
                End If
            End Try
            ' With a single delete request, the last response is the delete result.
            Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

            ' A 3120 result also returns True without logging, so deleting an invoice that is
            ' already gone counts as success.
            If Response.StatusCode = ENQBStatusCode.qbsOK Then
                RaiseEvent WriteLog("Invoice: " & InvoiceNo & " deleted successfully.")
                bRetVal = True
            ElseIf Response.StatusCode = 3120 Then
                '3120 XML object or attribute specifying the ID of the QuickBooks item to modify 
                'is a transaction and was not found in the QuickBooks company file.
                bRetVal = True
            Else
                RaiseEvent Errors("While deleting invoice: '" & InvoiceNo & "'" & General.NewLineWithTab() & Response.StatusMessage, "DelInvoice")
                bRetVal = False
            End If
        Catch Exp As Exception
            RaiseEvent Errors("While deleting invoice: '" & InvoiceNo & "'" & General.NewLineWithTab() & Exp.Message, "DelInvoice")
            bRetVal = False
        End Try

        Return bRetVal

    End Function
End Class
