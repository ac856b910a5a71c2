' Exports one invoice row and its detail rows to QuickBooks through the QBFC7 request API,
' returning True only when QuickBooks answers the add request with an OK status. It first settles
' the QuickBooks customer ListID, opening a mapping dialog when none is stored or the stored one
' is not found, then optionally finds or creates a customer job, a class and the two service items
' the invoice lines point to. Detail rows are folded into at most two invoice lines: rows named
' "Expense" go to one mileage line and every other named row goes to one standard line. Helper
' calls leave their results in shared fields such as msCustTxnID, msJobListID, msItemTxnID and
' msRepListID, which are read right after each call, so those calls must stay in this order.
' Failures are reported through the Errors event rather than thrown.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Security
Imports System.Net.Mail
Imports System.IO

Partial Public Class clsQuickBooks

#Region "Module Level Variables Declaration"

#End Region

#Region "Event Controls Declarations"

#End Region

#Region "Invoice"

    ''' <summary>
    ''' Returns False when the user cancels mapping, when creating a customer, job or item fails,
    ''' when QuickBooks returns any non-OK status, or when any step throws; AddInvoiceSuccess starts
    ''' False so every such path keeps it False.
    ''' </summary>
    Public Overridable Function AddInvoiceFor17024(ByVal InvoiceRow As DataRow, ByVal InvoiceDetails As DataView) As Boolean

        ' STANDARD carries all non-expense detail rows; the MILEAGE item is created with "MILEAGE
        ' AND OTHER" as its description, and that same text is the mileage line's description.
        Const PREMISES_OPERATION_ITEM As String = "STANDARD"
        Const MILEAGE_ITEM As String = "MILEAGE"
        Const MILEAGE_AND_OTHER_ITEM As String = "MILEAGE AND OTHER"

        Dim bMapCustomer As Boolean
        Dim iCount As Integer
        Dim strErrorInfo As String = ""
        Dim strPONumber As String = ""
        Dim AddInvoiceSuccess As Boolean = False
        Dim sClassName As String = ""
        Dim sSalesRepCode As String = ""
        Dim sSalesRepName As String = ""
        Dim strQBCustListID As String = ""
        Dim strQBInvoiceNumber As String = ""
        Dim sRefNumber As String
        Dim sSuccessMsg As String
        Dim strJobListID As String = ""

        '******************************************************
        Dim strPremisesOperationItemListID As String = ""
        Dim strMileageItemListID As String = ""
        '******************************************************
        Dim bTaxAuto As Boolean = False
        ' Both messages embed msTaxID so they can be compared, ignoring case and outer spaces,
        ' with the status message of a failed add to recognise the tax-turned-off case.
        Dim strError1 As String = "There is an invalid reference to QuickBooks InvoiceLineItem SalesTaxCode """ & msTaxID & """ in the Invoice line.  QuickBooks error message: You can't set taxable if Sales tax is turned off or the item is not a taxable item type."
        Dim strError2 As String = "There is an invalid reference to QuickBooks item line sales tax code ref """ & msTaxID & """ in the Invoice.  QuickBooks error message: You can't set taxable if Sales tax is turned off or the item is not a taxable item type."

        Dim strACName As String = String.Empty

        Try

            ' This resolved name is the one used for the mapping dialog, the customer and job
            ' lookups and any new customer or job.
            strACName = GetFileTracCompanyName(InvoiceRow("CompanyName").ToString.Trim)

            bMapCustomer = False
            ' bMapCustomer is True when the customer still has to be mapped. That happens when no
            ' ListID is stored, or the stored one is no longer found in the company file.
            If InvoiceRow.IsNull("QBListID") OrElse InvoiceRow("QBListID").ToString.Trim = "" Then
                bMapCustomer = True
            ElseIf Not IsCustomerFound(strACName, InvoiceRow("QBListID").ToString.Trim) Then
                bMapCustomer = True
            End If

            If bMapCustomer Then

                '*****************************Customer Mapping***************************************

                Dim Fm As New frmCustMapping
                Fm.FileTracCustomerName = strACName
                Fm.objQuickBooks = Me
                ' The dialog is modal, and its outcome is checked as cancel, then mapped, then
                ' added; if none of the flags is set, strQBCustListID stays empty and nothing is
                ' written back.
                Fm.ShowDialog()
                If Fm.IsCancelClicked Then
                    RaiseEvent Errors("User has cancelled to add customer '" & strACName & "'", "AddInvoice")
                    Return False
                ElseIf Fm.IsCustomerMapped Then
                    strQBCustListID = Fm.QBCustomerID
                ElseIf Fm.IsCustomerAdded Then
                    ' Re-checks by name; a match supplies the ListID through msCustTxnID,
                    ' otherwise AddCustomer creates the customer from the row's company address
                    ' and msCustTxnID is read after it.
                    If IsCustomerFound(strACName) Then
                        strQBCustListID = msCustTxnID
                    Else
                        'Add a new customer.
                        If Not AddCustomer(strACName, InvoiceRow("CompanyAddr1").ToString(), InvoiceRow("CompanyAddr2").ToString(), InvoiceRow("CompanyCity").ToString(), _
                                            InvoiceRow("CompanyState").ToString(), InvoiceRow("CompanyZIP").ToString()) Then
                            Return False
                        End If
                        strQBCustListID = msCustTxnID
                    End If
                End If

                ' Storing the ListID in both places means a later export of the same customer
                ' finds QBListID set and can skip the dialog.
                If Not strQBCustListID Is Nothing AndAlso strQBCustListID.Trim <> "" Then
                    AddCustomerListToFileTrac(InvoiceRow("CompanyName"), strQBCustListID.Trim)
                    UpdateQBCustListID(InvoiceRow, strQBCustListID.Trim)
                End If
            Else
                strQBCustListID = InvoiceRow("QBListID")
            End If

            '****************************************************************************************

            '***********************************Checking for Customer Job to Invoice*****************

            'If Customer job feature is enabled in the settings then check whether this claim has Customer:Job in QuickBooks company file.
            If My.Settings.UseCustomerJob AndAlso Not (InvoiceRow.IsNull("InvoiceNumber")) Then

                ' Jobs are keyed by the invoice number under the resolved customer; both branches
                ' read msJobListID, which IsJobFound or AddJob is relied on to have set.
                If Not IsJobFound(InvoiceRow("InvoiceNumber"), strACName, strQBCustListID.Trim) Then
                    'If not found in the company file then create this customer job.
                    If Not AddJob(InvoiceRow("InvoiceNumber"), strQBCustListID, strACName, InvoiceRow("CompanyAddr1").ToString(), InvoiceRow("CompanyAddr2").ToString(), InvoiceRow("CompanyCity").ToString(), InvoiceRow("CompanyState").ToString(), InvoiceRow("CompanyZIP").ToString()) Then
                        Return False
                    End If
                    strJobListID = msJobListID
                Else
                    strJobListID = msJobListID
                End If
            End If

            Dim bIsMapped As Boolean

            ' Sales rep lookup has its own Try so a bad value only leaves the invoice without a
            ' rep instead of stopping the export; bIsMapped is True only for a non-blank code that
            ' IsSalesRepFound accepts.
            Try
                If Not InvoiceRow.IsNull("adjName") Then
                    sSalesRepName = InvoiceRow("adjName")
                Else
                    sSalesRepName = ""
                End If
                If Not InvoiceRow.IsNull("UserCode") Then
                    sSalesRepCode = InvoiceRow("UserCode")
                Else
                    sSalesRepCode = ""
                End If
                If sSalesRepCode.Trim <> "" Then
                    bIsMapped = IsSalesRepFound(sSalesRepCode, sSalesRepName)
                Else
                    bIsMapped = False
                End If
            Catch ex As Exception
                bIsMapped = False
            End Try

            If (Not InvoiceRow.IsNull("InvoiceNumber")) AndAlso My.Settings.UseFileCodeAsClassCode Then
                ' The class is the first two characters of the invoice number, e.g. "AB12345"
                ' gives "AB"; a number shorter than two characters makes Substring throw, which
                ' the outer Catch reports as a failed export.
                sClassName = InvoiceRow("InvoiceNumber").ToString.Substring(0, 2)
                If sClassName <> "" AndAlso Not IsClassFound(sClassName) Then AddClass(sClassName)
            End If

            'Ticket #17024: Premises Operation => "STANDARD" and Mileage => "MILEAGE" Items seek.
            If Not IsItemFound(PREMISES_OPERATION_ITEM) Then
                ' On either path the item's ListID is taken from msItemTxnID, so nothing may run
                ' between the find/add call and the read that could overwrite that field.
                If Not AddServiceItem(PREMISES_OPERATION_ITEM, PREMISES_OPERATION_ITEM) Then
                    Return False
                End If
            End If
            strPremisesOperationItemListID = msItemTxnID

            'Ticket #17162: If item is not present in quickbooks then create the item with the description in the company file.
            If Not IsItemFound(MILEAGE_ITEM) Then
                If Not AddServiceItem(MILEAGE_ITEM, MILEAGE_AND_OTHER_ITEM) Then
                    Return False
                End If
            End If
            strMileageItemListID = msItemTxnID

            If Not InvoiceRow.IsNull("ClaimFileID") Then
                ' PO number keeps only the last 25 characters, e.g. a 30-character ID gives
                ' Substring(5, 25).
                strPONumber = CStr(InvoiceRow("ClaimFileID"))
                If strPONumber.Length > 25 Then
                    strPONumber = strPONumber.Substring(strPONumber.Length - 25, 25)
                End If
            End If

            ' Used only when recording the export after success.
            strQBInvoiceNumber = InvoiceRow("QBInvoiceNumber")

            ' Clearing first means the message set holds just this invoice's add request, so the
            ' last response read below belongs to it.
            MsgRq.ClearRequests()

            'Set up the IInvoiceAdd element.
            MsgRq.Attributes.OnError = QBFC7Lib.ENRqOnError.roeContinue
            Dim InvoiceAddRq As QBFC7Lib.IInvoiceAdd
            Dim InvoiceLineAdd As QBFC7Lib.IInvoiceLineAdd
            InvoiceAddRq = MsgRq.AppendInvoiceAddRq
            'Set field value for CustomerRef
            If My.Settings.UseCustomerJob AndAlso Not String.IsNullOrEmpty(strJobListID) Then
                ' With the job feature on and a job ListID found, the invoice is billed to the job
                ' rather than directly to the customer.
                InvoiceAddRq.CustomerRef.ListID.SetValue(strJobListID.Trim)
            Else
                InvoiceAddRq.CustomerRef.ListID.SetValue(strQBCustListID.Trim)
            End If

            sRefNumber = InvoiceRow("ClaimFileID").ToString()
            ' RefNumber keeps the last 11 characters, e.g. a 15-character ID gives Substring(4,
            ' 11); a null ClaimFileID gives an empty string and is sent as is.
            If Not String.IsNullOrEmpty(sRefNumber) AndAlso sRefNumber.Length > 11 Then sRefNumber = sRefNumber.Substring(sRefNumber.Length - 11, 11)

            InvoiceAddRq.RefNumber.SetValue(sRefNumber)

            InvoiceAddRq.TxnDate.SetValue(InvoiceRow("InvoiceDate"))

            InvoiceAddRq.PONumber.SetValue(strPONumber)

            'Here is checking whether the export settings for taxes is true or not
            Try
                If InvoiceRow("taxAuto") Is Nothing OrElse InvoiceRow.IsNull("taxAuto") OrElse _
                    CInt(InvoiceRow("taxAuto")) = 0 Then
                    bTaxAuto = False
                Else
                    bTaxAuto = True
                End If
            Catch e As Exception

            End Try

            InvoiceAddRq.Memo.SetValue(GetMemoValue(InvoiceRow))

            If My.Settings.UseFileCodeAsClassCode AndAlso sClassName.Trim <> "" Then
                InvoiceAddRq.ClassRef.FullName.SetValue(sClassName)
            End If

            ' msRepListID is expected to hold the rep found by IsSalesRepFound above.
            If bIsMapped Then InvoiceAddRq.SalesRepRef.ListID.SetValue(msRepListID)

            If Not InvoiceRow.IsNull("LossState") AndAlso Not String.IsNullOrEmpty(InvoiceRow("LossState").ToString.Trim) Then
                ' The loss state's name is used as the full name of the item sales tax reference,
                ' so it must match a tax item name in the company file.
                InvoiceAddRq.ItemSalesTaxRef.FullName.SetValue(InvoiceRow("LossState"))
            End If

            Dim dMileageQty As Double = 0
            Dim dMileageAmt As Double = 0
            Dim dOtherQty As Double = 0
            Dim dOtherAmt As Double = 0
            Dim drInvoiceItem As DataRow
            ' Rows with a null line name are skipped; the "Expense" match is exact. Example:
            ' Expense 120/66, Expense 30/16.5 and Fee 1/250 give mileage 150 qty, 82.5 amount and
            ' other 1 qty, 250 amount.
            For iCount = 0 To InvoiceDetails.Count - 1
                drInvoiceItem = InvoiceDetails(iCount).Row
                If Not drInvoiceItem.IsNull("invLineName") Then
                    If drInvoiceItem("invLineName") = "Expense" Then
                        dMileageQty = dMileageQty + drInvoiceItem("invLineQty")
                        dMileageAmt = dMileageAmt + drInvoiceItem("InvLineAmt")
                    Else
                        dOtherQty = dOtherQty + drInvoiceItem("invLineQty")
                        dOtherAmt = dOtherAmt + drInvoiceItem("InvLineAmt")
                    End If
                End If
            Next

            ''Set field value for Item
            Dim strItemDescriptionInfo As String = String.Empty

            ' Description becomes the insured name followed by " CLAIM#: " and the company file
            ' ID; with no insured name it starts with the space.
            If Not InvoiceRow.IsNull("insuredName") Then
                strItemDescriptionInfo = InvoiceRow("insuredName").ToString
            End If

            If Not InvoiceRow.IsNull("companyFileID") Then
                strItemDescriptionInfo = strItemDescriptionInfo & " CLAIM#: " & InvoiceRow("companyFileID").ToString()
            End If

            'Ticket #17024: Invoice will be created with line items with Premises Operation => "STANDARD" and Mileage => "MILEAGE" Items instead of 
            'only one line item with Premises Operation => "STANDARD" item.
            'Ticket #18460: Send invoice line info taxable/non-taxable based on the tax rules sheet
            If Not dOtherQty = 0 Or Not dOtherAmt = 0 Then
                ' Emitted only when the non-expense totals are not both zero; sums are rounded to
                ' two decimals and this line is sent with the "Tax" sales tax code.
                InvoiceLineAdd = InvoiceAddRq.ORInvoiceLineAddList.Append.InvoiceLineAdd
                InvoiceLineAdd.ItemRef.ListID.SetValue(strPremisesOperationItemListID)
                InvoiceLineAdd.Desc.SetValue(strItemDescriptionInfo)
                InvoiceLineAdd.Quantity.SetValue(Math.Round(dOtherQty, 2))
                InvoiceLineAdd.Amount.SetValue(Math.Round(dOtherAmt, 2))
                InvoiceLineAdd.SalesTaxCodeRef.FullName.SetValue("Tax")
            End If

            ' Mileage line follows the same non-zero rule but uses the fixed description and the
            ' "Non" sales tax code.
            If Not dMileageQty = 0 Or Not dMileageAmt = 0 Then
                InvoiceLineAdd = InvoiceAddRq.ORInvoiceLineAddList.Append.InvoiceLineAdd
                InvoiceLineAdd.ItemRef.ListID.SetValue(strMileageItemListID)
                ''14.0 Upgrade
                InvoiceLineAdd.Desc.SetValue(MILEAGE_AND_OTHER_ITEM)
                InvoiceLineAdd.Quantity.SetValue(Math.Round(dMileageQty, 2))
                InvoiceLineAdd.Amount.SetValue(Math.Round(dMileageAmt, 2))
                InvoiceLineAdd.SalesTaxCodeRef.FullName.SetValue("Non")
            End If

            ' Only one request was appended, so the last entry of the response list is the invoice
            ' add result.
            responseMsgSet = sessMgr.DoRequests(MsgRq)
            Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

            '**************************Checking for status code in response*************************

            If Response.StatusCode = QBFC7Lib.ENQBStatusCode.qbsOK Then
                Dim InvoiceRet As QBFC7Lib.IInvoiceRet

                InvoiceRet = Response.Detail
                If (Not InvoiceRet Is Nothing) Then
                    ' The new transaction ID is kept in msInvTxnID and passed on when the invoice
                    ' is recorded as exported.
                    msInvTxnID = InvoiceRet.TxnID.GetValue()
                    sSuccessMsg = "Invoice: " & InvoiceRow("InvoiceNumber") & " (" & sRefNumber & ") saved successfully - QB Txn ID: " & msInvTxnID
                Else
                    sSuccessMsg = "Invoice: " & InvoiceRow("InvoiceNumber") & " (" & sRefNumber & ") saved successfully."
                End If
                AddInvoiceSuccess = True

                ' Recording happens only on an OK status, so failed invoices stay out of the
                ' exported list.
                AddInvDetToExportedInvoiceList(CInt(InvoiceRow("InvoiceID")), CStr(InvoiceRow("InvoiceNumber")), strQBInvoiceNumber, msInvTxnID)

                RaiseEvent WriteLog(sSuccessMsg)
            ElseIf Response.StatusCode = 3140 Then
                ' When the message matches either tax-off text, the user also gets a dialog
                ' explaining how to turn sales tax on; both branches raise the same Errors event.
                If String.Equals(Response.StatusMessage.Trim.ToUpper, strError1.Trim.ToUpper) OrElse String.Equals(Response.StatusMessage.Trim.ToUpper, strError2.Trim.ToUpper) Then
                    MessageBox.Show("QB utility is unable to export taxable invoices to QB, since tax settings are off for this QB company file." & vbCrLf & "Please turn it on in order to export taxable invoices in QB." & vbCrLf & "(To turn it on Goto QB -> Edit -> Preferences… -> Sales Tax -> Company Preferences menu option).", "QuickBooks", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    AddInvoiceSuccess = False
                    RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & Response.StatusMessage, "AddInvoice")
                Else
                    AddInvoiceSuccess = False
                    RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & Response.StatusMessage, "AddInvoice")
                End If
            Else
                AddInvoiceSuccess = False
                RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & Response.StatusMessage, "AddInvoice")
            End If

        Catch ex As Exception
            ' Any exception, including conversions of row values, ends here and is reported under
            ' the invoice number with the exception message.
            AddInvoiceSuccess = False
            RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & ex.Message, "AddInvoice")
        End Try

        Return AddInvoiceSuccess

    End Function

#End Region

End Class
