' Sends invoice payments to QuickBooks through QBFC receive-payment requests: it adds a payment,
' modifies one, deletes one or a whole view of them, and looks one up to compare it with its local
' DataRow. Every method reuses the class's shared MsgRq, sessMgr, responseMsgSet and Response
' fields and clears MsgRq before building its request, so calls must not run at the same time. A
' modify needs the EditSequence that IsPaymentDetailsFound reads back from QuickBooks. Success and
' failure come back as a Boolean. Errors go out through the Errors event or
' AddPaymentFailedDetails, and successful adds and updates are written to WriteLog and the report
' file.
Imports System.Collections.Generic
Imports System.Data.OleDb

Imports QBFC7Lib
Imports Microsoft.Office.Interop

Partial Public Class clsQuickBooks

#Region "Public Data Members"

#End Region

    ''' <summary>
    ''' Builds one ReceivePaymentAdd request for the customer and applies its full amount to the
    ''' invoice with TxnID InvTxnID. A null or zero payAmount sends nothing and returns False,
    ''' because bRetValue keeps its initial value and no error or failure record is raised.
    ''' </summary>
    Public Function AddPaymentDetails(ByVal InvTxnID As String, ByVal InvoiceNo As String, ByVal CustomerListID As String, ByVal InvPaymentRow As DataRow) As Boolean
        Dim bRetValue As Boolean = False

        'Use this object for Header level details, Object variables
        Dim AppliedToTxn As IAppliedToTxnAdd

        Dim sInvPayTxnID As String = Nothing

        ' With payment export turned off in settings, the method reports success without
        ' contacting QuickBooks.
        If My.Settings.ExportPayments = False Then
            bRetValue = True
            Return bRetValue
        End If

        Try
            ' The comparison with 0 is late-bound on the row's Object value, so a non-numeric
            ' payAmount throws here and ends in the Catch.
            If (Not (InvPaymentRow.IsNull("payAmount")) AndAlso Not (InvPaymentRow("payAmount") = 0)) Then


                ' MsgRq is shared across calls, so old requests must be cleared or they would be
                ' sent again with this one.
                MsgRq.ClearRequests()
                MsgRq.Attributes.OnError = ENRqOnError.roeStop

                Dim ReceivePaymentAddRq As IReceivePaymentAdd = MsgRq.AppendReceivePaymentAddRq()
                'Set field value for CustomerRef
                ReceivePaymentAddRq.CustomerRef.ListID.SetValue(CustomerListID)

                ' CType to Date throws on a null payDate, which sends control to the Catch and
                ' returns False.
                ReceivePaymentAddRq.TxnDate.SetValue(CType(InvPaymentRow("payDate"), Date))

                'Set field value for RefNumber
                If Not (InvPaymentRow.IsNull("payCheckNumber")) AndAlso Not (String.IsNullOrEmpty(InvPaymentRow("payCheckNumber"))) Then
                    ReceivePaymentAddRq.RefNumber.SetValue(InvPaymentRow("payCheckNumber"))
                End If

                ' The payment method is set only when msPaymentMethodCheckID is neither Nothing
                ' nor blank; otherwise the field is left unset.
                If Not (msPaymentMethodCheckID) Is Nothing Then
                    If Not (msPaymentMethodCheckID.Trim() = "") Then
                        ReceivePaymentAddRq.PaymentMethodRef.ListID.SetValue(msPaymentMethodCheckID)
                    End If
                End If

                ' The same two-decimal rounding is used for TotalAmount and the applied amount, so
                ' the whole payment lands on this one invoice, e.g. 125.456 becomes 125.46 in both
                ' places.
                ReceivePaymentAddRq.TotalAmount.SetValue(Math.Round(InvPaymentRow("payAmount"), 2))

                'Use this code for Header level details
                'Set field values for IAppliedToTxnAdd
                AppliedToTxn = ReceivePaymentAddRq.ORApplyPayment.AppliedToTxnAddList.Append()
                AppliedToTxn.TxnID.SetValue(InvTxnID)

                AppliedToTxn.PaymentAmount.SetValue(Math.Round(InvPaymentRow("payAmount"), 2))

                ' Only one request is in the set, so the last response in the list is the response
                ' to it.
                responseMsgSet = sessMgr.DoRequests(MsgRq)

                'Set the response list to loop through based on the response from QuickBooks
                Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

                ' On OK the returned TxnID is stored with PayID and InvoiceID. A null PayID or
                ' InvoiceID makes CInt throw, and the Catch then returns False even though
                ' QuickBooks has already accepted the payment.
                If Response.StatusCode = ENQBStatusCode.qbsOK Then
                    bRetValue = True
                    Dim InvPayTxnRet As IReceivePaymentRet = Response.Detail
                    sInvPayTxnID = InvPayTxnRet.TxnID.GetValue()

                    'Add exported payment details into list (mtblExPayList)
                    AddPayDetToExportedPaymentList(CInt(InvPaymentRow("PayID")), CInt(InvPaymentRow("InvoiceID")), InvoiceNo, sInvPayTxnID)

                    InvPayTxnRet = Nothing
                Else
                    ' A rejected request records the QuickBooks status message, with an empty
                    ' check number when the column is null.
                    bRetValue = False

                    'add failed payment importing details to datatable
                    If InvPaymentRow.IsNull("payCheckNumber") Then
                        AddPaymentFailedDetails(InvoiceNo, InvPaymentRow("payDate").ToString(), "", InvPaymentRow("payAmount"), Response.StatusMessage)
                    Else
                        AddPaymentFailedDetails(InvoiceNo, InvPaymentRow("payDate").ToString(), InvPaymentRow("payCheckNumber").ToString(), InvPaymentRow("payAmount"), Response.StatusMessage)
                    End If

                End If
            End If

            ' Both branches write the same report line. When payCheckNumber is null, VB
            ' concatenation turns the DBNull into empty text, so the line keeps the "Check No.:"
            ' label with no value.
            If (bRetValue = True) Then
                'write successful detail into log file
                If InvPaymentRow.IsNull("payCheckNumber") Then
                    RaiseEvent WriteLog("Invoice payment details...Date: " & InvPaymentRow("payDate").ToString & "," & General.Tab & "Amount: " & InvPaymentRow("payAmount") & General.Tab & " saved successfully.")
                    General.WriteReportFile("Date: " & InvPaymentRow("payDate").ToString & "," & General.Tab & "Check No.: " & InvPaymentRow("payCheckNumber") & "," & General.Tab & "Amount: " & InvPaymentRow("payAmount"))
                Else
                    RaiseEvent WriteLog("Invoice payment details...Date: " & InvPaymentRow("payDate").ToString & "," & General.Tab & "Check No.: " & InvPaymentRow("payCheckNumber") & "," & General.Tab & "Amount: " & InvPaymentRow("payAmount") & General.Tab & " saved successfully.")
                    General.WriteReportFile("Date: " & InvPaymentRow("payDate").ToString & "," & General.Tab & "Check No.: " & InvPaymentRow("payCheckNumber") & "," & General.Tab & "Amount: " & InvPaymentRow("payAmount"))
                End If

            End If

        Catch ex As Exception
            ' Any exception, whether from row conversions or the QBFC calls, becomes a False
            ' result and an Errors event naming the invoice.
            bRetValue = False
            RaiseEvent Errors("While exporting invoice payment details..." + General.NewLineWithTab() + ex.Message + General.NewLineWithTab + "For Invoice No.: " + InvoiceNo, "AddPaymentDetails")

        End Try
        Return bRetValue

    End Function

    ''' <summary>
    ''' Deletes the QuickBooks payment of each row in the view, sending one TxnDel request per row.
    ''' A Nothing or empty view returns True. Rows with a null QBTxnID are skipped, so a view made
    ''' only of such rows returns False. The first failure stops the loop, and deletions already
    ''' sent stay done.
    ''' </summary>
    Public Overloads Function DelPaymentDetails(ByVal InvoiceNo As String, ByVal InvPayment As DataView) As Boolean
        Dim bRetValue As Boolean = False

        Dim CurPayRow As DataRow

        Dim iCounter As Integer

        ''Use This object for Iterator Add
        Dim TxnDel As ITxnDel

        Try

            'If No payments to delete then return true and exit function
            If Not (InvPayment Is Nothing) Then
                If (InvPayment.Count > 0) Then
                    'Create ReceivePayment delete request for each payment
                    For iCounter = 0 To InvPayment.Count - 1
                        CurPayRow = InvPayment.Item(iCounter).Row
                        If Not (CurPayRow.IsNull("QBTxnID")) Then
                            MsgRq.ClearRequests()
                            'Set the OnError enumeration value for the message set request.
                            MsgRq.Attributes.OnError = ENRqOnError.roeStop

                            TxnDel = MsgRq.AppendTxnDelRq()

                            'Set field value for TxnDelType can be set with enumeration ENTxnDelType or with string value
                            TxnDel.TxnDelType.SetValue(ENTxnDelType.tdtReceivePayment)

                            'Set field value for TxnID
                            TxnDel.TxnID.SetValue(CurPayRow("QBTxnID").ToString().Trim())

                            ' When DoRequests fails with exactly this message, the request is sent
                            ' once more, and a second failure goes to the outer Catch. Any other
                            ' exception is thrown on at once.
                            Try
                                responseMsgSet = sessMgr.DoRequests(MsgRq)
                            Catch ex As Exception
                                If ex.Message = "Problem communicating with QuickBooks Online Edition" Then
                                    responseMsgSet = sessMgr.DoRequests(MsgRq)
                                Else
                                    Throw ex
                                End If
                            End Try

                            'Set the response list to loop through based on the response from QuickBooks
                            Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

                            ' Status code 3120 is accepted the same as OK.
                            If Response.StatusCode = ENQBStatusCode.qbsOK Then
                                bRetValue = True
                            ElseIf (Response.StatusCode = 3120) Then
                                bRetValue = True
                            Else
                                ' Exit For means later rows are never attempted once one deletion
                                ' is refused.
                                RaiseEvent Errors("While deletion invoice payments for invoice no. '" + InvoiceNo + "'" + General.NewLineWithTab() + Response.StatusMessage, "DelPaymentDetails")
                                bRetValue = False
                                Exit For
                            End If
                        End If
                    Next
                Else
                    bRetValue = True
                End If
            Else
                bRetValue = True
            End If

        Catch ex As Exception
            RaiseEvent Errors("While deleting invoice payments for invoice no. '" + InvoiceNo + "'" + General.NewLineWithTab() + ex.Message, "DelPaymentDetails")
            bRetValue = False
        End Try
        Return bRetValue

    End Function

    ''' <summary>
    ''' Deletes the single payment in the row the same way as the view overload. A null QBTxnID
    ''' returns False without sending anything. A refused deletion is recorded through
    ''' AddPaymentFailedDetails instead of the Errors event.
    ''' </summary>
    Public Overloads Function DelPaymentDetails(ByVal InvoiceNo As String, ByVal InvPaymentRow As DataRow) As Boolean
        Dim bRetValue As Boolean = False

        ''Use This object for Iterator Add
        Dim TxnDel As ITxnDel

        Try
            If Not (InvPaymentRow.IsNull("QBTxnID")) Then
                MsgRq.ClearRequests()
                'Set the OnError enumeration value for the message set request.
                MsgRq.Attributes.OnError = ENRqOnError.roeStop

                TxnDel = MsgRq.AppendTxnDelRq()

                'Set field value for TxnDelType can be set with enumeration ENTxnDelType or with string value
                TxnDel.TxnDelType.SetValue(ENTxnDelType.tdtReceivePayment)

                'Set field value for TxnID
                TxnDel.TxnID.SetValue(InvPaymentRow("QBTxnID").ToString().Trim())

                Try
                    responseMsgSet = sessMgr.DoRequests(MsgRq)
                Catch ex As Exception
                    If ex.Message = "Problem communicating with QuickBooks Online Edition" Then
                        responseMsgSet = sessMgr.DoRequests(MsgRq)
                    Else
                        Throw ex
                    End If
                End Try

                'Set the response list to loop through based on the response from QuickBooks
                Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

                If Response.StatusCode = ENQBStatusCode.qbsOK Then
                    bRetValue = True
                ElseIf (Response.StatusCode = 3120) Then
                    bRetValue = True
                Else
                    'add failed payment importing details to datatable
                    If InvPaymentRow.IsNull("payCheckNumber") Then
                        AddPaymentFailedDetails(InvoiceNo, InvPaymentRow("payDate").ToString(), "", InvPaymentRow("payAmount"), Response.StatusMessage)
                    Else
                        AddPaymentFailedDetails(InvoiceNo, InvPaymentRow("payDate").ToString(), InvPaymentRow("payCheckNumber").ToString(), InvPaymentRow("payAmount"), Response.StatusMessage)
                    End If

                    bRetValue = False
                End If
            End If

        Catch ex As Exception
            RaiseEvent Errors("While deleting invoice payments for invoice no. '" + InvoiceNo + "'" + General.NewLineWithTab() + ex.Message, "DelPaymentDetails")
            bRetValue = False
        End Try
        Return bRetValue

    End Function

    ''' <summary>
    ''' Looks up the stored payment by its QBTxnID. It returns True when QuickBooks has that TxnID.
    ''' IsEqual tells whether date, check number and amount still match. EditSequence returns the
    ''' value UpdatePaymentDetails needs.
    ''' </summary>
    Public Function IsPaymentDetailsFound(ByVal InvPaymentRow As DataRow, ByRef IsEqual As Boolean, ByRef EditSequence As String) As Boolean

        Dim bFound As Boolean = False
        Dim iTxnCount As Integer = 0
        Dim bDateEqual As Boolean = False
        Dim bRefNoEqual As Boolean = False
        Dim bAmntEqual As Boolean = False

        Dim sList_RefNo As String = ""
        Dim sList_TxnDate As String = ""
        Dim sVault_RefNo As String
        Dim sVault_TxnDate As String
        Dim dblList_Amount As Double
        Dim dblVault_Amount As Double


        Dim sTxnID As String
        ' Concatenating with "" turns a null QBTxnID into empty text, so the query is still sent
        ' with an empty TxnID.
        sTxnID = InvPaymentRow("QBTxnID") & ""

        ' The ByRef outputs are reset first, so a not-found or error result leaves IsEqual False
        ' and EditSequence Nothing.
        IsEqual = False
        EditSequence = Nothing

        Dim InvPayQ As IReceivePaymentQuery
        Dim ReceivePaymentRetList As IReceivePaymentRetList

        ' This method has no outer Try, so exceptions from DoRequests or the casts below reach the
        ' caller. It also leaves OnError as the last method set it.
        MsgRq.ClearRequests()
        InvPayQ = MsgRq.AppendReceivePaymentQueryRq()

        'Add the TxnID to the TxnIDList field
        InvPayQ.ORTxnQuery.TxnIDList.Add(sTxnID)

        'Do the request and get the response message set object
        responseMsgSet = sessMgr.DoRequests(MsgRq)

        'Set the response list to loop through based on the response from QuickBooks
        Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

        If Response.StatusCode = ENQBStatusCode.qbsOK Then
            ReceivePaymentRetList = Response.Detail

            If Not (ReceivePaymentRetList Is Nothing) Then

                For iTxnCount = 0 To ReceivePaymentRetList.Count - 1

                    ' TxnIDs are compared trimmed and case-insensitively. Both branches further
                    ' down Exit For, so only the first matching return is examined.
                    If (ReceivePaymentRetList.GetAt(iTxnCount).TxnID.GetValue().ToUpper().Trim() = sTxnID.ToUpper().Trim()) Then
                        bFound = True
                        Try
                            ' Each field is read inside its own Try, so a value QuickBooks left
                            ' out becomes Nothing, empty or 0 instead of aborting the comparison.
                            EditSequence = ReceivePaymentRetList.GetAt(iTxnCount).EditSequence.GetValue() + ""
                        Catch exRefNo As Exception
                            EditSequence = Nothing
                        End Try

                        Try
                            sList_TxnDate = ReceivePaymentRetList.GetAt(iTxnCount).TxnDate.GetValue().ToString()
                        Catch ex As Exception
                            sList_TxnDate = ""
                        End Try

                        Try
                            sList_RefNo = ReceivePaymentRetList.GetAt(iTxnCount).RefNumber.GetValue() + ""
                        Catch exRefNo As Exception
                            sList_RefNo = ""
                        End Try

                        Try
                            ' The amount goes through text and Val, which reads only an
                            ' invariant-style number. Unreadable text gives 0.
                            dblList_Amount = Val((ReceivePaymentRetList.GetAt(iTxnCount).TotalAmount.GetValue()) & "")
                        Catch exAmt As Exception
                            dblList_Amount = 0
                        End Try

                        ' The local values get the same null defaults as the QuickBooks side:
                        ' empty text for date and check number, 0 for amount.
                        If (InvPaymentRow.IsNull("payDate")) Then
                            sVault_TxnDate = ""
                        Else
                            sVault_TxnDate = CStr(InvPaymentRow("payDate"))
                        End If

                        If (InvPaymentRow.IsNull("payCheckNumber")) Then
                            sVault_RefNo = ""
                        Else
                            sVault_RefNo = CStr(InvPaymentRow("payCheckNumber"))
                        End If

                        If (InvPaymentRow.IsNull("payAmount")) Then
                            dblVault_Amount = 0
                        Else
                            dblVault_Amount = CDbl(InvPaymentRow("payAmount"))
                        End If

                        Try

                            ' Both dates empty counts as equal. If only one is empty, CDate("")
                            ' throws and the Catch leaves them unequal. Otherwise the dates are
                            ' compared by day, so 5 March at 10:00 and 5 March at 00:00 match.
                            If (String.IsNullOrEmpty(sVault_TxnDate) And String.IsNullOrEmpty(sList_TxnDate)) Then
                                bDateEqual = True
                            Else
                                If (DateDiff(DateInterval.Day, CDate(sVault_TxnDate), CDate(sList_TxnDate), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = 0) Then
                                    bDateEqual = True
                                End If
                            End If

                        Catch exDate As Exception
                            bDateEqual = False
                        End Try

                        ' Check numbers match when both are empty or when they are equal after
                        ' trimming and upper-casing, e.g. " ab12" and "AB12".
                        If (String.IsNullOrEmpty(sVault_RefNo) And String.IsNullOrEmpty(sList_RefNo)) Then
                            bRefNoEqual = True
                        Else
                            If (sVault_RefNo.Trim().ToUpper() = sList_RefNo.Trim().ToUpper()) Then
                                bRefNoEqual = True
                            End If
                        End If

                        Dim dblPayAmountDiff As Double
                        ' Rounding the difference to cents absorbs floating-point noise, e.g.
                        ' 50.004 locally against 50.00 in QuickBooks gives Round(0.004, 2) = 0 and
                        ' counts as equal.
                        dblPayAmountDiff = Math.Round(dblVault_Amount - dblList_Amount, 2)

                        If dblPayAmountDiff = 0 Then
                            bAmntEqual = True
                        End If

                        ' IsEqual becomes True only when all three checks pass.
                        If (bDateEqual And bRefNoEqual And bAmntEqual) = True Then
                            IsEqual = True

                            Exit For
                        Else
                            Exit For
                        End If

                    End If
                Next

            End If

        ElseIf (Response.StatusCode = ENQBStatusCode.qbsNotFound) Then

            ' NotFound is an expected answer and raises no error.
            bFound = False

        Else
            ' Other statuses raise Errors unless their severity is a warning. In both cases the
            ' method returns not found.
            If (Response.StatusSeverity.ToUpper() <> "WARN") Then
                RaiseEvent Errors("While getting edit sequence of invoice payment details..." + General.NewLineWithTab() + Response.StatusMessage, "IsPaymentDetailsFound")
            End If
            bFound = False
        End If
        Return bFound

    End Function

    ''' <summary>
    ''' Sends a ReceivePaymentMod for the row's QBTxnID, using the EditSequence read earlier, and
    ''' reapplies the full amount to invoice InvTxnID. A null or zero payAmount returns False
    ''' without a request. A null QBTxnID makes CStr throw, which is caught and returns False.
    ''' </summary>
    Public Function UpdatePaymentDetails(ByVal InvTxnID As String, ByVal InvoiceNo As String, ByVal CustomerListID As String, ByVal InvPaymentRow As DataRow, ByVal EditSequence As String) As Boolean
        Dim bRetValue As Boolean = False

        'Use this object for Header level details, Object variables
        Dim AppliedToTxnMod As IAppliedToTxnMod

        Dim sPayTxnID As String = Nothing

        Try
            If (Not (InvPaymentRow.IsNull("payAmount")) AndAlso Not (InvPaymentRow("payAmount") = 0)) Then


                MsgRq.ClearRequests()
                MsgRq.Attributes.OnError = ENRqOnError.roeStop

                Dim ReceivePaymentModRq As IReceivePaymentMod = MsgRq.AppendReceivePaymentModRq()

                ReceivePaymentModRq.TxnID.SetValue(CStr(InvPaymentRow("QBTxnID")))
                ' QuickBooks checks EditSequence against its current value, so a value read before
                ' another change makes the modify come back with a non-OK status.
                ReceivePaymentModRq.EditSequence.SetValue(EditSequence)

                'Set field value for CustomerRef
                ReceivePaymentModRq.CustomerRef.ListID.SetValue(CustomerListID)

                ReceivePaymentModRq.TxnDate.SetValue(CDate(InvPaymentRow("payDate")))

                'Set field value for RefNumber
                If Not (InvPaymentRow.IsNull("payCheckNumber")) Then
                    ' Unlike the add, only a null check number is skipped here, so an empty string
                    ' is still sent as RefNumber.
                    ReceivePaymentModRq.RefNumber.SetValue(InvPaymentRow("payCheckNumber"))
                End If

                If Not (msPaymentMethodCheckID) Is Nothing Then
                    If Not (msPaymentMethodCheckID.Trim() = "") Then
                        ReceivePaymentModRq.PaymentMethodRef.ListID.SetValue(msPaymentMethodCheckID)
                    End If
                End If

                ' TotalAmount and the single applied amount use the same rounded figure, as in
                ' AddPaymentDetails.
                ReceivePaymentModRq.TotalAmount.SetValue(Math.Round(InvPaymentRow("payAmount"), 2))

                'Use this code for Header level details
                'Set field values for IAppliedToTxnMod

                AppliedToTxnMod = ReceivePaymentModRq.AppliedToTxnModList.Append()
                AppliedToTxnMod.TxnID.SetValue(InvTxnID)

                AppliedToTxnMod.PaymentAmount.SetValue(Math.Round(InvPaymentRow("payAmount"), 2))

                responseMsgSet = sessMgr.DoRequests(MsgRq)

                'Set the response list to loop through based on the response from QuickBooks
                Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

                ' The TxnID returned by the modify is recorded in the exported list just as after
                ' an add, and the same CInt conversions on PayID and InvoiceID apply.
                If Response.StatusCode = ENQBStatusCode.qbsOK Then
                    bRetValue = True
                    Dim InvPayTxnRet As IReceivePaymentRet = Response.Detail
                    sPayTxnID = InvPayTxnRet.TxnID.GetValue()

                    'Add exported payment details into list (mtblExPayList)
                    AddPayDetToExportedPaymentList(CInt(InvPaymentRow("PayID")), CInt(InvPaymentRow("InvoiceID")), InvoiceNo, sPayTxnID)

                    InvPayTxnRet = Nothing
                Else
                    ' A rejected modify is recorded with its status message in the same way as a
                    ' rejected add.
                    bRetValue = False

                    'add failed payment importing details to datatable
                    If InvPaymentRow.IsNull("payCheckNumber") Then
                        AddPaymentFailedDetails(InvoiceNo, InvPaymentRow("payDate").ToString(), "", InvPaymentRow("payAmount"), Response.StatusMessage)
                    Else
                        AddPaymentFailedDetails(InvoiceNo, InvPaymentRow("payDate").ToString(), InvPaymentRow("payCheckNumber").ToString(), InvPaymentRow("payAmount"), Response.StatusMessage)
                    End If
                End If
            End If

            ' Success logging matches AddPaymentDetails, but the log text says "updated".
            If (bRetValue = True) Then
                'write successful detail into log file
                If InvPaymentRow.IsNull("payCheckNumber") Then
                    RaiseEvent WriteLog("Invoice payment details...Date: " & InvPaymentRow("payDate").ToString & "," & General.Tab & "Amount: " & InvPaymentRow("payAmount") & General.Tab & " updated successfully.")
                    General.WriteReportFile("Date: " & InvPaymentRow("payDate").ToString & "," & General.Tab & "Check No.: " & InvPaymentRow("payCheckNumber") & "," & General.Tab & "Amount: " & InvPaymentRow("payAmount"))
                Else
                    RaiseEvent WriteLog("Invoice payment details...Date: " & InvPaymentRow("payDate").ToString & "," & General.Tab & "Check No.: " & InvPaymentRow("payCheckNumber") & "," & General.Tab & "Amount: " & InvPaymentRow("payAmount") & General.Tab & " updated successfully.")
                    General.WriteReportFile("Date: " & InvPaymentRow("payDate").ToString & "," & General.Tab & "Check No.: " & InvPaymentRow("payCheckNumber") & "," & General.Tab & "Amount: " & InvPaymentRow("payAmount"))
                End If

            End If

        Catch ex As Exception
            ' Exceptions are reported under the name UpdatePaymentDetails so they can be told
            ' apart from add failures.
            bRetValue = False
            RaiseEvent Errors("While exporting invoice payment details..." + General.NewLineWithTab() + ex.Message + General.NewLineWithTab + "For Invoice No.: " + InvoiceNo, "UpdatePaymentDetails")
        End Try
        Return bRetValue

    End Function

End Class
