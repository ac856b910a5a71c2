' Exports cheques and bills to QuickBooks through the QBFC request/response objects and fills an
' expense-account table from it. Every QuickBooks call reuses the shared MsgRq request set,
' sessMgr session, responseMsgSet and Response fields, so each method clears MsgRq first, sends
' one request and reads the last response in the list. AddChequeDetail drives the cheque path: it
' resolves the account and vendor ListIDs from the row or through mapping dialogs, deletes any
' earlier export with DeleteCheque, calls AddCheck and records the new TxnID in ds_transaction.
' AddBill follows a similar path for bills, using IsVendorFound and AddVendor to settle the vendor
' before sending the bill. Failures are reported through the Errors event rather than thrown, and
' successes through WriteLog.
Imports System.Data.OleDb
Imports System.Collections.Generic
Imports QBFC7Lib
Imports System.Data.SqlClient

Imports Microsoft.Office.Interop

Partial Public Class clsQuickBooks

#Region " Cheques "

    ''' <summary>
    ''' Sends one CheckAdd request and returns the new check's TxnID, or Nothing if QuickBooks
    ''' rejects it or any exception occurs. Accountid goes into the check's AccountRef and Vendorid
    ''' into its payee, while the single expense line always posts to the account held in
    ''' My.Settings.ExpenseAccounts.
    ''' </summary>
    Public Function AddCheck(ByVal Accountid As String, ByVal Vendorid As String, ByVal Chequeno As String, ByVal Chequedate As Date, ByVal CheckAmount As Double) As String

        Dim retCheckTxnID As String = Nothing

        Try
            ' Clear any existing requests set in session, then create the new request set.
            MsgRq.ClearRequests()

            'prepare QBRequest as per SDK document
            MsgRq.Attributes.OnError = ENRqOnError.roeContinue

            ' Create a request for each object that needs to be added.
            Dim CheckAdd As ICheckAdd
            ' Only this one request is appended, so the last entry in the response list read below
            ' is its reply.
            CheckAdd = MsgRq.AppendCheckAddRq

            ' Add a check to the account. The CheckAdd object is used
            ' to add fields to the Check QBObject.
            CheckAdd.AccountRef.ListID.SetValue(Accountid)

            CheckAdd.PayeeEntityRef.ListID.SetValue(Vendorid)

            CheckAdd.RefNumber.SetValue(Chequeno)

            CheckAdd.TxnDate.SetValue(Chequedate)

            ' Add an expense line item for the check.
            Dim line1 As IExpenseLineAdd = CheckAdd.ExpenseLineAddList.Append()

            line1.AccountRef.ListID.SetValue(My.Settings.ExpenseAccounts)

            ' The whole cheque amount is posted on this single expense line, so the check total
            ' equals CheckAmount.
            line1.Amount.SetValue(CheckAmount)

            ' Make the request to QuickBooks, then get the response.
            responseMsgSet = sessMgr.DoRequests(MsgRq)


            ' Response is a shared field; the other methods in this class overwrite it with their
            ' own replies.
            Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

            If Response.StatusCode = ENQBStatusCode.qbsOK Then
                Dim retCheck As ICheckRet = Response.Detail
                retCheckTxnID = retCheck.TxnID.GetValue()

                RaiseEvent WriteLog("Check '" & Chequeno & "' added successfully.")
                WriteReportFile("Check '" & Chequeno & "' added successfully." & NewLine)

            Else
                ' A rejected add leaves retCheckTxnID as Nothing, which AddChequeDetail reads as
                ' "not exported".
                RaiseEvent Errors("While exporting Check '" & Chequeno & "'..." & NewLineWithTab() & Response.StatusMessage, "AddCheck")
            End If

        Catch ex As Exception
            RaiseEvent Errors("While exporting Check '" & Chequeno & "'..." & NewLineWithTab() & ex.Message, "AddCheck")
        End Try

        Return retCheckTxnID
    End Function

#End Region

#Region " Accounts "

    ''' <summary>
    ''' Appends one row per expense or cost-of-goods-sold account to the caller's table, with the
    ''' ListID in column 0 and the full name in column 1. The table must already have at least those
    ''' two columns. Existing rows are kept, so calling it twice adds duplicates.
    ''' </summary>
    Public Sub FillExpenseAccountList(ByRef dt_Expenseacct As DataTable)
        Try

            MsgRq.ClearRequests()
            'prepare QBRequest as per SDK document
            MsgRq.Attributes.OnError = ENRqOnError.roeStop

            ' Create a request for each object that needs to be added.
            Dim acctQueryRq As IAccountQuery
            acctQueryRq = MsgRq.AppendAccountQueryRq()

            ' Adding both types to AccountTypeList returns accounts of either type in one query.
            acctQueryRq.ORAccountListQuery.AccountListFilter.AccountTypeList.Add(ENAccountType.atExpense)
            acctQueryRq.ORAccountListQuery.AccountListFilter.AccountTypeList.Add(ENAccountType.atCostOfGoodsSold)

            'prepare the message set response from the quickBooks.
            responseMsgSet = sessMgr.DoRequests(MsgRq)

            If responseMsgSet Is Nothing Or responseMsgSet.ResponseList Is Nothing Or responseMsgSet.ResponseList.Count <= 0 Then
                Exit Sub
            End If

            Dim responseList As IResponseList = responseMsgSet.ResponseList

            ' Create the response object for the response from the last
            ' transaction in the response list.
            Response = responseList.GetAt(responseList.Count - 1)
            If Not Response Is Nothing Then
                ' This should not happen as a general rule only. (Pl check the Parameters set for the query)
                If Not (Response.StatusCode = ENQBStatusCode.qbsOK) Then
                    ' A non-OK status shows a message box and raises Errors, and the table is left
                    ' unchanged.
                    MessageBox.Show("FillExpenseAccountList unexpexcted Error - " & ControlChars.NewLine & Response.StatusMessage, "QuickBooks")
                    RaiseEvent Errors(Response.StatusMessage, "FillExpenseAccountList")
                    Exit Sub

                End If
            End If

            If Response Is Nothing Or Response.Type Is Nothing Or Response.Detail Is Nothing Or Response.Detail.Type Is Nothing Then
                Exit Sub
            End If
            Dim responseType As ENResponseType = Response.Type.GetValue()
            Dim responseDetailType As ENObjectType = Response.Detail.Type.GetValue()

            ' Get the response.
            Dim acctRetList As IAccountRetList
            ' Only an account-query reply carrying a list of accounts is read; any other response
            ' shape ends the method quietly.
            If (responseType = ENResponseType.rtAccountQueryRs) And (responseDetailType = ENObjectType.otAccountRetList) Then

                acctRetList = Response.Detail
            Else
                Exit Sub
            End If

            ' The count is held in a Short, so the loop relies on fewer than 32768 accounts being
            ' returned.
            Dim acctRetCount As Short = acctRetList.Count

            'Create a new DataRow for storing the results

            Dim dr As DataRow
            Dim lintCtr As Short
            For lintCtr = 0 To acctRetCount - 1

                Dim acctRet As IAccountRet = acctRetList.GetAt(lintCtr)

                ' Entries missing any of these fields are skipped rather than added with blanks.
                If Not (acctRet Is Nothing) And Not (acctRet.Name Is Nothing) And Not (acctRet.AccountType Is Nothing) And Not (acctRet.ListID Is Nothing) Then

                    dr = dt_Expenseacct.NewRow()
                    dr(0) = acctRet.ListID.GetValue
                    dr(1) = acctRet.FullName.GetValue()
                    dt_Expenseacct.Rows.Add(dr)
                    ' AcceptChanges after each row marks it Unchanged, so the table holds no
                    ' pending inserts for later update code.
                    dt_Expenseacct.AcceptChanges()
                End If

            Next

        Catch ex As Exception
            RaiseEvent Errors("While getting account list from QuickBooks..." & Err.Description(), "FillExpenseAccountList")
            MessageBox.Show("Error in getting account list from QuickBooks..." & Err.Description(), "QuickBooks", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

#End Region

#Region " Vender "

    ''' <summary>
    ''' Adds a vendor with only its name set and returns the new ListID. The result is Nothing when
    ''' QuickBooks rejects the name (for example, a duplicate), when no vendor detail comes back, or
    ''' when an exception occurs.
    ''' </summary>
    Public Function AddVendor(ByVal vendorname As String) As String
        Dim ListId As String = Nothing
        Try

            'clear any existing requests set in session, then create the new request set.
            MsgRq.ClearRequests()
            'prepare QBRequest as per SDK document
            MsgRq.Attributes.OnError = ENRqOnError.roeContinue


            ' Create the vendor request.
            Dim VendorAdd As IVendorAdd
            VendorAdd = MsgRq.AppendVendorAddRq

            ' Set values for required fields. The vendor name is required.
            VendorAdd.Name.SetValue(vendorname)


            ' Make the request to QuickBooks, then get the response.
            responseMsgSet = sessMgr.DoRequests(MsgRq)
            Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

            If Response.StatusCode = ENQBStatusCode.qbsOK Then
                Dim vendorRet As IVendorRet = Response.Detail

                ' Exit Try skips the logging and falls through to return the still-Nothing ListId.
                If vendorRet Is Nothing Then Exit Try
                ListId = vendorRet.ListID.GetValue
                RaiseEvent WriteLog("Vendor '" & vendorname & "' added successfully.")
                WriteReportFile("Vendor '" & vendorname & "' added successfully." & NewLine)
            Else
                RaiseEvent Errors("While Adding Vendor '" & vendorname & "'..." & NewLineWithTab() & Response.StatusMessage, "AddVendor")
                Exit Try
            End If

        Catch ex As Exception
            RaiseEvent Errors("While Adding Vendor '" & vendorname & "'..." & NewLineWithTab() & ex.Message, "AddVendor")

        End Try
        Return ListId
    End Function

#End Region

#Region "export latest cheques"

    ''' <summary>
    ''' Exports one cheque row. The account and vendor QuickBooks ids come from the row when
    ''' present, otherwise from frmAccountMapping and frmVendorMapping, and each new mapping is
    ''' saved both in ds_transaction and through the Update methods. A cancelled dialog ends the
    ''' export without a check being added.
    ''' </summary>
    Public Sub AddChequeDetail(ByVal ChequeRow As DataRow)
        Dim dr_transaction As DataRow

        Dim strExpenseAcctId As String
        Dim strQBVendorListID, retTxnID As String
        Try
            'Map the account from user, if not exsists in account mapping table
            If ChequeRow("AccQBListID") Is DBNull.Value Or ChequeRow("AccQBListID").ToString = "" Then
                Dim ofrmAcc As New frmAccountMapping(Me)
                ofrmAcc.FileTracAcctName = ChequeRow("Accounts").ToString
                ofrmAcc.ShowDialog()
                If ofrmAcc.IsAccountMapped Then
                    strExpenseAcctId = ofrmAcc.QBAccountId
                    ' Table 1 of ds_transaction holds account mappings as (account name,
                    ' QuickBooks account ListID).
                    dr_transaction = ds_transaction.Tables(1).NewRow
                    dr_transaction(0) = ChequeRow("Accounts")
                    dr_transaction(1) = strExpenseAcctId
                    ds_transaction.Tables(1).Rows.Add(dr_transaction)

                    ds_transaction.Tables(1).AcceptChanges()
                    UpdateQBAcctListID(ChequeRow, strExpenseAcctId)

                    RaiseEvent WriteLog("Account mapped successfully.")
                End If
                If ofrmAcc.IsAccountCanelled Then
                    RaiseEvent Errors("Account mapping Cancelled by user " & NewLineWithTab() & Response.StatusMessage, "AddCheckDetail")

                    Exit Sub
                End If
            Else
                ' An id already on the row skips the dialog entirely.
                strExpenseAcctId = ChequeRow("AccQBListID")
            End If

            If ChequeRow("VenderQBListID") Is DBNull.Value Or ChequeRow("VenderQBListID").ToString = "" Then

                Dim ofrmVen As New frmVendorMapping(Me)
                ofrmVen.FTracVendorName = ChequeRow("VenderName").ToString
                ofrmVen.ShowDialog()
                If (ofrmVen.IsVendorAdded) Then
                    ' A newly added vendor is created under the cheque's own vendor name as passed
                    ' to the dialog.
                    strQBVendorListID = AddVendor(ofrmVen.FTracVendorName)
                    ' AddVendor returns Nothing on any failure, and the check is then not sent.
                    If strQBVendorListID Is Nothing Then Exit Sub
                    ' Table 2 of ds_transaction holds vendor mappings as (VenderID, QuickBooks
                    ' vendor ListID).
                    dr_transaction = ds_transaction.Tables(2).NewRow
                    dr_transaction(0) = ChequeRow("VenderID")
                    dr_transaction(1) = strQBVendorListID
                    ds_transaction.Tables(2).Rows.Add(dr_transaction)
                    ds_transaction.Tables(2).AcceptChanges()
                    UpdateQBVendorListID(ChequeRow, strQBVendorListID)
                End If
                If (ofrmVen.IsVendorMapped) Then
                    strQBVendorListID = ofrmVen.QBVendorId
                    dr_transaction = ds_transaction.Tables(2).NewRow
                    dr_transaction(0) = ChequeRow("VenderID")
                    dr_transaction(1) = strQBVendorListID
                    ds_transaction.Tables(2).Rows.Add(dr_transaction)
                    ds_transaction.Tables(2).AcceptChanges()
                    UpdateQBVendorListID(ChequeRow, strQBVendorListID)
                    RaiseEvent WriteLog("Vendor mapped successfully.")
                End If
                If ofrmVen.IsVendorCancelled Then
                    RaiseEvent Errors("Vendor mapping cancelled by user " & NewLineWithTab() & Response.StatusMessage, "AddCheckDetail")
                    Exit Sub
                End If
            Else
                strQBVendorListID = ChequeRow("VenderQBListID")
            End If
            ' A stored TxnID means the cheque was exported before. The old QuickBooks check is
            ' deleted first and the add below creates it again. A failed delete stops here, so
            ' the cheque never ends up twice in QuickBooks.
            If Not ChequeRow("CheckQBTxnID") Is DBNull.Value And Not ChequeRow("CheckQBTxnID").ToString = "" Then
                If Not DeleteCheque(ChequeRow("CheckNum"), ChequeRow("CheckQBTxnID").ToString) Then Exit Sub
            End If

            ' CheckNum and CheckAmount are passed through VB's implicit conversion to String and
            ' Double, and CheckDate through CDate, so a row value that cannot convert throws and
            ' is reported by the Catch below.
            retTxnID = AddCheck(strExpenseAcctId, strQBVendorListID, ChequeRow("CheckNum"), CDate(ChequeRow("CheckDate")), ChequeRow("CheckAmount"))

            If Not (retTxnID Is Nothing) Then
                ' Table 0 of ds_transaction holds exported cheques as (CheckID, QuickBooks TxnID);
                ' a failed add writes nothing here.
                dr_transaction = ds_transaction.Tables(0).NewRow
                dr_transaction(0) = ChequeRow("CheckID")
                dr_transaction(1) = retTxnID
                ds_transaction.Tables(0).Rows.Add(dr_transaction)
                ds_transaction.Tables(0).AcceptChanges()
            End If
        Catch ex As Exception
            RaiseEvent Errors("While Adding Check Detail " & NewLineWithTab() & ex.Message, "AddCheckDetail")

        Finally
        End Try

    End Sub

#End Region

#Region " Invoice "

    ''' <summary>
    ''' Deletes the Cheque from QuickBooks.
    ''' </summary>
    ''' <param name="chequeno">The number of the cheque to be deleted</param>
    ''' <param name="TxnID">This holds the TxnID for the Cheque. This is required for deleting the cheque from QB.</param>
    ''' <returns>True if the cheque was deleted successfully</returns>
    Public Function DeleteCheque(ByVal chequeno As String, ByVal TxnID As String) As Object
        ' The result stays False unless QuickBooks confirms the delete, so any exception or non-OK
        ' status leaves it False.
        Dim bResponse As Boolean = False


        Try

            ' clear any existing requests set in session, then create the new request set.
            MsgRq.ClearRequests()

            ' prepare QBRequest as per SDK document
            MsgRq.Attributes.OnError = ENRqOnError.roeContinue

            ' Create a request for an object that needs to be Deleted.
            Dim checkDel As ITxnDel = MsgRq.AppendTxnDelRq

            ' Make the request to QuickBooks.after setting the required fields.
            checkDel.TxnDelType.SetValue(ENTxnDelType.tdtCheck)
            ' The TxnID is trimmed, so padding from a fixed-width database column does not stop
            ' the lookup.
            checkDel.TxnID.SetValue(TxnID.Trim())

            Try
                responseMsgSet = sessMgr.DoRequests(MsgRq)

            Catch ex As Exception

                ' The request is resent once only when the exception text matches this message
                ' exactly; any other exception, or a second failure, goes to the outer Catch and
                ' returns False.
                If ex.Message = "Problem communicating with QuickBooks Online Edition" Then
                    responseMsgSet = sessMgr.DoRequests(MsgRq)
                Else
                    Throw ex
                End If
            End Try

            Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

            If Response.StatusCode = ENQBStatusCode.qbsOK Then
                RaiseEvent WriteLog("Check: " & chequeno & " deleted successfully.")
                bResponse = True
            ElseIf Response.StatusCode = 3120 Then
                ' Status code 3120 is also counted as success, so AddChequeDetail goes on to add
                ' the check just as after a real delete.
                bResponse = True
            Else
                RaiseEvent Errors("While deleting Check: '" & chequeno & "'" & NewLineWithTab() & Response.StatusMessage, "DeleteCheck")
                bResponse = False
            End If

        Catch ex As Exception
            RaiseEvent Errors("While deleting Check: '" & chequeno & "'" & NewLineWithTab() & ex.Message, "DeleteCheck")
            bResponse = False
        End Try
        Return bResponse
    End Function

    ''' <summary>
    ''' Looks up a vendor by name and, on an exact match, stores its ListID in msVendorTxnID and
    ''' returns True. The query asks QuickBooks for names starting with Name, then keeps only an
    ''' entry whose trimmed, upper-cased name equals Name. For example, "Acme" brings back "Acme"
    ''' and "Acme Supply", but only "acme " matches. It has no Try, so QuickBooks exceptions reach
    ''' the caller.
    ''' </summary>
    Public Function IsVendorFound(ByVal Name As String) As Boolean
        Dim bRet As Boolean = False
        ' msVendorTxnID is cleared first, so a False result never leaves an earlier vendor's
        ' ListID behind.
        msVendorTxnID = Nothing
        MsgRq.ClearRequests()
        MsgRq.Attributes.OnError = ENRqOnError.roeContinue
        Dim Vendorqueryrq As IVendorQuery = MsgRq.AppendVendorQueryRq()
        Vendorqueryrq.ORVendorListQuery.VendorListFilter.ORNameFilter.NameFilter.Name.SetValue(Name)
        Vendorqueryrq.ORVendorListQuery.VendorListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcStartsWith)
        responseMsgSet = sessMgr.DoRequests(MsgRq)
        Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)
        If Response.StatusCode = ENQBStatusCode.qbsOK Then
            bRet = False
            ' Get the Vendor
            Dim VendorRetList As IVendorRetList = Response.Detail
            If Not VendorRetList Is Nothing Then
                Dim i As Integer
                For i = 0 To VendorRetList.Count - 1
                    If VendorRetList.GetAt(i).Name.GetValue.ToUpper.Trim = Name.ToUpper.Trim Then
                        msVendorTxnID = VendorRetList.GetAt(i).ListID.GetValue
                        bRet = True
                        Exit For
                    End If
                Next
            End If
        ElseIf Response.StatusCode = ENQBStatusCode.qbsNotFound Then
            bRet = False
        Else
            RaiseEvent Errors("While finding Vendor '" & Name & "'..." & Response.StatusMessage, "IsVendorFound")
            bRet = False
        End If
        Return bRet
    End Function
    ''' <summary>
    ''' Overload that queries by ListID and returns True only if that exact ListID comes back,
    ''' compared case-insensitively after trimming. Name is used only in the error message. It also
    ''' sets msVendorTxnID on a match and has no Try.
    ''' </summary>
    Public Function IsVendorFound(ByVal Name As String, ByVal QBListID As String) As Boolean

        Dim bRet As Boolean = False
        msVendorTxnID = Nothing
        MsgRq.ClearRequests()
        MsgRq.Attributes.OnError = ENRqOnError.roeContinue

        Dim Vendorqueryrq As IVendorQuery = MsgRq.AppendVendorQueryRq()
        Vendorqueryrq.ORVendorListQuery.ListIDList.Add(QBListID)

        responseMsgSet = sessMgr.DoRequests(MsgRq)
        Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

        If Response.StatusCode = ENQBStatusCode.qbsOK Then
            bRet = False
            ' Get the Vendor
            Dim VendorRetList As IVendorRetList = Response.Detail

            If Not VendorRetList Is Nothing Then
                Dim i As Integer
                For i = 0 To VendorRetList.Count - 1
                    If VendorRetList.GetAt(i).ListID.GetValue.ToUpper.Trim = QBListID.Trim.ToUpper Then
                        msVendorTxnID = VendorRetList.GetAt(i).ListID.GetValue
                        bRet = True
                        Exit For
                    End If
                Next
            End If
        ElseIf Response.StatusCode = ENQBStatusCode.qbsNotFound Then
            bRet = False

        Else
            RaiseEvent Errors("While finding vendor '" & Name & "'..." & NewLineWithTab() & Response.StatusMessage, "IsVendorFound")
            bRet = False
        End If
        Return bRet
    End Function

    ''' <summary>
    ''' Records a user id and QuickBooks vendor ListID pair in alQBVenderListIDs, creating the list
    ''' on first use so callers need not initialise it.
    ''' </summary>
    Protected Sub AddVendorListToGrip(ByVal UserID As Integer, ByVal QBVendoreListID As String)
        Dim objVendor As clsQBVendor

        objVendor = New clsQBVendor
        objVendor.UserID = UserID
        objVendor.QBListID = QBVendoreListID
        If (alQBVenderListIDs Is Nothing) Then alQBVenderListIDs = New ArrayList
        alQBVenderListIDs.Add(objVendor)
        objVendor = Nothing

    End Sub

    ''' <summary>
    ''' Exports one bill and returns True on success, with its TxnID left in msBillTxnID. First the
    ''' vendor is settled: the stored QBListID is used if QuickBooks still has it, otherwise
    ''' frmVendorMapping lets the user map or add one. Then a BillAdd with one expense line for
    ''' payoutFee is sent.
    ''' </summary>
    Public Function AddBill(ByVal objBillDetails As clsBillDetails) As Boolean
        Dim sRefNumber As String
        Dim ExpenseLineAdd As IExpenseLineAdd

        Dim SearchVendorName As String = ""

        Dim bAddVendor As Boolean = False

        Dim vendorListId As String

        Dim ofrmVendorMapping As frmVendorMapping

        ' Add Bill request.
        Dim BillAdd As IBillAdd
        Dim BillRet As IBillRet


        Dim bResponse As Boolean = False
        msBillTxnID = Nothing
        Dim Memo As String
        Try


            ' The search name is first name, a space, then last name. For example, "Ann" and "Lee"
            ' give "Ann Lee", and a blank first name with "Lee" gives " Lee".
            If Not (objBillDetails.AdjFName Is Nothing) AndAlso objBillDetails.AdjFName.Trim <> "" Then
                SearchVendorName = SearchVendorName & objBillDetails.AdjFName
            End If

            If Not (objBillDetails.AdjLName Is Nothing) AndAlso objBillDetails.AdjLName.Trim <> "" Then
                SearchVendorName = SearchVendorName & " " & objBillDetails.AdjLName
            End If

            ' A missing QBListID, or one QuickBooks no longer returns, sends the bill through the
            ' mapping dialog.
            If (objBillDetails.QBListID Is Nothing OrElse objBillDetails.QBListID.Trim = "") Then
                bAddVendor = True
            ElseIf Not IsVendorFound(SearchVendorName, objBillDetails.QBListID) Then
                bAddVendor = True
            End If

            If bAddVendor Then

                ofrmVendorMapping = New frmVendorMapping(Me)
                ofrmVendorMapping.FTracVendorName = SearchVendorName
                ofrmVendorMapping.ShowDialog()
                If ofrmVendorMapping.IsVendorCancelled Then
                    RaiseEvent Errors("User has cancelled to add Vendor '" & SearchVendorName & "'", "AddVendor")
                    Return False
                End If
                If (ofrmVendorMapping.IsVendorMapped) Then
                    vendorListId = ofrmVendorMapping.QBVendorId
                ElseIf (ofrmVendorMapping.IsVendorAdded) Then
                    ' Before adding, the exact name is looked up so an existing vendor is reused
                    ' instead of duplicated.
                    If (IsVendorFound(SearchVendorName) = True) Then

                        vendorListId = msVendorTxnID
                    Else
                        msVendorTxnID = AddVendor(SearchVendorName)
                        ' In VB a String compared with = Nothing is also True for "", so an empty
                        ' ListID from AddVendor stops the bill as well.
                        If (msVendorTxnID = Nothing) Then Return False
                        vendorListId = msVendorTxnID
                    End If
                End If

                ' Only a usable ListID is recorded and announced through VenderMapped, keyed by
                ' AdjID.
                If Not (vendorListId Is Nothing) AndAlso vendorListId.Trim <> "" Then
                    AddVendorListToGrip(objBillDetails.AdjID, vendorListId)
                    RaiseEvent VenderMapped(objBillDetails.AdjID, vendorListId)
                End If
            Else
                vendorListId = objBillDetails.QBListID
            End If

            ' The bill's RefNumber is the LogID, which also keys the exported-bill list after
            ' success.
            sRefNumber = objBillDetails.LogID

            ' Memo is cut only when its trimmed length exceeds 4095. The Substring then keeps the
            ' first 4094 characters of the untrimmed text, so a 5000-character memo becomes 4094
            ' characters.
            If objBillDetails.Memo.Trim.Length > 4095 Then
                Memo = objBillDetails.Memo.Substring(0, 4094)
            Else
                Memo = objBillDetails.Memo
            End If

            ' Clear any existing requests set in session, then create the new request set.
            MsgRq.ClearRequests()

            'prepare QBRequest as per SDK document
            MsgRq.Attributes.OnError = ENRqOnError.roeContinue

            ' Create a request for each object that needs to be added.
            BillAdd = MsgRq.AppendBillAddRq
            BillAdd.VendorRef.ListID.SetValue(vendorListId)

            BillAdd.TxnDate.SetValue(objBillDetails.InvoiceDate)
            BillAdd.RefNumber.SetValue(sRefNumber)

            BillAdd.Memo.SetValue(Memo)

            ' A single expense line carries the whole payoutFee against objBillDetails.AccountRef,
            ' and repeats the memo at line level.
            ExpenseLineAdd = BillAdd.ExpenseLineAddList.Append()
            ExpenseLineAdd.AccountRef.ListID.SetValue(objBillDetails.AccountRef)
            ExpenseLineAdd.Amount.SetValue(objBillDetails.payoutFee)
            ExpenseLineAdd.Memo.SetValue(Memo)

            responseMsgSet = sessMgr.DoRequests(MsgRq)
            Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)
            If Response.StatusCode = ENQBStatusCode.qbsOK Then
                BillRet = Response.Detail
                ' An OK reply with no bill detail leaves bResponse False and skips recording the
                ' bill.
                If BillRet Is Nothing Then Exit Try
                msBillTxnID = BillRet.TxnID.GetValue
                RaiseEvent WriteLog("Bill '" & objBillDetails.LogID & "' added successfully.")
                bResponse = True


                ' The bill is added to the exported list only after QuickBooks returns its TxnID.
                AddBillsToExportedBillList(objBillDetails.LogID, msBillTxnID)
            Else
                bResponse = False
                RaiseEvent Errors("While exporting Bill '" & objBillDetails.LogID & "'..." & Response.StatusMessage, "AddBill")

            End If
        Catch ex As Exception
            bResponse = False
            RaiseEvent Errors("While exporting Bill '" & objBillDetails.LogID & "'..." & ex.Message, "AddBill")
        End Try
        Return bResponse
    End Function


#End Region



End Class
