' Exports payout bills, with an optional check payment, to the accounting company file through a
' QBFC request set. It also deletes bills and bill payments, finds or adds ship methods, and
' collects records of exported items in ArrayLists that are later turned into DataSets. Every
' request method clears the shared MsgRq, appends one request with stop-on-error, sends it through
' sessMgr and reads the last response into the shared Response field, so these calls must run one
' at a time. Results reach the caller through the WriteLog and Errors events and through fields
' such as msBillTxnID, msPaymentBillTxnID and msShipViaListID. The Add...List helpers create their
' ArrayList on first use and append, and the Get... methods flatten a list into a single-table
' DataSet, which is empty when nothing was recorded.
Imports Microsoft.Office.Interop
Imports System.Collections.Generic

Partial Public Class clsQuickBooks
#Region "Payout Bills TA"

    ''' <summary>
    ''' Resolves the payee's vendor ListID, adds a bill with one expense line, and, when PaidDate is
    ''' present, adds a check payment applied to that bill. Returns True only if the bill was added
    ''' and any payment that was attempted also succeeded; every failure is reported through Errors
    ''' and returns False rather than throwing.
    ''' </summary>
    Public Function AddPayoutBill(ByVal drPayoutBillDetails As DataGridViewRow, ByVal AccountRef As String, ByVal BankAccountRef As String) As Boolean
        'Arguments:  PayoutID, UserID (Agent), QBListID, PaidDate, CheckNumber, PayoutAmount
        Dim sVendListID, sMemo As String
        Dim sNote As String = ""
        Dim bBillExported As Boolean = False
        Dim bNewVendor As Boolean = False

        ' Reset before any work so a failure on this row leaves Nothing rather than IDs from the
        ' previous row; AddPayoutBillsToExportedBillList reads both fields.
        msBillTxnID = Nothing
        msPaymentBillTxnID = Nothing

        Try

            ' The first and last names are joined with no separator, e.g. "Ann" and "Lee" give
            ' "AnnLee", and that joined text is the vendor name used for lookup, for the mapping
            ' dialog and for AddVendor.
            If ((Not drPayoutBillDetails.Cells("UserFName").Value Is Nothing) OrElse _
                                (Not drPayoutBillDetails.Cells("UserFName").Value = "")) Then

                sNote &= drPayoutBillDetails.Cells("UserFName").Value

            End If
            If ((Not drPayoutBillDetails.Cells("UserLName").Value Is Nothing) OrElse _
                                    (Not drPayoutBillDetails.Cells("UserLName").Value = "")) Then

                sNote &= drPayoutBillDetails.Cells("UserLName").Value

            End If

            ' A DBNull or empty QBListID, or one that IsVendorFound rejects for this name, sends
            ' the row through the mapping dialog; OrElse short-circuits, so DBNull is never
            ' compared with "".
            If IsDBNull(drPayoutBillDetails.Cells("QBListID").Value) OrElse _
                    drPayoutBillDetails.Cells("QBListID").Value = "" Then
                bNewVendor = True
            ElseIf Not IsVendorFound(sNote, CStr(drPayoutBillDetails.Cells("QBListID").Value)) Then
                bNewVendor = True
            End If


            If bNewVendor Then
                ' The dialog is modal and has three outcomes: cancelled aborts with an Errors
                ' event; mapped takes the chosen QBVendorId; added reuses a vendor already found
                ' by name, or creates it.
                Dim objfrmVendorMapping As New frmVendorMapping(Me)
                objfrmVendorMapping.FTracVendorName = sNote
                objfrmVendorMapping.ShowDialog()
                If objfrmVendorMapping.IsVendorCancelled Then
                    RaiseEvent Errors("User has cancelled to add Vendor '" & sNote & "'", "AddVendor")
                    Return False
                Else
                    If objfrmVendorMapping.IsVendorMapped Then
                        sVendListID = objfrmVendorMapping.QBVendorId
                    ElseIf objfrmVendorMapping.IsVendorAdded Then
                        If IsVendorFound(sNote) Then
                            ' Relies on msVendorTxnID as left by the IsVendorFound call just made.
                            sVendListID = msVendorTxnID
                        Else
                            msVendorTxnID = AddVendor(sNote)
                            ' AddVendor reports its own failure by returning Nothing; this method
                            ' then returns False without raising another event.
                            If msVendorTxnID = Nothing Then
                                Return False
                            Else
                                sVendListID = msVendorTxnID
                            End If
                        End If

                    End If
                End If

                ' A non-blank ID is both stored through AddVendorListToGrip and announced with
                ' VenderMapped, keyed by the payout's UserID, so the mapping can be reused for
                ' later rows.
                If Not sVendListID Is Nothing Then
                    If Not sVendListID.Trim = "" Then
                        AddVendorListToGrip(CInt(drPayoutBillDetails.Cells("UserID").Value), sVendListID)
                        RaiseEvent VenderMapped(CInt(drPayoutBillDetails.Cells("UserID").Value), sVendListID)
                    End If
                End If
            Else
                sVendListID = drPayoutBillDetails.Cells("QBListID").Value
            End If

            ' The PayoutID becomes the bill's RefNumber, which ties the bill to the payout.
            Dim sRefNo As String = drPayoutBillDetails.Cells("PayoutID").Value


            MsgRq.ClearRequests()

            ' With stop-on-error and a single appended request, the last entry in the response
            ' list is the response to this bill.
            MsgRq.Attributes.OnError = QBFC7Lib.ENRqOnError.roeStop

            Dim oBillAdd As QBFC7Lib.IBillAdd
            oBillAdd = MsgRq.AppendBillAddRq


            oBillAdd.VendorRef.ListID.SetValue(sVendListID)

            ' TxnDate is set only when PaidDate holds a value; otherwise it is left unset in the
            ' request.
            If Not IsDBNull(drPayoutBillDetails.Cells("PaidDate").Value) Then
                oBillAdd.TxnDate.SetValue(CDate(drPayoutBillDetails.Cells("PaidDate").Value))
            End If
            oBillAdd.RefNumber.SetValue(sRefNo)

            Dim oExpenseLineAdd As QBFC7Lib.IExpenseLineAdd
            oExpenseLineAdd = oBillAdd.ExpenseLineAddList.Append
            oExpenseLineAdd.AccountRef.ListID.SetValue(AccountRef)
            ' The amount is rounded to two decimals, e.g. 123.456 becomes 123.46. Math.Round
            ' defaults to round-half-to-even, so 0.125 becomes 0.12. The payment below rounds the
            ' same value the same way, so the two amounts match.
            oExpenseLineAdd.Amount.SetValue(CDbl(System.Math.Round(drPayoutBillDetails.Cells("PayoutAmount").Value, 2)))
            oExpenseLineAdd.Memo.SetValue(sMemo)

            responseMsgSet = sessMgr.DoRequests(MsgRq)

            Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

            If Response.StatusCode = QBFC7Lib.ENQBStatusCode.qbsOK Then

                Dim oBillRet As QBFC7Lib.IBillRet
                oBillRet = Response.Detail

                ' A successful status with no detail leaves through Exit Try: it returns False
                ' with no Errors event, and nothing is recorded.
                If oBillRet Is Nothing Then
                    Exit Try
                End If

                ' Kept in a field so that the payment request can apply to this bill and the
                ' exported-list record can include it.
                msBillTxnID = oBillRet.TxnID.GetValue


                RaiseEvent WriteLog("Payout Bill '" & drPayoutBillDetails.Cells("PayoutID").Value & "' added successfully.")

                bBillExported = True

                'Payment
                If Not IsDBNull(drPayoutBillDetails.Cells("PaidDate").Value) Then

                    Dim oPayBill As QBFC7Lib.IBillPaymentCheckAdd


                    ' MsgRq still holds the bill request, so it must be cleared first; otherwise
                    ' the next DoRequests would send the bill again with the payment.
                    MsgRq.ClearRequests()
                    MsgRq.Attributes.OnError = QBFC7Lib.ENRqOnError.roeStop


                    oPayBill = MsgRq.AppendBillPaymentCheckAddRq

                    oPayBill.PayeeEntityRef.ListID.SetValue(sVendListID)
                    oPayBill.TxnDate.SetValue(CDate(drPayoutBillDetails.Cells("PaidDate").Value))
                    oPayBill.BankAccountRef.ListID.SetValue(BankAccountRef)

                    ' A non-empty CheckNumber becomes the check's RefNumber. A missing or blank
                    ' one is explicitly set empty.
                    If Not drPayoutBillDetails.Cells("CheckNumber").Value Is Nothing AndAlso drPayoutBillDetails.Cells("CheckNumber").Value.ToString() <> "" Then
                        oPayBill.ORCheckPrint.RefNumber.SetValue(drPayoutBillDetails.Cells("CheckNumber").Value)
                    Else
                        oPayBill.ORCheckPrint.RefNumber.SetEmpty()
                    End If


                    Dim oAppliedToTxnAdd As QBFC7Lib.IAppliedToTxnAdd
                    oAppliedToTxnAdd = oPayBill.AppliedToTxnAddList.Append

                    ' Applying the payment to the new bill's TxnID is what marks that bill as
                    ' paid. It cannot happen before the bill response has been read.
                    oAppliedToTxnAdd.TxnID.SetValue(msBillTxnID)

                    oAppliedToTxnAdd.PaymentAmount.SetValue(System.Math.Round(drPayoutBillDetails.Cells("PayoutAmount").Value, 2))


                    responseMsgSet = sessMgr.DoRequests(MsgRq)

                    Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

                    If Response.StatusCode = QBFC7Lib.ENQBStatusCode.qbsOK Then
                        Dim oPayBillRet As QBFC7Lib.IBillPaymentCheckRet
                        oPayBillRet = Response.Detail

                        ' A successful payment with no detail still counts as success, but
                        ' msPaymentBillTxnID stays Nothing.
                        If Not oPayBillRet Is Nothing Then
                            msPaymentBillTxnID = oPayBillRet.TxnID.GetValue
                        End If

                        RaiseEvent WriteLog("Payout Bill Payment '" & drPayoutBillDetails.Cells("PayoutID").Value & "' added successfully.")
                    Else
                        ' The bill has already been added at this point, yet the method returns
                        ' False because the payment failed.
                        bBillExported = False
                        RaiseEvent Errors("While adding bill payment '" & drPayoutBillDetails.Cells("PayoutID").Value & "'..." & Response.StatusMessage, "AddPayoutBill")
                    End If
                End If

                ' Runs whenever the bill was added, whether the payment succeeded, failed or was
                ' skipped. The payment TxnID is Nothing in the last two cases.
                AddPayoutBillsToExportedBillList(CInt(drPayoutBillDetails.Cells("PayoutID").Value), msBillTxnID, msPaymentBillTxnID)

            Else
                bBillExported = False
                RaiseEvent Errors("While exporting payout Bill '" & drPayoutBillDetails.Cells("PayoutID").Value & "'..." & Response.StatusMessage, "AddPayoutBill")
            End If

        Catch ex As Exception
            ' Any exception, including one from the vendor dialog or from AddVendor, ends up here.
            ' The row is reported through Errors using its PayoutID.
            bBillExported = False
            RaiseEvent Errors("While exporting payout Bill '" & drPayoutBillDetails.Cells("PayoutID").Value & "'..." & ex.Message, "AddPayoutBill")
        End Try

        Return bBillExported

    End Function
    Private Function AddPayoutBill()

    End Function
    ''' <summary>
    ''' Appends one record per call with no duplicate check. GetExportedBillList later outputs
    ''' ReportID under the LogID column.
    ''' </summary>
    Public Sub AddPayoutBillsToExportedBillList(ByVal PayoutID As Integer, ByVal QBTxnID As String, ByVal QBPayTxnID As String)

        Dim objBill As New clsBills
        objBill.ReportID = PayoutID
        objBill.QBTxnID = QBTxnID
        objBill.QBPayTxnID = QBPayTxnID

        If alAddedBillList Is Nothing Then
            alAddedBillList = New ArrayList
        End If
        alAddedBillList.Add(objBill)

    End Sub


    ''' <summary>
    ''' Uses the same list as the payout bills but sets no payment TxnID, so these records carry
    ''' only the bill TxnID.
    ''' </summary>
    Protected Sub AddBillsToExportedBillList(ByVal ReportID As Integer, ByVal QBInvTxnID As String)
        Dim objBill As New clsBills
        objBill.ReportID = ReportID
        objBill.QBTxnID = QBInvTxnID

        If alAddedBillList Is Nothing Then
            alAddedBillList = New ArrayList
        End If
        alAddedBillList.Add(objBill)

    End Sub

    ''' <summary>
    ''' Deletes one bill by TxnID and returns whether it succeeded. ReportID appears only in log and
    ''' error text. A Nothing BillTxnID fails at Trim, the outer Catch handles it, and the method
    ''' returns False.
    ''' </summary>
    Public Function DelBill(ByVal ReportID As String, ByVal BillTxnID As String)
        Dim bDel As Boolean = False
        Try

            MsgRq.ClearRequests()
            MsgRq.Attributes.OnError = QBFC7Lib.ENRqOnError.roeStop

            Dim oTxnDel As QBFC7Lib.ITxnDel
            oTxnDel = MsgRq.AppendTxnDelRq()

            oTxnDel.TxnDelType.SetValue(QBFC7Lib.ENTxnDelType.tdtBill)
            oTxnDel.TxnID.SetValue(BillTxnID.Trim)

            ' Retries once, only when the exception message matches this exact text. Any other
            ' exception, or a second failure, propagates to the outer Catch and gives False.
            Try
                responseMsgSet = sessMgr.DoRequests(MsgRq)
            Catch ex As Exception
                If ex.Message = "Problem communicating with QuickBooks Online Edition" Then
                    responseMsgSet = sessMgr.DoRequests(MsgRq)
                Else
                    Throw ex
                End If
            End Try


            Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

            If Response.StatusCode = QBFC7Lib.ENQBStatusCode.qbsOK Then 'success
                RaiseEvent WriteLog("Bill ID: " & ReportID & " deleted successfully.")
                bDel = True
            ElseIf Response.StatusCode = 3120 Then
                bDel = True
            Else
                RaiseEvent Errors("While deleting Bill ID: '" & ReportID & "'" & vbCrLf & Response.StatusMessage, "DelBill")

                bDel = False
            End If
        Catch ex As Exception
            RaiseEvent Errors("While deleting Bill ID: '" & ReportID & "'" & vbCrLf & ex.Message, "DelBill")
            bDel = False
        End Try
        Return bDel
    End Function

    ''' <summary>
    ''' Sends the same bill delete request as DelBill; only the log and error wording differ.
    ''' </summary>
    Public Function DelPayoutBill(ByVal ReportID As String, ByVal BillTxnID As String)
        Dim bDel As Boolean = False
        Try

            MsgRq.ClearRequests()
            MsgRq.Attributes.OnError = QBFC7Lib.ENRqOnError.roeStop

            Dim oTxnDel As QBFC7Lib.ITxnDel
            oTxnDel = MsgRq.AppendTxnDelRq()

            oTxnDel.TxnDelType.SetValue(QBFC7Lib.ENTxnDelType.tdtBill)
            oTxnDel.TxnID.SetValue(BillTxnID.Trim)

            Try
                responseMsgSet = sessMgr.DoRequests(MsgRq)
            Catch ex As Exception
                If ex.Message = "Problem communicating with QuickBooks Online Edition" Then
                    responseMsgSet = sessMgr.DoRequests(MsgRq)
                Else
                    Throw ex
                End If
            End Try


            Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

            If Response.StatusCode = QBFC7Lib.ENQBStatusCode.qbsOK Then 'success
                RaiseEvent WriteLog("Payout Bill ID: " & ReportID & " deleted successfully.")
                bDel = True
            ElseIf Response.StatusCode = 3120 Then
                bDel = True
            Else
                RaiseEvent Errors("While deleting Payout Bill ID: '" & ReportID & "'" & vbCrLf & Response.StatusMessage, "DelPayoutBill")

                bDel = False
            End If
        Catch ex As Exception
            RaiseEvent Errors("While deleting Payout Bill ID: '" & ReportID & "'" & vbCrLf & ex.Message, "DelPayoutBill")
            bDel = False
        End Try
        Return bDel
    End Function

    ''' <summary>
    ''' Follows the same pattern as DelBill but deletes a check bill payment, using the payment
    ''' TxnID instead of the bill TxnID.
    ''' </summary>
    Public Function DelBillPayment(ByVal ReportID As String, ByVal PaymentTxnID As String)
        Dim bDel As Boolean = False
        Try

            MsgRq.ClearRequests()
            MsgRq.Attributes.OnError = QBFC7Lib.ENRqOnError.roeStop

            Dim oTxnDel As QBFC7Lib.ITxnDel
            oTxnDel = MsgRq.AppendTxnDelRq()

            oTxnDel.TxnDelType.SetValue(QBFC7Lib.ENTxnDelType.tdtBillPaymentCheck)
            oTxnDel.TxnID.SetValue(PaymentTxnID.Trim)
            Try
                responseMsgSet = sessMgr.DoRequests(MsgRq)
            Catch ex As Exception
                If ex.Message = "Problem communicating with QuickBooks Online Edition" Then
                    responseMsgSet = sessMgr.DoRequests(MsgRq)
                Else
                    Throw ex
                End If
            End Try

            Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

            If Response.StatusCode = QBFC7Lib.ENQBStatusCode.qbsOK Then 'success
                RaiseEvent WriteLog("Bill Payment ID: " & ReportID & " deleted successfully.")
                bDel = True
            ElseIf Response.StatusCode = 3120 Then
                bDel = True
            Else
                RaiseEvent Errors("While deleting Paymet Bill ID: '" & ReportID & "'" & vbCrLf & Response.StatusMessage, "DelBillPayment")

                bDel = False
            End If
        Catch ex As Exception
            RaiseEvent Errors("While deleting Payout Bill ID: '" & ReportID & "'" & vbCrLf & ex.Message, "DelBillPayment")
            bDel = False
        End Try
        Return bDel
    End Function

    ''' <summary>
    ''' Turns alAddedBillList into a DataSet named "List" with one table of the same name. Columns
    ''' added without a type are String columns, so the IDs come back as text.
    ''' </summary>
    Public Function GetExportedBillList() As DataSet
        Dim dt As New DataTable("List")
        dt.Columns.Add("LogID")
        dt.Columns.Add("QBTxnID")
        dt.Columns.Add("QBPayTxnID")
        If Not alAddedBillList Is Nothing Then
            With alAddedBillList
                For i As Integer = 0 To .Count - 1
                    Dim dr As DataRow
                    Dim objBill As clsBills
                    objBill = .Item(i)
                    dr = dt.NewRow

                    dr("LogID") = objBill.ReportID
                    dr("QBTxnID") = objBill.QBTxnID
                    dr("QBPayTxnID") = objBill.QBPayTxnID

                    dt.Rows.Add(dr)
                Next
            End With
        End If
        Dim ds As New DataSet("List")
        ds.Tables.Add(dt)

        Return ds
    End Function
    ''' <summary>
    ''' Turns alQBVenderListIDs into rows where each vendor's UserID is stored under the AdjID
    ''' column next to its QB ListID.
    ''' </summary>
    Public Function GetVenderListDataSet() As DataSet
        Dim dt As New DataTable("VenderList")
        dt.Columns.Add("AdjID")
        dt.Columns.Add("QBListID")
        If Not alQBVenderListIDs Is Nothing Then
            With alQBVenderListIDs
                For i As Integer = 0 To .Count - 1
                    Dim dr As DataRow
                    Dim objQBVender As clsQBVendor
                    objQBVender = .Item(i)
                    dr = dt.NewRow

                    dr("AdjID") = objQBVender.UserID
                    dr("QBListID") = objQBVender.QBListID

                    dt.Rows.Add(dr)
                Next
            End With
        End If
        Dim ds As New DataSet("VendList")
        ds.Tables.Add(dt)

        Return ds
    End Function

    ''' <summary>
    ''' Looks up a ship method by name and stores its ListID in msShipViaListID. It returns False on
    ''' a miss or an error. There is no Try block, so communication exceptions reach the caller.
    ''' </summary>
    Public Overridable Function IsShipViaExist(ByVal Name As String) As Boolean
        Dim bFound As Boolean = False
        ' Cleared first so a miss never leaves the ListID from an earlier lookup.
        msShipViaListID = Nothing

        ' The name is trimmed and cut to 15 characters, e.g. "Overnight Express Air" becomes
        ' "Overnight Expre". AddShipVia cuts names the same way, so the two methods agree on the
        ' stored name.
        If Name.Trim.Length > 15 Then
            Name = Name.Trim.Substring(0, 15)
        Else
            Name = Name.Trim
        End If


        MsgRq.ClearRequests()
        MsgRq.Attributes.OnError = QBFC7Lib.ENRqOnError.roeStop

        Dim oShipMethodQueryRq As QBFC7Lib.IShipMethodQuery
        oShipMethodQueryRq = MsgRq.AppendShipMethodQueryRq()

        oShipMethodQueryRq.ORListQuery.ListFilter.ORNameFilter.NameFilter.Name.SetValue(Name)
        ' A starts-with filter returns every candidate that begins with the name. The loop below
        ' keeps only a case-insensitive exact match, and the first match wins.
        oShipMethodQueryRq.ORListQuery.ListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(QBFC7Lib.ENMatchCriterion.mcStartsWith)

        responseMsgSet = sessMgr.DoRequests(MsgRq)

        Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

        If Response.StatusCode = QBFC7Lib.ENQBStatusCode.qbsOK Then
            bFound = False

            Dim oShipMethodRetList As QBFC7Lib.IShipMethodRetList
            oShipMethodRetList = Response.Detail

            If Not oShipMethodRetList Is Nothing Then
                For i As Integer = 0 To oShipMethodRetList.Count - 1
                    If oShipMethodRetList.GetAt(i).Name.GetValue.ToUpper.Trim = Name.ToUpper.Trim Then
                        msShipViaListID = oShipMethodRetList.GetAt(i).ListID.GetValue
                        bFound = True
                        Exit For
                    End If
                Next
            End If
        ElseIf Response.StatusCode = QBFC7Lib.ENQBStatusCode.qbsNotFound Then 'Not exists
            ' A not-found status is an ordinary miss and raises no Errors event.
            bFound = False
        Else
            RaiseEvent Errors("While finding shipment method '" & Name & "'..." & General.NewLineWithTab & Response.StatusMessage, "IsShipViaExist")
            bFound = False
        End If

        Return bFound

    End Function

    ''' <summary>
    ''' Adds an active ship method and stores its new ListID in msShipViaListID. The name is
    ''' truncated as in IsShipViaExist, so calling IsShipViaExist first avoids adding a duplicate.
    ''' </summary>
    Public Overridable Function AddShipVia(ByVal Name As String) As Boolean


        Dim bAdded As Boolean = False
        Try

            If Name.Trim.Length > 15 Then
                Name = Name.Trim.Substring(0, 15)
            Else
                Name = Name.Trim
            End If

            MsgRq.ClearRequests()
            MsgRq.Attributes.OnError = QBFC7Lib.ENRqOnError.roeStop

            Dim oShipMethodAdd As QBFC7Lib.IShipMethodAdd
            oShipMethodAdd = MsgRq.AppendShipMethodAddRq()


            oShipMethodAdd.Name.SetValue(Name)

            oShipMethodAdd.IsActive.SetValue(True)

            responseMsgSet = sessMgr.DoRequests(MsgRq)

            Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

            If Response.StatusCode = QBFC7Lib.ENQBStatusCode.qbsOK Then

                Dim oShipMethodRet As QBFC7Lib.IShipMethodRet
                oShipMethodRet = Response.Detail

                ' If the detail is Nothing, this line throws, and the Catch turns that into a
                ' False result.
                msShipViaListID = oShipMethodRet.ListID.GetValue

                RaiseEvent WriteLog("Ship method '" & Name & "' added successfully.")

                ' The report file gets the same success text as the WriteLog event.
                General.WriteReportFile("Ship method '" & Name & "' added successfully." & General.NewLine)

                bAdded = True
            Else

                bAdded = False
                RaiseEvent Errors("While exporting ship method '" & Name & "'..." & General.NewLineWithTab & Response.StatusMessage, "AddShipVia")
            End If
        Catch ex As Exception
            bAdded = False
            RaiseEvent Errors("While exporting ship method '" & Name & "'..." & General.NewLineWithTab & ex.Message, "AddShipVia")
        End Try

        Return bAdded

    End Function
    ''' <summary>
    ''' Records one exported invoice in alAddedInvoiceList. PayID is not set here, so these records
    ''' carry only the invoice fields.
    ''' </summary>
    Public Sub AddInvDetToExportedInvoiceList(ByVal InvoiceID As Integer, ByVal InvoiceNo As String, ByVal QBInvoiceNo As String, ByVal QBInvTxnID As String)
        Dim objclsInvoices As New clsInvoices
        objclsInvoices.InvoiceID = InvoiceID
        objclsInvoices.InvoiceNumber = InvoiceNo
        objclsInvoices.QBInvoiceNumber = QBInvoiceNo
        objclsInvoices.QBInvTxnID = QBInvTxnID
        If alAddedInvoiceList Is Nothing Then
            alAddedInvoiceList = New ArrayList
        End If
        alAddedInvoiceList.Add(objclsInvoices)

    End Sub
    ''' <summary>
    ''' Records one exported payment in alAddedPaymentList. QBInvoiceNumber is not set, while PayID
    ''' links the payment to its invoice.
    ''' </summary>
    Private Sub AddPayDetToExportedPaymentList(ByVal PayID As Integer, ByVal InvoiceID As Integer, ByVal InvoiceNo As String, ByVal QBInvTxnID As String)
        Dim objclsInvoices As New clsInvoices
        objclsInvoices.PayID = PayID
        objclsInvoices.InvoiceID = InvoiceID
        objclsInvoices.InvoiceNumber = InvoiceNo
        objclsInvoices.QBInvTxnID = QBInvTxnID
        If alAddedPaymentList Is Nothing Then
            alAddedPaymentList = New ArrayList
        End If
        alAddedPaymentList.Add(objclsInvoices)
    End Sub
    ''' <summary>
    ''' Serves both the invoice list and the payment list, so the table holds the union of their
    ''' columns. Each row has values only for the fields its Add method filled.
    ''' </summary>
    Private Function GetDataSet(ByVal ArrList As ArrayList) As DataSet
        Dim dt As New DataTable("List")
        dt.Columns.Add("InvoiceID")
        dt.Columns.Add("PayID")
        dt.Columns.Add("InvoiceNumber")
        dt.Columns.Add("QBInvoiceNo")
        dt.Columns.Add("QBInvTxnID")
        If Not ArrList Is Nothing Then
            With ArrList
                For i As Integer = 0 To .Count - 1
                    Dim dr As DataRow
                    Dim objclsInvoices As clsInvoices
                    objclsInvoices = .Item(i)
                    dr = dt.NewRow
                    dr("InvoiceID") = objclsInvoices.InvoiceID
                    dr("PayID") = objclsInvoices.PayID
                    dr("InvoiceNumber") = objclsInvoices.InvoiceNumber
                    dr("QBInvoiceNo") = objclsInvoices.QBInvoiceNumber
                    dr("QBInvTxnID") = objclsInvoices.QBInvTxnID
                    dt.Rows.Add(dr)
                Next
            End With
        End If
        Dim ds As New DataSet("List")
        ds.Tables.Add(dt)
        Return ds
    End Function

    ''' <summary>
    ''' Stores the numeric AdjID in the Name field of a clsQBCustomer. GetVendorQBListDataSet
    ''' converts it back with CInt.
    ''' </summary>
    Protected Sub AddQBServiceListToFileTrac(ByVal AdjID As Integer, ByVal QBServiceListID As String)
        Dim objCust As New clsQBCustomer
        objCust.Name = AdjID
        objCust.ListID = QBServiceListID
        If alQBServiceListIDs Is Nothing Then
            alQBServiceListIDs = New ArrayList
        End If
        alQBServiceListIDs.Add(objCust)
        objCust = Nothing
    End Sub
    ''' <summary>
    ''' Returns a QBServiceList table with UserID and service ListID. Each Name in the given list
    ''' must be numeric, or the CInt conversion throws, so lists filled by AddCustomerListToFileTrac
    ''' must not be passed here.
    ''' </summary>
    Private Function GetVendorQBListDataSet(ByVal ArrList As ArrayList) As DataSet
        Dim dt As New DataTable("QBServiceList")
        dt.Columns.Add("UserID")
        dt.Columns.Add("QBServiceListID")
        If Not ArrList Is Nothing Then
            With ArrList
                For i As Integer = 0 To .Count - 1
                    Dim dr As DataRow
                    Dim objCust As clsQBCustomer
                    objCust = .Item(i)
                    dr = dt.NewRow
                    dr("UserID") = CInt(objCust.Name)
                    dr("QBServiceListID") = objCust.ListID
                    dt.Rows.Add(dr)
                Next
            End With
        End If
        Dim ds As New DataSet("QBServiceList")
        ds.Tables.Add(dt)
        Return ds

    End Function
    ''' <summary>
    ''' Records a customer name with its QB ListID in alQBCustListIDs, creating the list on first
    ''' use. Duplicates are not checked.
    ''' </summary>
    Protected Sub AddCustomerListToFileTrac(ByVal FileTracCustomerName As String, ByVal QBCustListID As String)
        Dim objCust As New clsQBCustomer
        objCust.Name = FileTracCustomerName
        objCust.ListID = QBCustListID
        If alQBCustListIDs Is Nothing Then
            alQBCustListIDs = New ArrayList
        End If
        alQBCustListIDs.Add(objCust)
        ' This releases only the local variable; the list still holds the record.
        objCust = Nothing
    End Sub

#End Region


End Class
