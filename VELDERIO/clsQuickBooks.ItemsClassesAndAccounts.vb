' Looks up, creates and lists QuickBooks items, classes, sales reps, vendors and accounts through
' the QBFC request/response objects. Every method reuses the same class-level fields: it clears
' MsgRq, appends exactly one request, sends it with sessMgr.DoRequests into responseMsgSet, and
' reads the last entry of its ResponseList into Response. The lookup and add methods leave the
' matched or new ListID in msItemTxnID, msClassListID or msRepListID, so callers read those fields
' right after a call returns True. Failures are reported through the Errors event, successes
' through WriteLog and the report file, and the Fill methods push their results into a caller's
' ComboBox or DataTable.
Imports Microsoft.Office.Interop
Imports QBFC7Lib

Partial Public Class clsQuickBooks

#Region "Error Event..."

#End Region

#Region "Is..."

    ''' <summary>
    ''' Returns True when an item of any handled kind has exactly this name, ignoring case, and
    ''' leaves its ListID in msItemTxnID. The name goes to QuickBooks as a starts-with filter, and
    ''' the exact comparison happens here over the returned items. This method has no Try block, so
    ''' an exception from DoRequests reaches the caller.
    ''' </summary>
    Public Overridable Function IsItemFound(ByVal Name As String) As Boolean
        Dim index As Integer
        Dim isItemExist As Boolean = False
        Dim ItemServiceRet As QBFC7Lib.IItemServiceRet
        Dim ItemNonInventoryRet As QBFC7Lib.IItemNonInventoryRet
        Dim ItemOtherChargeRet As QBFC7Lib.IItemOtherChargeRet
        Dim ItemInventoryRet As QBFC7Lib.IItemInventoryRet
        Dim ItemInventoryAssemblyRet As QBFC7Lib.IItemInventoryAssemblyRet
        Dim ItemFixedAssetRet As QBFC7Lib.IItemFixedAssetRet
        Dim ItemSubtotalRet As QBFC7Lib.IItemSubtotalRet
        Dim ItemDiscountRet As QBFC7Lib.IItemDiscountRet
        Dim ItemPaymentRet As QBFC7Lib.IItemPaymentRet
        Dim ItemSalesTaxRet As QBFC7Lib.IItemSalesTaxRet
        Dim ItemSalesTaxGroupRet As QBFC7Lib.IItemSalesTaxGroupRet
        Dim ItemGroupRet As QBFC7Lib.IItemGroupRet
        Dim ORItemRet As QBFC7Lib.IORItemRet
        Dim ORItemRetList As QBFC7Lib.IORItemRetList

        ' Cleared first so a failed or unmatched lookup never leaves the ListID from an earlier
        ' call for the caller to read.
        msItemTxnID = Nothing

        ' Trims, then keeps at most 31 characters. A 40-character name is cut to its first 31, and
        ' "  Labor  " becomes "Labor". The same cut is used for the filter and for the comparison
        ' further down.
        If Name.Trim.Length > 31 Then
            Name = Name.Trim.Substring(0, 31)
        Else
            Name = Name.Trim
        End If

        ' MsgRq is shared by every method, so old requests must be cleared before appending this
        ' one. roeContinue makes a failing request report through its status code rather than
        ' halting the set.
        MsgRq.ClearRequests()
        MsgRq.Attributes.OnError = ENRqOnError.roeContinue
        Dim ItemQueryRq As IItemQuery = MsgRq.AppendItemQueryRq()

        ' Starts-with matching returns every item whose name begins with the text. For example,
        ' "Labor" brings back both "Labor" and "Labor Overtime", so the loop below still has to
        ' pick the exact name.
        ItemQueryRq.ORListQuery.ListFilter.ORNameFilter.NameFilter.Name.SetValue(Name)
        ItemQueryRq.ORListQuery.ListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcStartsWith)


        ' Only one request was appended, so the last entry in the response list is this query's
        ' response.
        responseMsgSet = sessMgr.DoRequests(MsgRq)
        Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)


        ' OK means at least one candidate came back. NotFound is treated as a plain "no" without
        ' raising an error, and any other status raises Errors.
        If Response.StatusCode = ENQBStatusCode.qbsOK Then
            isItemExist = False
            ORItemRetList = Response.Detail
            If Not ORItemRetList Is Nothing Then
                For index = 0 To ORItemRetList.Count - 1
                    ORItemRet = ORItemRetList.GetAt(index)
                    ' Each entry of the OR list holds one item kind, and ortype says which member
                    ' is filled. Kinds not listed in this Select Case are skipped and can never
                    ' match.
                    Select Case ORItemRet.ortype


                        Case ENORItemRet.ortServiceRet

                            ItemServiceRet = ORItemRet.ItemServiceRet
                            If Not ORItemRet.ItemServiceRet Is Nothing Then
                                ' Both sides are upper-cased and trimmed, so "labor " matches an
                                ' item named "LABOR". The first exact match wins and ends the
                                ' loop.
                                If ItemServiceRet.Name.GetValue.ToUpper.Trim = Name.ToUpper.Trim Then
                                    msItemTxnID = ItemServiceRet.ListID.GetValue()
                                    isItemExist = True
                                    Exit For
                                End If
                            End If


                        Case ENORItemRet.ortNonInventoryRet
                            ItemNonInventoryRet = ORItemRet.ItemNonInventoryRet
                            If Not ORItemRet.ItemNonInventoryRet Is Nothing Then
                                If ItemNonInventoryRet.Name.GetValue.ToUpper.Trim = Name.ToUpper.Trim Then
                                    msItemTxnID = ItemNonInventoryRet.ListID.GetValue()
                                    isItemExist = True
                                    Exit For
                                End If
                            End If


                        Case ENORItemRet.ortOtherChargeRet
                            ItemOtherChargeRet = ORItemRet.ItemOtherChargeRet
                            If Not ORItemRet.ItemOtherChargeRet Is Nothing Then
                                If ItemOtherChargeRet.Name.GetValue.ToUpper.Trim = Name.ToUpper.Trim Then
                                    msItemTxnID = ItemOtherChargeRet.ListID.GetValue()
                                    isItemExist = True
                                    Exit For
                                End If
                            End If

                        Case ENORItemRet.ortInventoryRet
                            ItemInventoryRet = ORItemRet.ItemInventoryRet
                            If Not ORItemRet.ItemInventoryRet Is Nothing Then
                                If ItemInventoryRet.Name.GetValue.ToUpper.Trim = Name.ToUpper.Trim Then
                                    msItemTxnID = ItemInventoryRet.ListID.GetValue()
                                    isItemExist = True
                                    Exit For
                                End If
                            End If

                        Case ENORItemRet.ortInventoryAssemblyRet
                            ItemInventoryAssemblyRet = ORItemRet.ItemInventoryAssemblyRet
                            If Not ORItemRet.ItemInventoryAssemblyRet Is Nothing Then
                                If ItemInventoryAssemblyRet.Name.GetValue.ToUpper.Trim = Name.ToUpper.Trim Then
                                    msItemTxnID = ItemInventoryAssemblyRet.ListID.GetValue()
                                    isItemExist = True
                                    Exit For
                                End If
                            End If


                        Case ENORItemRet.ortFixedAssetRet
                            ItemFixedAssetRet = ORItemRet.ItemFixedAssetRet
                            If Not ORItemRet.ItemFixedAssetRet Is Nothing Then
                                If ItemFixedAssetRet.Name.GetValue.ToUpper.Trim = Name.ToUpper.Trim Then
                                    msItemTxnID = ItemFixedAssetRet.ListID.GetValue()
                                    isItemExist = True
                                    Exit For
                                End If
                            End If


                        Case ENORItemRet.ortSubtotalRet
                            ItemSubtotalRet = ORItemRet.ItemSubtotalRet
                            If Not ORItemRet.ItemSubtotalRet Is Nothing Then
                                If ItemSubtotalRet.Name.GetValue.ToUpper.Trim = Name.ToUpper.Trim Then
                                    msItemTxnID = ItemSubtotalRet.ListID.GetValue()
                                    isItemExist = True
                                    Exit For
                                End If
                            End If


                        Case ENORItemRet.ortDiscountRet
                            ItemDiscountRet = ORItemRet.ItemDiscountRet
                            If Not ORItemRet.ItemDiscountRet Is Nothing Then
                                If ItemDiscountRet.Name.GetValue.ToUpper.Trim = Name.ToUpper.Trim Then
                                    msItemTxnID = ItemDiscountRet.ListID.GetValue()
                                    isItemExist = True
                                    Exit For
                                End If
                            End If


                        Case ENORItemRet.ortPaymentRet
                            ItemPaymentRet = ORItemRet.ItemPaymentRet
                            If Not ORItemRet.ItemPaymentRet Is Nothing Then
                                If ItemPaymentRet.Name.GetValue.ToUpper.Trim = Name.ToUpper.Trim Then
                                    msItemTxnID = ItemPaymentRet.ListID.GetValue()
                                    isItemExist = True
                                    Exit For
                                End If
                            End If


                        Case ENORItemRet.ortSalesTaxRet
                            ItemSalesTaxRet = ORItemRet.ItemSalesTaxRet
                            If Not ORItemRet.ItemSalesTaxRet Is Nothing Then
                                If ItemSalesTaxRet.Name.GetValue.ToUpper.Trim = Name.ToUpper.Trim Then
                                    msItemTxnID = ItemSalesTaxRet.ListID.GetValue()
                                    isItemExist = True
                                    Exit For
                                End If
                            End If


                        Case ENORItemRet.ortSalesTaxGroupRet
                            ItemSalesTaxGroupRet = ORItemRet.ItemSalesTaxGroupRet
                            If Not ORItemRet.ItemSalesTaxGroupRet Is Nothing Then
                                If ItemSalesTaxGroupRet.Name.GetValue.ToUpper.Trim = Name.ToUpper.Trim Then
                                    msItemTxnID = ItemSalesTaxGroupRet.ListID.GetValue()
                                    isItemExist = True
                                    Exit For
                                End If
                            End If


                        Case ENORItemRet.ortGroupRet
                            ItemGroupRet = ORItemRet.ItemGroupRet
                            If Not ORItemRet.ItemGroupRet Is Nothing Then
                                If ItemGroupRet.Name.GetValue.ToUpper.Trim = Name.ToUpper.Trim Then
                                    msItemTxnID = ItemGroupRet.ListID.GetValue()
                                    isItemExist = True
                                    Exit For
                                End If
                            End If


                    End Select

                Next index
            End If
        ElseIf Response.StatusCode = ENQBStatusCode.qbsNotFound Then
            isItemExist = False
        Else
            ' Reports the QuickBooks status message together with the name that was searched. The
            ' method still returns False.
            RaiseEvent Errors("While finding service item '" & Name & "'..." & General.NewLineWithTab() & Response.StatusMessage, "IsItemFound")
            isItemExist = False
        End If


        Return isItemExist
    End Function

#End Region

#Region "Add..."

    ''' <summary>
    ''' Asks the user to pick an account in frmServiceItem, then adds an active service item with
    ''' that name, description and account. On success it returns True and stores the new ListID in
    ''' msItemTxnID.
    ''' </summary>
    Public Overridable Function AddServiceItem(ByVal Name As String, ByVal Description As String) As Boolean
        Dim isItemAdded As Boolean = False
        Dim frm As New frmServiceItem
        Dim ItemServiceAdd As IItemServiceAdd
        Dim ItemServiceRet As IItemServiceRet
        Dim AccountID As String

        Try

            ' Uses the same 31-character trim-and-cut as IsItemFound, so a name cut here compares
            ' equal in a later lookup.
            If Name.Trim.Length > 31 Then
                Name = Name.Trim.Substring(0, 31)
            Else
                Name = Name.Trim
            End If

            ' The dialog gets this instance and the final name. It is modal, so the code below
            ' runs only after the user closes it.
            frm.objQuickBooks = Me
            frm.ItemName = Name
            frm.ShowDialog()

            ' A cancel counts as a failure. It is reported through Errors and nothing is sent to
            ' QuickBooks.
            If frm.IsCancelClicked = True Then
                RaiseEvent Errors("User has cancelled to add service '" & Name & "'", "AddServiceItem")
                Return False
            End If

            ' The account is passed by ListID, so the dialog must leave a ListID in AccountID and
            ' not a display name.
            AccountID = frm.AccountID

            MsgRq.ClearRequests()
            MsgRq.Attributes.OnError = ENRqOnError.roeContinue
            ItemServiceAdd = MsgRq.AppendItemServiceAddRq()
            ItemServiceAdd.Name.SetValue(Name)
            ItemServiceAdd.ORSalesPurchase.SalesOrPurchase.Desc.SetValue(Description)
            ItemServiceAdd.IsActive.SetValue(True)
            ' The account reference goes on the same SalesOrPurchase branch as the description, so
            ' both end up in one sales-or-purchase block of the add request.
            ItemServiceAdd.ORSalesPurchase.SalesOrPurchase.AccountRef.ListID.SetValue(AccountID)


            responseMsgSet = sessMgr.DoRequests(MsgRq)
            Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

            If Response.StatusCode = ENQBStatusCode.qbsOK Then
                ItemServiceRet = Response.Detail
                ' On OK the detail is the created service item. Keeping its ListID lets the caller
                ' use the new item right away without calling IsItemFound.
                msItemTxnID = ItemServiceRet.ListID.GetValue()
                RaiseEvent WriteLog("Service item '" & Name & "' added successfully.")
                General.WriteReportFile("Service item '" & Name & "' added successfully." & General.NewLine)
                isItemAdded = True
            Else
                isItemAdded = False
                RaiseEvent Errors("While exporting service item '" & Name & "'..." & General.NewLineWithTab() & Response.StatusMessage, "AddServiceItem")
            End If
        Catch ex As Exception
            ' Exceptions from the dialog, request building or DoRequests all end here. They are
            ' reported with the exception message, and the method returns False.
            isItemAdded = False
            RaiseEvent Errors("While exporting service item '" & Name & "'..." & General.NewLineWithTab() & ex.Message, "AddServiceItem")
        End Try


        Return isItemAdded
    End Function

    ''' <summary>
    ''' Fills the given ComboBox with every service item in the company file, with no filter. Each
    ''' entry is a clsFullNameListID that shows FullName and holds ListID as its value.
    ''' </summary>
    Public Sub FillServiceItemListAccountList(ByRef AccountComboBox As System.Windows.Forms.ComboBox)
        Dim Obj_Account As VELDERIO.clsFullNameListID
        Dim ItemQueryRq As IItemServiceQuery
        Dim Response As QBFC7Lib.IResponse
        Dim ItemServiceRet As IItemServiceRet
        Dim ItemServiceRetList As IItemServiceRetList
        Dim ResponseType As QBFC7Lib.ENResponseType
        Dim ObjType As QBFC7Lib.ENObjectType
        Dim intLoop As Short
        Dim Count As Short
        Dim ResponseList As QBFC7Lib.IResponseList

        Try
            MsgRq.ClearRequests()
            MsgRq.Attributes.OnError = ENRqOnError.roeContinue
            ItemQueryRq = MsgRq.AppendItemServiceQueryRq()

            responseMsgSet = sessMgr.DoRequests(MsgRq)
            ' The box is emptied only after DoRequests returns. An exception thrown while sending
            ' goes straight to the Catch block and leaves the previous items in place.
            AccountComboBox.Items.Clear()

            ' Leaves the box empty when no response set or list came back.
            If (responseMsgSet Is Nothing) Or (responseMsgSet.ResponseList Is Nothing) Then Exit Sub

            If (responseMsgSet.ResponseList.Count > 0) Then

                ResponseList = responseMsgSet.ResponseList
                ' A single request was sent, so the last response is the service-item query.
                Response = ResponseList.GetAt(ResponseList.Count() - 1)

                If Not Response Is Nothing Then
                    ' OK and NotFound both go on to the checks below. Any other status is shown to
                    ' the user, raised through Errors, and ends the method with the box empty.
                    If Not Response.StatusCode = ENQBStatusCode.qbsOK AndAlso Not Response.StatusCode = ENQBStatusCode.qbsNotFound Then
                        MessageBox.Show("FillServiceItemListAccountList unexpexcted Error - " & vbCrLf & Response.StatusMessage, "QuickBooks")
                        RaiseEvent Errors(Response.StatusMessage, "FillServiceItemListAccountList")
                        Exit Sub
                    End If
                End If

                If (Response Is Nothing) Or (Response.Type Is Nothing) Then Exit Sub
                ' With NotFound, or when the response has no detail, the method stops here and the
                ' box stays empty.
                If (Response.Detail Is Nothing) Or (Response.Detail.Type Is Nothing) Then Exit Sub

                ResponseType = Response.Type.GetValue()
                ObjType = Response.Detail.Type.GetValue

                ' Both the response type and the detail type must match before Detail is used as a
                ' service-item list. Any other combination leaves the box empty.
                If ResponseType = ENResponseType.rtItemServiceQueryRs And ObjType = ENObjectType.otItemServiceRetList Then

                    ItemServiceRetList = Response.Detail

                Else
                    Exit Sub
                End If

                Count = ItemServiceRetList.Count

                For intLoop = 0 To Count - 1

                    ItemServiceRet = ItemServiceRetList.GetAt(intLoop)

                    ' Entries without a name or ListID are skipped, so the box may hold fewer
                    ' items than Count.
                    If (Not ItemServiceRet Is Nothing) And (Not ItemServiceRet.Name Is Nothing) And (Not ItemServiceRet.ListID Is Nothing) Then

                        Obj_Account = New clsFullNameListID
                        Obj_Account.FullName = ItemServiceRet.FullName.GetValue()
                        Obj_Account.ListID = ItemServiceRet.ListID.GetValue()
                        AccountComboBox.Items.Add(Obj_Account)
                    End If

                Next

                ' The value and display members are set only when something was added. For
                ' example, three service items give three entries that display FullName, while an
                ' empty list leaves the box's bindings untouched.
                If AccountComboBox.Items.Count > 0 Then
                    AccountComboBox.ValueMember = "ListID"
                    AccountComboBox.DisplayMember = "FullName"
                End If

            Else
                Exit Sub
            End If

        Catch ex As Exception
            RaiseEvent Errors("While getting service item list from QuickBooks..." & General.NewLineWithTab() & Err.Description, "FillServiceItemListAccountList")
            MessageBox.Show("Error in getting service item list from QuickBooks..." & General.NewLine() & Err.Description, "QuickBooks", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the ComboBox with accounts of the Income and Other Income types. It follows the same
    ''' request, status and type checks as FillServiceItemListAccountList.
    ''' </summary>
    Public Sub FillIncomeAccountList(ByRef AccountComboBox As System.Windows.Forms.ComboBox)
        Dim Obj_Account As VELDERIO.clsFullNameListID
        Dim AccountQueryRq As IAccountQuery
        Dim Response As QBFC7Lib.IResponse
        Dim accountRet As IAccountRet
        Dim accountRetList As IAccountRetList
        Dim ResponseType As QBFC7Lib.ENResponseType
        Dim ObjType As QBFC7Lib.ENObjectType
        Dim intLoop As Short
        Dim Count As Short
        Dim ResponseList As QBFC7Lib.IResponseList

        ''''' Bug No-21 To fill the Income Account ComboBox'''''
        Try
            MsgRq.ClearRequests()
            MsgRq.Attributes.OnError = ENRqOnError.roeContinue
            AccountQueryRq = MsgRq.AppendAccountQueryRq()
            ' The two added types widen the filter, so an account of either type is returned by
            ' the one query.
            AccountQueryRq.ORAccountListQuery.AccountListFilter.AccountTypeList.Add(ENAccountType.atIncome)
            AccountQueryRq.ORAccountListQuery.AccountListFilter.AccountTypeList.Add(ENAccountType.atOtherIncome)

            responseMsgSet = sessMgr.DoRequests(MsgRq)
            AccountComboBox.Items.Clear()

            If (responseMsgSet Is Nothing) Or (responseMsgSet.ResponseList Is Nothing) Then Exit Sub

            If (responseMsgSet.ResponseList.Count > 0) Then

                ResponseList = responseMsgSet.ResponseList
                Response = ResponseList.GetAt(ResponseList.Count() - 1)

                If Not Response Is Nothing Then
                    ' Unexpected statuses are both shown in a message box and raised through
                    ' Errors. NotFound falls through and leaves the box empty.
                    If Not Response.StatusCode = ENQBStatusCode.qbsOK AndAlso Not Response.StatusCode = ENQBStatusCode.qbsNotFound Then
                        MessageBox.Show("FillIncomeAccountList unexpexcted Error - " & vbCrLf & Response.StatusMessage, "QuickBooks")
                        RaiseEvent Errors(Response.StatusMessage, "FillIncomeAccountList")
                        Exit Sub
                    End If
                End If

                If (Response Is Nothing) Or (Response.Type Is Nothing) Then Exit Sub
                If (Response.Detail Is Nothing) Or (Response.Detail.Type Is Nothing) Then Exit Sub

                ResponseType = Response.Type.GetValue()
                ObjType = Response.Detail.Type.GetValue

                ' Detail is used as an account list only when the response is an account query
                ' result holding an account list.
                If ResponseType = ENResponseType.rtAccountQueryRs And ObjType = ENObjectType.otAccountRetList Then

                    accountRetList = Response.Detail

                Else
                    Exit Sub
                End If

                Count = accountRetList.Count

                For intLoop = 0 To Count - 1

                    accountRet = accountRetList.GetAt(intLoop)

                    ' An account is listed only if its name, type and ListID are all present. Its
                    ' FullName is what the user sees, and its ListID is the value.
                    If (Not accountRet Is Nothing) And (Not accountRet.Name Is Nothing) And (Not accountRet.AccountType Is Nothing) And (Not accountRet.ListID Is Nothing) Then

                        Obj_Account = New clsFullNameListID
                        Obj_Account.FullName = accountRet.FullName.GetValue()
                        Obj_Account.ListID = accountRet.ListID.GetValue()
                        AccountComboBox.Items.Add(Obj_Account)
                    End If

                Next

                If AccountComboBox.Items.Count > 0 Then
                    AccountComboBox.ValueMember = "ListID"
                    AccountComboBox.DisplayMember = "FullName"
                End If

            Else
                Exit Sub
            End If

        Catch ex As Exception
            RaiseEvent Errors("While getting account list from QuickBooks..." & General.NewLineWithTab() & Err.Description, "FillIncomeAccountList")
            MessageBox.Show("Error in getting account list from QuickBooks..." & General.NewLine() & Err.Description, "QuickBooks", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Returns True when a class has exactly this name, ignoring case, and stores its ListID in
    ''' msClassListID. Unlike IsItemFound, it does not trim or shorten the name before querying, and
    ''' exceptions from DoRequests reach the caller.
    ''' </summary>
    Public Overridable Function IsClassFound(ByVal Name As String) As Boolean
        Dim intCount As Integer
        Dim isClassExist As Boolean = False
        Dim ClassRetList As IClassRetList

        ' Reset first so an unmatched lookup never leaves an earlier class's ListID behind.
        msClassListID = Nothing

        MsgRq.ClearRequests()
        MsgRq.Attributes.OnError = ENRqOnError.roeContinue
        Dim ClassQueryRq As IClassQuery = MsgRq.AppendClassQueryRq()

        ' Starts-with matching can return several classes, such as "East" and "Eastern". The loop
        ' keeps only the one whose trimmed, upper-cased name is equal.
        ClassQueryRq.ORListQuery.ListFilter.ORNameFilter.NameFilter.Name.SetValue(Name)
        ClassQueryRq.ORListQuery.ListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcStartsWith)


        responseMsgSet = sessMgr.DoRequests(MsgRq)
        Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

        If Response.StatusCode = ENQBStatusCode.qbsOK Then
            isClassExist = False
            ClassRetList = Response.Detail
            If Not ClassRetList Is Nothing Then
                For intCount = 0 To ClassRetList.Count - 1
                    ' The comparison trims both sides, so " east" matches a class named "EAST"
                    ' even though the filter used the untrimmed text.
                    If ClassRetList.GetAt(intCount).Name.GetValue.ToUpper.Trim = Name.ToUpper.Trim Then
                        msClassListID = ClassRetList.GetAt(intCount).ListID.GetValue()
                        isClassExist = True
                        Exit For
                    End If
                Next intCount
            End If
        ElseIf Response.StatusCode = ENQBStatusCode.qbsNotFound Then
            isClassExist = False
        Else
            RaiseEvent Errors("While finding class '" & Name & "'..." & General.NewLineWithTab() & Response.StatusMessage, "IsClassFound")
            isClassExist = False
        End If


        Return isClassExist
    End Function

    ''' <summary>
    ''' Adds a class with the given name and, on success, stores its ListID in msClassListID for
    ''' later use. The name is sent as given, with no trimming or length cut.
    ''' </summary>
    Public Function AddClass(ByVal Name As String) As Boolean
        Dim isClassAdded As Boolean = False
        Dim ClassAdd As IClassAdd
        Dim classRet As IClassRet

        Try
            MsgRq.ClearRequests()
            MsgRq.Attributes.OnError = ENRqOnError.roeContinue
            ClassAdd = MsgRq.AppendClassAddRq()
            ' Only the name is set on the add request, so no other class fields are filled in.
            ClassAdd.Name.SetValue(Name)

            responseMsgSet = sessMgr.DoRequests(MsgRq)
            Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

            If Response.StatusCode = ENQBStatusCode.qbsOK Then
                classRet = Response.Detail
                ' On OK the detail is the created class. Its ListID replaces whatever an earlier
                ' lookup left in msClassListID.
                msClassListID = classRet.ListID.GetValue()
                RaiseEvent WriteLog("Class '" & Name & "' added successfully.")
                General.WriteReportFile("Class '" & Name & "' added successfully." & General.NewLine)
                isClassAdded = True
            Else
                isClassAdded = False
                RaiseEvent Errors("While exporting class '" & Name & "'..." & General.NewLineWithTab() & Response.StatusMessage, "AddClass")
            End If
        Catch ex As Exception
            isClassAdded = False
            RaiseEvent Errors("While exporting class '" & Name & "'..." & General.NewLineWithTab() & ex.Message, "AddClass")
        End Try


        Return isClassAdded
    End Function

    ''' <summary>
    ''' Looks up a sales rep by Initial, not by Name, and stores the matching ListID in msRepListID.
    ''' Name appears only in the error text. Exceptions from DoRequests reach the caller.
    ''' </summary>
    Public Function IsSalesRepFound(ByVal Initial As String, ByVal Name As String) As Boolean
        Dim intCount As Integer
        Dim isRepFound As Boolean = False
        Dim SalesRepRetList As ISalesRepRetList


        ' Cleared so a miss never returns the ListID of a rep found in an earlier call.
        msRepListID = Nothing

        '''''''''''''''''''' QUERY FOR SALES REP ''''''''''''''''''''''''''''''''
        MsgRq.ClearRequests()
        MsgRq.Attributes.OnError = ENRqOnError.roeContinue
        Dim SalesRepQueryRq As ISalesRepQuery = MsgRq.AppendSalesRepQueryRq()

        ' The name filter is given the initial, so reps whose initials start with it come back.
        ' The loop then keeps only an exact match, ignoring case.
        SalesRepQueryRq.ORListQuery.ListFilter.ORNameFilter.NameFilter.Name.SetValue(Initial)
        SalesRepQueryRq.ORListQuery.ListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcStartsWith)

        responseMsgSet = sessMgr.DoRequests(MsgRq)

        Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

        If Response.StatusCode = ENQBStatusCode.qbsOK Then
            isRepFound = False
            SalesRepRetList = Response.Detail
            If Not SalesRepRetList Is Nothing Then
                For intCount = 0 To SalesRepRetList.Count - 1
                    ' The match is on the Initial field, so two reps with different names but the
                    ' same initial resolve to the first one returned.
                    If SalesRepRetList.GetAt(intCount).Initial.GetValue.ToUpper.Trim = Initial.ToUpper.Trim Then
                        msRepListID = SalesRepRetList.GetAt(intCount).ListID.GetValue()
                        isRepFound = True
                        Exit For
                    End If
                Next intCount
            End If
        ElseIf Response.StatusCode = ENQBStatusCode.qbsNotFound Then
            isRepFound = False
        Else
            ' The error names the rep by Name, even though the search used Initial.
            RaiseEvent Errors("While finding Sales Rep. (Adjuster) '" & Name & "'..." & General.NewLineWithTab() & Response.StatusMessage, "IsSalesRepFound")
            isRepFound = False
        End If


        Return isRepFound
    End Function

    ''' <summary>
    ''' Appends one row per vendor to the caller's DataTable, with the ListID in column 0 and the
    ''' Name in column 1. The table must already have at least two columns. Existing rows are not
    ''' removed, so calling it twice lists each vendor twice.
    ''' </summary>
    Public Sub FillVendorList(ByVal dt As DataTable)
        Dim Count As Integer
        Dim row As DataRow

        Try
            MsgRq.ClearRequests()
            MsgRq.Attributes.OnError = ENRqOnError.roeContinue
            Dim VendorQuery As IVendorQuery = MsgRq.AppendVendorQueryRq()

            ' This query has no filter, so every vendor the response holds is added.
            responseMsgSet = sessMgr.DoRequests(MsgRq)

            Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

            ' Statuses other than OK, including NotFound, add nothing and raise no error.
            If Response.StatusCode = ENQBStatusCode.qbsOK Then
                Dim VendorRetList As IVendorRetList
                VendorRetList = Response.Detail
                If Not VendorRetList Is Nothing Then
                    For Count = 0 To VendorRetList.Count - 1
                        row = dt.NewRow()
                        Dim TheType As QBFC7Lib.ENListObjType
                        TheType = VendorRetList.GetAt(Count).Type.GetValue()
                        row(0) = VendorRetList.GetAt(Count).ListID.GetValue()
                        row(1) = VendorRetList.GetAt(Count).Name.GetValue()
                        dt.Rows.Add(row)
                        ' Accepting after each row marks it Unchanged. Code that later reads the
                        ' table's changes will not see these rows as added.
                        dt.AcceptChanges()
                    Next Count
                End If
            End If
        Catch ex As Exception
            RaiseEvent Errors("Error while getting the Vendor List " & General.NewLineWithTab() & ex.Message, "FillVendorList")
        End Try
    End Sub

    ''' <summary>
    ''' Appends one row per bank account to the caller's DataTable, with the ListID in column 0 and
    ''' the FullName in column 1. Like FillVendorList, it keeps any existing rows and stays silent
    ''' on statuses other than OK.
    ''' </summary>
    Public Sub FillBankAccountList(ByRef dt As DataTable)
        Dim Count As Integer
        Dim row As DataRow

        Try
            MsgRq.ClearRequests()
            MsgRq.Attributes.OnError = ENRqOnError.roeContinue
            Dim AccountQuery As IAccountQuery = MsgRq.AppendAccountQueryRq()

            ' Only the Bank account type is requested, so income, expense and other accounts never
            ' reach the table.
            AccountQuery.ORAccountListQuery.AccountListFilter.AccountTypeList.Add(ENAccountType.atBank)

            responseMsgSet = sessMgr.DoRequests(MsgRq)

            Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

            If Response.StatusCode = ENQBStatusCode.qbsOK Then

                Dim AccountRetList As IAccountRetList

                AccountRetList = Response.Detail

                If Not AccountRetList Is Nothing Then
                    For Count = 0 To AccountRetList.Count - 1
                        row = dt.NewRow()
                        Dim TheType As QBFC7Lib.ENListObjType
                        TheType = AccountRetList.GetAt(Count).Type.GetValue()
                        row(0) = AccountRetList.GetAt(Count).ListID.GetValue()
                        ' FullName is used here, whereas FillVendorList uses Name. For bank
                        ' accounts, the table gets the same text the Fill methods show in combo
                        ' boxes.
                        row(1) = AccountRetList.GetAt(Count).FullName.GetValue()
                        dt.Rows.Add(row)
                        dt.AcceptChanges()
                    Next Count
                End If
            End If
        Catch ex As Exception
            ' Exceptions raised while sending the request or building rows are reported through
            ' Errors. Rows added before the failure stay in the table.
            RaiseEvent Errors("Error while getting the Account List " & General.NewLineWithTab() & ex.Message, "FillAccountList")
        End Try
    End Sub


#End Region

End Class
