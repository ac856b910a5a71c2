' Updates an existing QuickBooks invoice from one invoice data row through the QBFC request and
' response objects, folding every detail row into a single invoice line. It first resolves the
' QuickBooks customer, either from the row's stored QBListID or through a modal mapping dialog
' that can map an existing customer or add one. It then optionally resolves a job, a sales rep, a
' class and the service item, reading results from shared fields such as msCustTxnID, msJobListID
' and msRepListID after those lookup calls. Next it builds one InvoiceMod request on the shared
' MsgRq, sends it with sessMgr and reads the last response. Success records the export and logs
' it; any failure raises Errors and returns False.
Imports QBFC7Lib

Partial Public Class clsQuickBooks

#Region "Class Variables"

#End Region

    'Additional customization for 1400 - 1904 invoices
    Public Overridable Function UpdateInvoiceFor1400_1904(ByVal InvoiceRow As DataRow, ByVal InvoiceDetails As DataView, ByVal EditSequence As String) As Boolean
        Dim invLine As DataRow
        Dim invMod As IInvoiceMod
        Dim invLineMod As IInvoiceLineMod
        Dim invRet As IInvoiceRet
        Dim idx As Integer
        ' Becomes the return value and turns True only when the response status is qbsOK.
        Dim isInvoiceAdded As Boolean = False
        Dim isSalesRepImportToBeDone As Boolean
        Dim sQBInvoiceNum As String = ""
        Dim ClassCode As String = ""
        Dim sQBCustomerID As String = ""
        Dim UserCode As String = ""
        ' The one service item every updated invoice line points at; it is created further down
        ' when missing, so the line's ItemRef always resolves.
        Dim ItemName As String = "Adjusting"
        Dim sClaimRep As String = ""
        Dim CompanyFileID As String = ""
        Dim InsuredName As String = ""
        Dim sRefNumber As String = ""
        Dim bTaxable As Boolean = False
        ' Both texts embed msTaxID and are compared with the response message after trimming and
        ' upper-casing, so they must match the returned wording exactly, apart from case and outer
        ' spaces.
        Dim NocalTaxableErrorMsgForLine As String = "There is an invalid reference to QuickBooks InvoiceLineItem SalesTaxCode """ & msTaxID & """ in the Invoice line.  QuickBooks error message: You can't set taxable if Sales tax is turned off or the item is not a taxable item type."
        Dim NocalTaxableErrorMsgForItemLineSalesTax As String = "There is an invalid reference to QuickBooks item line sales tax code ref """ & msTaxID & """ in the Invoice.  QuickBooks error message: You can't set taxable if Sales tax is turned off or the item is not a taxable item type."
        Dim sTermsLetter As String = ""
        Dim sAdjusterName As String = ""
        ' Running totals over all detail rows, later written as the single line's quantity and
        ' amount.
        Dim invoiceAmount As Double = 0.0
        Dim invoiceTotalUnits As Double = 0.0

        Dim InvoiceNo As String = System.String.Empty

        Dim CustomerJobName As String = System.String.Empty
        Dim sQBJobID As String = ""

        ' 1400 variables:
        Dim TfrmCustMap As frmCustMapping
        Dim sCompanyName As String = System.String.Empty


        Try

            ' The normalized company name drives the customer lookup, the mapping dialog and any
            ' customer or job that gets created.
            sCompanyName = GetFileTracCompanyName(InvoiceRow("CompanyName").ToString.Trim)

            'If the QuickBooks List ID and CompanyName in the invoice doesn't exist
            'or
            'if the QuickBooks record is not found with the QuickBooks list ID, 
            'then
            'we create a customer bases on CompanyName. In our data model Company is equivelent to the QuickBooks Customer.
            Dim IsCustomerCreationNecessary = False
            ' A null or blank stored ID goes straight to the dialog without a lookup; a stored ID
            ' that is not found together with the name goes there as well.
            If InvoiceRow.IsNull("QBListID") OrElse InvoiceRow("QBListID").ToString.Trim = "" Then
                IsCustomerCreationNecessary = True
            Else
                If Not IsCustomerFound(sCompanyName.Trim, InvoiceRow("QBListID").ToString.Trim) Then
                    IsCustomerCreationNecessary = True
                End If
            End If


            If IsCustomerCreationNecessary Then

                TfrmCustMap = New frmCustMapping
                TfrmCustMap.FileTracCustomerName = sCompanyName
                TfrmCustMap.objQuickBooks = Me
                ' Blocks until the user maps, adds or cancels.
                TfrmCustMap.ShowDialog()
                ' Cancelling ends the update before any request is built.
                If TfrmCustMap.IsCancelClicked Then
                    RaiseEvent Errors("User has cancelled to add customer '" & sCompanyName & "'", "UpdateInvoice")
                    Return False
                Else
                    If TfrmCustMap.IsCustomerMapped Then
                        sQBCustomerID = TfrmCustMap.QBCustomerID
                    ElseIf TfrmCustMap.IsCustomerAdded Then

                        ' The added path looks the name up again and calls AddCustomer only if it
                        ' is still missing, so the customer is not created twice; both branches
                        ' read msCustTxnID afterwards.
                        If (IsCustomerFound(sCompanyName)) Then
                            sQBCustomerID = msCustTxnID
                        Else

                            If Not AddCustomer(sCompanyName, InvoiceRow("CompanyAddr1").ToString(), InvoiceRow("CompanyAddr2").ToString(), InvoiceRow("CompanyCity").ToString(), InvoiceRow("CompanyState").ToString(), InvoiceRow("CompanyZIP").ToString()) Then
                                Return False
                            End If
                            sQBCustomerID = msCustTxnID

                        End If

                    End If

                    ' If the dialog reports neither mapped nor added, the ID stays empty, nothing
                    ' is written back and the request later carries an empty customer ListID.
                    If Not sQBCustomerID Is Nothing Then
                        If sQBCustomerID.Trim <> "" Then
                            ' Writes the resolved ID back through both helpers, passing the raw
                            ' CompanyName column rather than the normalized name.
                            AddCustomerListToFileTrac(InvoiceRow("CompanyName"), sQBCustomerID.Trim)
                            UpdateQBCustListID(InvoiceRow, sQBCustomerID.Trim)
                        End If
                    End If

                End If

            Else

                ' Taken untrimmed from the row; later uses trim it.
                sQBCustomerID = InvoiceRow("QBListID")

            End If
            If My.Settings.UseCustomerJob Then
                CustomerJobName = InvoiceRow.Item("ClaimFileID").ToString.Trim
            End If

            ' now we have a job name to match with what we see in mapped Qb company
            If Not String.IsNullOrEmpty(CustomerJobName) Then
                ' Longer job names keep their first 41 characters, so a 50-character claim file ID
                ' loses its last 9.
                If CustomerJobName.Length > 41 Then CustomerJobName = CustomerJobName.Substring(0, 41)

                ' Whether the job is found or added, its ID is read from msJobListID.
                If Not IsJobFound(CustomerJobName, sCompanyName, sQBCustomerID.Trim) Then

                    If Not AddJob(CustomerJobName, sQBCustomerID, sCompanyName, InvoiceRow("CompanyAddr1").ToString(), InvoiceRow("CompanyAddr2").ToString(), InvoiceRow("CompanyCity").ToString(), InvoiceRow("CompanyState").ToString(), InvoiceRow("CompanyZIP").ToString()) Then
                        'if a job was not added to QB the invoice update cannot go on, so return here
                        Return False
                    End If
                    sQBJobID = msJobListID
                Else
                    sQBJobID = msJobListID

                End If
            End If

            ' Any failure while reading the adjuster or user code only disables the sales rep and
            ' does not stop the update.
            Try

                If Not InvoiceRow.IsNull("adjName") Then
                    sAdjusterName = InvoiceRow("adjName")
                Else
                    sAdjusterName = ""
                End If

                If Not InvoiceRow.IsNull("UserCode") Then
                    UserCode = InvoiceRow("UserCode")
                Else
                    UserCode = ""
                End If

                If UserCode.Trim <> "" Then
                    ' A found rep sets the flag, and msRepListID is then used for SalesRepRef.
                    isSalesRepImportToBeDone = IsSalesRepFound(UserCode, sAdjusterName)
                Else
                    isSalesRepImportToBeDone = False
                End If


            Catch ex As Exception
                isSalesRepImportToBeDone = False
            End Try

            If Not InvoiceRow.IsNull("InvoiceNumber") Then
                If My.Settings.UseFileCodeAsClassCode Then
                    ' The class code is the first two characters of the invoice number; a number
                    ' shorter than two characters throws, which the outer Catch turns into an
                    ' error and a False result.
                    ClassCode = InvoiceRow("InvoiceNumber").ToString.Substring(0, 2)
                    If ClassCode <> "" Then
                        If Not IsClassFound(ClassCode) Then
                            AddClass(ClassCode)
                        End If
                    End If

                End If
            End If

            ' The item must exist before the line references it by full name; failing to add it
            ' ends the update.
            If Not IsItemFound(ItemName) Then
                If Not AddServiceItem(ItemName, ItemName) Then Return False
            End If


            ' 1400 is ideosync, a custom property
            If General.ACID = 1400 Then
                ' Reads ClaimFileID without the null check used just below.
                InvoiceNo = GetInvoiceNoFor1400(InvoiceRow("ClaimFileID").ToString.Trim(), InvoiceRow("InvoiceNumber").ToString.Trim())
            End If

            If General.ACID = 1400 Then
                If Not InvoiceRow.IsNull("ClaimFileID") Then
                    sRefNumber = InvoiceRow("ClaimFileID").ToString.Trim
                End If
            Else
                If Not InvoiceRow.IsNull("ClaimFileID") Then
                    sRefNumber = InvoiceRow("ClaimFileID").ToString.Trim
                    ' Mid is 1-based, so starting at 6 drops the five-character prefix:
                    ' "TPAS-12345" becomes "12345".
                    If sRefNumber.ToUpper.StartsWith("TPAS-") Then
                        sRefNumber = Mid(sRefNumber, 6)
                    End If
                End If

            End If
            If Not String.IsNullOrEmpty(sRefNumber) Then
                If sRefNumber.Length > 11 Then
                    ' Keeps the last 11 characters: a 14-character "ABCDEFGHIJKLMN" becomes
                    ' "DEFGHIJKLMN".
                    sRefNumber = sRefNumber.Substring(sRefNumber.Length - 11, 11)
                End If
            End If

            If Not InvoiceRow.IsNull("companyFileID") Then
                If Not String.IsNullOrEmpty(InvoiceRow("companyFileID").ToString()) Then
                    CompanyFileID = InvoiceRow("companyFileID").ToString.Trim
                End If
            End If
            If Not String.IsNullOrEmpty(CompanyFileID) Then
                If CompanyFileID.Length > 13 Then
                    ' Keeps the first 13 characters of the company file ID.
                    CompanyFileID = CompanyFileID.Substring(0, 13)
                End If
            End If
            If Not String.IsNullOrEmpty(My.Settings.termsFieldName) Then
                sTermsLetter = My.Settings.termsFieldName
            End If

            If Not InvoiceRow.IsNull("ClaimsRep") Then
                If Not String.IsNullOrEmpty(InvoiceRow("ClaimsRep").ToString()) Then
                    sClaimRep = InvoiceRow("ClaimsRep").ToString.Trim
                End If
            End If
            If Not String.IsNullOrEmpty(sClaimRep) Then
                ' Keeps the first 29 characters of the claims rep name.
                If sClaimRep.Length > 29 Then
                    sClaimRep = sClaimRep.Substring(0, 29)
                End If
            End If

            If Not InvoiceRow.IsNull("insuredName") Then
                InsuredName = InvoiceRow("insuredName")
            End If

            ' Read without a null check; it is used only when recording the export.
            sQBInvoiceNum = InvoiceRow("QBInvoiceNumber")

            ' Clearing the shared request set means only this modification is sent, and rollback
            ' makes QuickBooks undo the whole request if any part fails.
            MsgRq.ClearRequests()
            MsgRq.Attributes.OnError = ENRqOnError.roeRollback
            invMod = MsgRq.AppendInvoiceModRq
            ' TxnID picks the invoice and EditSequence must match its current version, otherwise
            ' QuickBooks rejects the modification.
            invMod.TxnID.SetValue(InvoiceRow("QBTxnID"))
            invMod.RefNumber.SetValue(sRefNumber)
            invMod.EditSequence.SetValue(EditSequence)
            ' The job takes the place of the customer only when jobs are enabled and one was
            ' resolved.
            If (My.Settings.UseCustomerJob AndAlso Not String.IsNullOrEmpty(sQBJobID)) Then
                invMod.CustomerRef.ListID.SetValue(sQBJobID.Trim)
            Else
                invMod.CustomerRef.ListID.SetValue(sQBCustomerID.Trim)
            End If

            ' A null or non-date claimDateClosed throws here and ends in the outer Catch.
            invMod.TxnDate.SetValue(CDate(InvoiceRow("claimDateClosed")))
            invMod.FOB.SetValue(CompanyFileID)  ' seed file ID into Customer File Number field
            If General.ACID = 1400 Then
                ' This replaces the RefNumber set above. For ACID 1400 the reference becomes
                ' InvoiceNo, otherwise the trimmed sRefNumber.
                invMod.RefNumber.SetValue(InvoiceNo)
            Else
                invMod.RefNumber.SetValue(sRefNumber)
            End If
            ' The PO number field carries the adjuster name, which may be empty.
            invMod.PONumber.SetValue(sAdjusterName)

            If Not String.IsNullOrEmpty(sTermsLetter) Then
                invMod.TermsRef.FullName.SetValue(sTermsLetter)
            End If
            ' The Other field is set only for qbXML major version 6 or later.
            If QBXMLMajorVersion >= 6 Then
                If Not String.IsNullOrEmpty(sClaimRep) Then
                    invMod.Other.SetValue(sClaimRep)

                End If
            End If
            ' A missing taxAuto column or an unconvertible value throws here and leaves bTaxable
            ' False.
            Try
                If InvoiceRow("taxAuto") Is Nothing Then
                    bTaxable = False
                Else
                    If InvoiceRow.IsNull("taxAuto") OrElse CInt(InvoiceRow("taxAuto")) = 0 Then
                        bTaxable = False
                    Else
                        bTaxable = True
                    End If
                End If
            Catch ex As Exception
                'ignore
            End Try
            invMod.Memo.SetValue(GetMemoValue(InvoiceRow))
            If My.Settings.UseFileCodeAsClassCode Then
                If ClassCode.Trim <> "" Then

                    invMod.ClassRef.FullName.SetValue(ClassCode)

                End If
            End If
            If isSalesRepImportToBeDone Then

                invMod.SalesRepRef.ListID.SetValue(msRepListID)

            End If


            ' Val yields 0 for text that does not start with a number, so quantities "2.5" and
            ' "abc" total 2.5.
            For idx = 0 To InvoiceDetails.Count - 1

                invLine = InvoiceDetails(idx).Row  ' returns data row
                invoiceTotalUnits = invoiceTotalUnits + Val(invLine("invLineQty"))
                invoiceAmount = invoiceAmount + Val(invLine("InvLineAmt"))
            Next
            If Not InvoiceRow("taxAuto") Is Nothing Then
                ' CInt and CDbl are used as Booleans here, so any nonzero value counts as true; a
                ' tax of 0.4 is added as well as 12.5.
                If Not InvoiceRow.IsNull("taxAuto") AndAlso CInt(InvoiceRow("taxAuto")) Then
                    ' With taxAuto set, detail amounts of 100 and 50 and an invoiceTax of 7.5 give
                    ' a line amount of 157.5.
                    If Not InvoiceRow("invoiceTax") Is Nothing Then
                        If Not InvoiceRow.IsNull("invoiceTax") AndAlso CDbl(InvoiceRow("invoiceTax")) Then
                            invoiceAmount = invoiceAmount + (InvoiceRow("invoiceTax"))
                        End If
                    End If
                End If
            End If


            ' TxnLineID -1 adds a new line; in a modification QuickBooks removes existing lines
            ' that are not listed, so the invoice is left with just this line.
            invLineMod = invMod.ORInvoiceLineModList.Append.InvoiceLineMod
            invLineMod.TxnLineID.SetValue(-1)
            invLineMod.ItemRef.FullName.SetValue(ItemName)
            invLineMod.Desc.SetValue(InsuredName)
            ' A voided invoice keeps its line but with zero quantity and amount.
            If Not InvoiceRow.IsNull("invoiceVoidDate") Then
                invLineMod.Quantity.SetValue(0.0)
                invLineMod.Amount.SetValue(0.0)
            Else
                ' Rounded to two decimals, so a total of 3.456 is sent as 3.46.
                invLineMod.Quantity.SetValue(System.Math.Round(invoiceTotalUnits, 2))
                invLineMod.Amount.SetValue(System.Math.Round(invoiceAmount, 2))
            End If
            invLineMod.ServiceDate.SetValue(CDate(InvoiceRow("InvoiceDate")))
            If QBXMLMajorVersion >= 6 Then
                ' The source invoice number goes into the line's Other1 field on qbXML 6 or later.
                invLineMod.Other1.SetValue(InvoiceRow("InvoiceNumber"))
            End If
            Try
                ' bTaxable is forced to False, so the line gets msNonTaxID whenever that is set.
                ' taxAuto affects only the amount added above.
                bTaxable = False
                If Not String.IsNullOrEmpty(msTaxID) AndAlso bTaxable Then
                    invLineMod.SalesTaxCodeRef.ListID.SetValue(msTaxID)
                ElseIf Not String.IsNullOrEmpty(msNonTaxID) Then

                    invLineMod.SalesTaxCodeRef.ListID.SetValue(msNonTaxID)
                End If
            Catch ex As Exception
                'ignore

            End Try


            ' A session-level failure throws here and is reported by the outer Catch.
            responseMsgSet = sessMgr.DoRequests(MsgRq)
            Dim sInvoiceNumberToBeLoggedAsUpdatedInvoice As String
            Dim sLogMessage As String
            ' 1400 logging
            If General.ACID = 1400 Then
                sInvoiceNumberToBeLoggedAsUpdatedInvoice = InvoiceNo
            Else
                sInvoiceNumberToBeLoggedAsUpdatedInvoice = sRefNumber
            End If
            ' Only one request was appended, so the last response in the list is the answer to
            ' this modification.
            Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count() - 1)
            If Response.StatusCode = ENQBStatusCode.qbsOK Then
                invRet = Response.Detail
                If Not invRet Is Nothing Then
                    ' When the response has no detail, msInvTxnID keeps its earlier value, and
                    ' that value is still passed when recording the export below.
                    msInvTxnID = invRet.TxnID.GetValue

                    sLogMessage = "Invoice: " & InvoiceRow("InvoiceNumber") & " (" & sInvoiceNumberToBeLoggedAsUpdatedInvoice & ") updated successfully - QB Txn ID: " & msInvTxnID
                Else

                    sLogMessage = "Invoice: " & InvoiceRow("InvoiceNumber") & " (" & sInvoiceNumberToBeLoggedAsUpdatedInvoice & ") updated successfully."
                End If

                isInvoiceAdded = True


                ' Records the source invoice ID and number together with the QuickBooks invoice
                ' number and transaction ID.
                AddInvDetToExportedInvoiceList(InvoiceRow("InvoiceID"), InvoiceRow("InvoiceNumber"), sQBInvoiceNum, msInvTxnID)

                RaiseEvent WriteLog(sLogMessage)
            ElseIf Response.StatusCode = 3140 AndAlso (String.Equals(Response.StatusMessage.Trim.ToUpper, NocalTaxableErrorMsgForLine.Trim.ToUpper) OrElse String.Equals(Response.StatusMessage.Trim.ToUpper, NocalTaxableErrorMsgForItemLineSalesTax.Trim.ToUpper)) Then
                MessageBox.Show("QB utility is unable to export taxable invoices to QB, since tax settings are off for this QB company file." & vbNewLine & "Please turn it on in order to export taxable invoices in QB." & vbNewLine & "(To turn it on Goto QB -> Edit -> Preferences… -> Sales Tax -> Company Preferences menu option).", "QuickBooks", MessageBoxButtons.OK, MessageBoxIcon.Error)
                isInvoiceAdded = False
                RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & Response.StatusMessage, "AddInvoice")
            Else
                ' Any other status returns False and passes the QuickBooks status message to
                ' Errors.
                isInvoiceAdded = False ' reset flag so we do not log this one for export

                RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & Response.StatusMessage, "UpdateInvoice")

            End If

        Catch ex As Exception
            isInvoiceAdded = False ' reset flag so we do not log this one for export
            ' Any exception from lookups, conversions or the session ends here, and the function
            ' returns False.
            RaiseEvent Errors("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & ex.Message, "UpdateInvoice")


        End Try

        Return isInvoiceAdded

    End Function

End Class
