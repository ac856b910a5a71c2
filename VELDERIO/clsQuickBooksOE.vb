Imports QBFC7Lib
''' <summary>
''' Online Edition variant of clsQuickBooks. All calls share sessMgr, MsgRq, responseMsgSet and
''' Response. Each method clears MsgRq, appends one request and reads the last response. A call
''' therefore overwrites what the previous one left in those fields.
''' </summary>
Public Class clsQuickBooksOE
    Inherits clsQuickBooks

#Region "OPEN/CLOSE QUICKBOOKS"
    Public Overrides Function OpenQuickBooks() As Boolean
        Dim sApplicationName As String = General.ApplicationName
        Dim bStatus As Boolean = False
        ' Reset before the Try, so a failed open leaves no company file name behind.
        msQBCompanyFileName = ""
        mbQBOpened = False

        Try
            ' The connection and session are opened only once while the session lasts. Later calls
            ' reuse the existing sessMgr and MsgRq and only refresh the Check payment method ID.
            If sessMgr Is Nothing OrElse Not mbQBSessionBegun Then
                sessMgr = New QBFC7Lib.QBSessionManager
                'Set up the necessary properties for the connection with application name as sApplicationName and 
                'the connection type Next,open the connection and begin the session with QuickBooks
                sessMgr.OpenConnection2("YOUR-APP-ID", sApplicationName, ENConnectionType.ctRemoteQBOE)
                ' The flag is set before BeginSession, so it already shows an open connection if
                ' BeginSession throws and the Catch calls CloseQuickBooks.
                mbQBOpened = True
                sessMgr.BeginSession("", ENOpenMode.omDontCare)
                Dim sVersion As String = "QuickBooks Online Edition"   'Added on 14-May-2012

                'The connection to QuickBooks is established and the session has begun.
                'Now we can make request.
                'If the process goes through up to this point, it means that the connection to the company file is successful.

                mbQBSessionBegun = True
                RaiseWriteLog("***" & General.NewLine() & "QuickBooks opened successfully.")
                RaiseWriteLog("QuickBooks Version : " & sVersion)
                RaiseWriteLog("Session begun successfully.")
                bStatus = True

                ' MsgRq exists only after the session has begun. Every query and add method
                ' depends on it, and roeStop is applied again before each request.
                MsgRq = sessMgr.CreateMsgSetRequest(msCountry, msQBXMLMajorVersion, msQBXMLMinorVersion)
                MsgRq.Attributes.OnError = ENRqOnError.roeStop
            Else
                mbQBOpened = True
                bStatus = True
            End If

            ' This also runs when the session is already open. An exception here reaches the
            ' Catch, which closes QuickBooks and returns False.
            GetPaymentMethodIDForCheck()

        Catch ex As Exception
            MessageBox.Show("Error in opening QuickBooks..." & General.NewLine() & ex.Message, "QuickBooks")
            Me.RaiseError("While opening QuickBooks..." & General.NewLineWithTab() & ex.Message, "OpenQuickBooks")
            Me.CloseQuickBooks()
            bStatus = False
        End Try
        Return bStatus
    End Function
#End Region

#Region "INVOICE/SERVICE ITEM ROUTINE"
    ''Purpose               : Adds the invoice 
    ''Parameters This Sub takes
    'passes through     : InvoiceRow - The Current Invoice data row
    '''''                      dvInvoiceDetails - The dataview of invoice details
    ''What this Sub calls   : IsClassfound
    '''''                      AddServiceItem
    '''''                      IsServiceItemFound
    ''                      RaiseError
    Public Overrides Function AddInvoice(ByVal InvoiceRow As System.Data.DataRow, ByVal InvoiceDetails As System.Data.DataView) As Boolean
        Dim bIsError As Boolean
        Dim bExportInvoice As Boolean = False
        Dim row As System.Data.DataRow
        Dim sInvoiceNumber As String = "", nCount As Integer
        Dim sClassName As String = "", sCustomerID As String = ""
        Dim sMsg As String = ""

        Try
            ' A blank QBListID skips the ListID lookup through OrElse. Otherwise the stored ListID
            ' is checked in QuickBooks. Either failure sends the user to the mapping dialog.
            bIsError = False

            'Check if Customer exists in QuickBooks file if not Mapped.
            If (InvoiceRow.IsNull("QBListID") OrElse InvoiceRow("QBListID").ToString.Trim = "") _
            OrElse (IsCustomerFound(InvoiceRow("CompanyName").ToString.Trim, InvoiceRow("QBListID").ToString.Trim) = False) Then
                bIsError = True
            End If
            'Write the if condition to check the result of the iscustomerfound function is false
            'provide message box to check whether the customer is added if it is not present in the QB file
            If bIsError Then
                Dim frmAddCustomer As New frmCustMapping

                frmAddCustomer.FileTracCustomerName = CStr(InvoiceRow("CompanyName"))
                frmAddCustomer.objQuickBooks = Me
                frmAddCustomer.ShowDialog()

                If frmAddCustomer.IsCancelClicked Then
                    RaiseError("User has cancelled to add customer '" & InvoiceRow("CompanyName") & "'", "AddInvoice")
                    Return False
                Else
                    If frmAddCustomer.IsCustomerMapped = True Then
                        sCustomerID = frmAddCustomer.QBCustomerID
                    ElseIf frmAddCustomer.IsCustomerAdded Then
                        ' The name search runs first so an existing customer with this exact name
                        ' is reused instead of being added again. IsCustomerFound and AddCustomer
                        ' both leave the ID in msCustTxnID.
                        If IsCustomerFound(CStr(InvoiceRow("CompanyName"))) Then
                            sCustomerID = msCustTxnID
                        Else
                            If AddCustomer(CStr(InvoiceRow("CompanyName")), InvoiceRow("CompanyAddr1").ToString(), InvoiceRow("CompanyAddr2").ToString(), InvoiceRow("CompanyCity").ToString(), InvoiceRow("CompanyState").ToString(), InvoiceRow("CompanyZIP").ToString()) Then
                                sCustomerID = msCustTxnID
                            Else
                                Return False
                            End If
                        End If
                    End If
                End If
                ''Added on 17-Apr-2013
                If sCustomerID IsNot Nothing AndAlso sCustomerID.Trim <> "" Then
                    ' The ID is written back only when the dialog produced a non-empty one, both
                    ' to the customer list and to this invoice row.
                    AddCustomerListToFileTrac(CStr(InvoiceRow("CompanyName")), sCustomerID)
                    UpdateQBCustListID(InvoiceRow, sCustomerID)
                End If
            Else
                ' Reached only when the stored ListID was found in QuickBooks.
                sCustomerID = InvoiceRow("QBListID")
            End If

            If Not InvoiceRow.IsNull("InvoiceNumber") Then
                Try
                    ' The class name is the first two characters of InvoiceNumber, so "AB1234"
                    ' gives "AB". A shorter number makes Substring throw. The inner Catch then
                    ' clears sClassName, and the invoice is posted without a class.
                    sClassName = InvoiceRow("InvoiceNumber").ToString.Substring(0, 2)
                    If sClassName <> "" Then
                        If IsClassFound(sClassName) = False Then
                            If AddClass(sClassName) = False Then
                                ' If the class cannot be created, the invoice still goes out, just
                                ' without a ClassRef.
                                sClassName = ""
                            End If
                        End If
                    End If
                Catch ex As Exception
                    sClassName = ""
                End Try
            End If

            ' Every service item is checked or created before the invoice request is built,
            ' because each lookup and add clears the shared MsgRq. Any blank, missing or
            ' uncreatable item aborts the whole invoice before anything is posted.
            For nCount = 0 To InvoiceDetails.Count - 1
                row = InvoiceDetails(nCount).Row
                If (row.IsNull("invLineName") OrElse row("invLineName").ToString.Trim = "") Then
                    RaiseError("Blank Line (Service Item) Name found..." & General.NewLineWithTab() & ", Cannot proceed for this invoice.", "AddInvoice")
                    Return False
                End If
                ' Thanks to OrElse, the add dialog appears only for items the lookup did not find.
                If Not (IsServiceItemFound(CStr(row("invLineName"))) OrElse AddServiceItem(CStr(row("invLineName")), row("invLineDescription").ToString())) Then
                    Return False
                End If
            Next nCount

            ' QuickBooks receives QBInvoiceNumber as its RefNumber. InvoiceNumber is used only for
            ' the class prefix and the log text.
            sInvoiceNumber = InvoiceRow("QBInvoiceNumber")
            ' Clears whatever the last lookup or add left in the shared message set, so DoRequests
            ' sends only the invoice.
            MsgRq.ClearRequests()
            MsgRq.Attributes.OnError = ENRqOnError.roeStop
            Dim InvoiceAddRq As IInvoiceAdd
            InvoiceAddRq = MsgRq.AppendInvoiceAddRq()
            InvoiceAddRq.CustomerRef.ListID.SetValue(sCustomerID)
            InvoiceAddRq.RefNumber.SetValue(sInvoiceNumber)
            InvoiceAddRq.TxnDate.SetValue(InvoiceRow("InvoiceDate"))
            If sClassName.Trim <> "" Then
                InvoiceAddRq.ClassRef.FullName.SetValue(sClassName)
            End If
            Dim InvoiceLineAdd As IInvoiceLineAdd
            'The line item in QuickBooks is called a service item.
            'used for loop to loop through invoice details and add detail rows.
            For nCount = 0 To InvoiceDetails.Count - 1
                row = InvoiceDetails(nCount).Row
                'invoice line
                'Add an invoice line item
                InvoiceLineAdd = InvoiceAddRq.ORInvoiceLineAddList.Append().InvoiceLineAdd
                ' Lines refer to items by name, not by the ListID that IsServiceItemFound stored
                ' in msItemTxnID.
                InvoiceLineAdd.ItemRef.FullName.SetValue(row("invLineName"))
                If (row.IsNull("invLineDescription") = False) Then
                    InvoiceLineAdd.Desc.SetValue(row("invLineDescription"))
                End If
                ' Val reads the leading number of the text and gives 0 when there is none.
                ' Math.Round rounds halves to even, so 2.125 becomes 2.12, not 2.13.
                InvoiceLineAdd.Quantity.SetValue(Math.Round(Val(row("invLineQty")), 2))
                InvoiceLineAdd.Amount.SetValue(Math.Round(Val(row("invLineAmt")), 2))
            Next nCount
            responseMsgSet = sessMgr.DoRequests(MsgRq)
            ' Only one request is ever queued, so the last response is the one for this invoice.
            Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)
            If Response.StatusCode = ENQBStatusCode.qbsOK Then
                Dim InvoiceRet As IInvoiceRet
                InvoiceRet = Response.Detail
                If InvoiceRet IsNot Nothing Then
                    msInvTxnID = InvoiceRet.TxnID.GetValue
                    sMsg = "Invoice: " & InvoiceRow("InvoiceNumber") & " (" & sInvoiceNumber & ") saved successfully - QB Txn ID: " & msInvTxnID
                Else
                    sMsg = "Invoice: " & InvoiceRow("InvoiceNumber") & " (" & sInvoiceNumber & ") saved successfully."
                End If
                bExportInvoice = True
                Me.AddInvDetToExportedInvoiceList(CInt(InvoiceRow("InvoiceID")), CStr(InvoiceRow("InvoiceNumber")), sInvoiceNumber, Me.msInvTxnID)
                RaiseWriteLog(sMsg)
            Else
                bExportInvoice = False
                ' A non-zero status throws nothing. The invoice is only logged as an error and
                ' False is returned.
                RaiseError("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & Response.StatusMessage, "AddInvoice")
            End If

        Catch ex As Exception
            bExportInvoice = False
            RaiseError("While exporting invoice: " & InvoiceRow("InvoiceNumber") & "..." & General.NewLineWithTab() & ex.Message, "AddInvoice")
        End Try
        Return bExportInvoice
    End Function

    ''Purpose               : Searches for a service item
    ''Parameters This sub takes
    'passes through     : Name - The service item to be searched for
    ''What this Sub does    : Sets msItemTxnID to the ListID of the designated service item
    ''                        
    Public Shadows Function IsServiceItemFound(ByVal Name As String) As Boolean
        ' Shadows hides the base member instead of overriding it. Calls made through a
        ' clsQuickBooks reference run the base version, not this one.
        Dim i As Integer
        Dim bExists As Boolean = False
        'The name of the service item that you would like to find in QuickBooks 
        Dim sServiceItemName As String = Name
        ' Cleared first, so a failed or empty search never leaves an earlier item's ID behind.
        msItemTxnID = Nothing
        MsgRq.ClearRequests()
        MsgRq.Attributes.OnError = ENRqOnError.roeStop
        Dim request As IItemServiceQuery
        'We make our query request from the company file 
        request = MsgRq.AppendItemServiceQueryRq()
        ' Setting FromName and ToName to the same value limits the query to that name. The loop
        ' below then re-checks each result, ignoring case and surrounding spaces.
        request.ORListQuery.ListFilter.ORNameFilter.NameRangeFilter.FromName.SetValue(sServiceItemName)
        request.ORListQuery.ListFilter.ORNameFilter.NameRangeFilter.ToName.SetValue(sServiceItemName)
        'We send the request to QuickBooks 
        responseMsgSet = sessMgr.DoRequests(MsgRq)
        Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)
        If Response.StatusCode = ENQBStatusCode.qbsOK Then
            bExists = False
            Dim itemServiceRetList As IItemServiceRetList
            itemServiceRetList = Response.Detail
            If Not itemServiceRetList Is Nothing Then
                For i = 0 To itemServiceRetList.Count - 1
                    If itemServiceRetList.GetAt(i).Name.GetValue.ToUpper.Trim = Name.ToUpper.Trim Then
                        msItemTxnID = itemServiceRetList.GetAt(i).ListID.GetValue
                        bExists = True
                        Exit For
                    End If
                Next
            End If
        ElseIf Response.StatusCode = ENQBStatusCode.qbsNotFound Then
            ' no item service object found
            bExists = False
        Else
            RaiseError("While finding service item '" & Name & "'..." & General.NewLineWithTab() & Response.StatusMessage, "IsServiceItemFound")
            bExists = False
        End If
        'If the service item is not found in QuickBooks, then we will have to add a service item. 
        Return bExists
    End Function

    ''Purpose               : Adds a service item after the user has chosen its account
    ''Parameters This Function takes
    'passes through     : Name - The name of the service item
    '''''                      Description - The description of the service item
    Public Overrides Function AddServiceItem(ByVal Name As String, ByVal Description As String) As Boolean
        Dim bAdded As Boolean = False
        ' The dialog asks the user for the account the new item posts to. Cancelling returns
        ' False, which aborts the calling invoice.
        Dim frmItem As New frmServiceItem
        Dim ItemServiceAddRq As IItemServiceAdd
        Dim ItemServiceRet As IItemServiceRet
        Dim sAccountID As String

        Try
            frmItem.objQuickBooks = Me
            frmItem.ItemName = Name
            frmItem.ShowDialog()

            If frmItem.IsCancelClicked Then
                RaiseError("User has cancelled to add service '" & Name & "'", "AddServiceItem")
                Return False
            End If

            sAccountID = frmItem.AccountID
            MsgRq.ClearRequests()
            MsgRq.Attributes.OnError = ENRqOnError.roeStop
            ItemServiceAddRq = MsgRq.AppendItemServiceAddRq()
            ItemServiceAddRq.Name.SetValue(Name)
            ItemServiceAddRq.ORSalesPurchase.SalesOrPurchase.Desc.SetValue(Description)
            ItemServiceAddRq.ORSalesPurchase.SalesOrPurchase.AccountRef.ListID.SetValue(sAccountID)
            'We send the request to QuickBooks 
            responseMsgSet = sessMgr.DoRequests(MsgRq)
            Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)
            If Response.StatusCode = ENQBStatusCode.qbsOK Then
                ItemServiceRet = Response.Detail
                ' A success status with no detail still returns False and leaves msItemTxnID
                ' unchanged.
                If ItemServiceRet IsNot Nothing Then
                    msItemTxnID = ItemServiceRet.ListID.GetValue
                    RaiseWriteLog("Service item '" & Name & "' added successfully.")
                    bAdded = True
                End If
            Else
                bAdded = False
                RaiseError("While exporting service item '" & Name & "'..." & General.NewLineWithTab() & Response.StatusMessage, "AddServiceItem")
            End If

        Catch ex As Exception
            bAdded = False
            RaiseError("While exporting service item '" & Name & "'..." & General.NewLineWithTab() & ex.Message, "AddServiceItem")
        End Try
        Return bAdded
    End Function
#End Region

    'This Function is over-ridden to match class name entirely rather than first 41 characters in case of online edition.
    Public Overrides Function IsClassFound(ByVal Name As String) As Boolean
        Dim i As Integer
        Dim bExists As Boolean = False
        'The name of the class that you would like to find in QuickBooks 
        Dim sClassName As String = Name
        ' Cleared first, so msClassListID holds an ID only when this search matched.
        msClassListID = Nothing
        MsgRq.ClearRequests()
        MsgRq.Attributes.OnError = ENRqOnError.roeStop
        Dim request As IClassQuery
        'We make our query request from the company file 
        request = MsgRq.AppendClassQueryRq()
        request.ORListQuery.ListFilter.ORNameFilter.NameRangeFilter.FromName.SetValue(sClassName)
        request.ORListQuery.ListFilter.ORNameFilter.NameRangeFilter.ToName.SetValue(sClassName)
        'We send the request to QuickBooks 
        responseMsgSet = sessMgr.DoRequests(MsgRq)
        Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)
        If Response.StatusCode = ENQBStatusCode.qbsOK Then
            bExists = False
            Dim classRetList As IClassRetList
            classRetList = Response.Detail
            If Not classRetList Is Nothing Then
                For i = 0 To classRetList.Count - 1
                    If classRetList.GetAt(i).Name.GetValue.ToUpper.Trim = Name.ToUpper.Trim Then
                        msClassListID = classRetList.GetAt(i).ListID.GetValue
                        bExists = True
                        Exit For
                    End If
                Next
            End If
        ElseIf Response.StatusCode = ENQBStatusCode.qbsNotFound Then
            'No Class Object Found
            bExists = False
        Else
            RaiseError("While finding class '" & Name & "'..." & General.NewLineWithTab() & Response.StatusMessage, "IsClassFound")
            bExists = False
        End If
        'If the class is not found in QuickBooks, then we will have to add a class. 
        Return bExists
    End Function
    'This function is over-ridden to match full customer name instead of the first 41 characters the reason is in online edition we cannot 
    ''add a customer with the same name in same company file while in desktop we can.
    Public Overrides Function IsCustomerFound(ByVal Name As String) As Boolean
        Dim i As Integer
        Dim bExists As Boolean = False
        'The name of the customer that you would like to find in QuickBooks 
        Dim sCustomerName As String = Name
        ' Cleared first, so callers reading msCustTxnID after a False result see Nothing.
        msCustTxnID = Nothing
        MsgRq.ClearRequests()
        MsgRq.Attributes.OnError = ENRqOnError.roeStop
        Dim request As ICustomerQuery
        'We make our query request from the company file 
        request = MsgRq.AppendCustomerQueryRq()
        request.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameRangeFilter.FromName.SetValue(sCustomerName)
        request.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameRangeFilter.ToName.SetValue(sCustomerName)
        'We send the request to QuickBooks 
        responseMsgSet = sessMgr.DoRequests(MsgRq)
        Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)
        If Response.StatusCode = ENQBStatusCode.qbsOK Then
            bExists = False
            Dim customerRetList As ICustomerRetList
            customerRetList = Response.Detail
            If Not customerRetList Is Nothing Then
                For i = 0 To customerRetList.Count - 1
                    ' The whole trimmed name must match, ignoring case. A partial or prefix match
                    ' does not count.
                    If customerRetList.GetAt(i).Name.GetValue.ToUpper.Trim = Name.ToUpper.Trim Then
                        msCustTxnID = customerRetList.GetAt(i).ListID.GetValue
                        bExists = True
                        Exit For
                    End If
                Next
            End If
        ElseIf Response.StatusCode = ENQBStatusCode.qbsNotFound Then
            'No Customer Object Found 
            bExists = False
        Else
            RaiseError("While finding customer '" & Name & "'..." & General.NewLineWithTab() & Response.StatusMessage, "IsCustomerFound")
            bExists = False
        End If
        'If the customer is not found in QuickBooks, then we will have to add a customer. 
        Return bExists
    End Function

    'This Function is overridden to resolve customer name limit issue. The issue is that QB Online edition allows same name' customers in the same company file. 
    Public Overrides Function IsCustomerFound(ByVal Name As String, ByVal QBListID As String) As Boolean
        Dim i As Integer
        Dim bExists As Boolean = False
        msCustTxnID = Nothing
        MsgRq.ClearRequests()
        MsgRq.Attributes.OnError = ENRqOnError.roeStop
        Dim request As ICustomerQuery
        'We make our query request from the company file 
        'Here we would like to find the customer by its ListID
        request = MsgRq.AppendCustomerQueryRq()
        ' The lookup is by ListID alone. The Name argument is used only in the error text.
        request.ORCustomerListQuery.ListIDList.Add(QBListID)
        'We send the request to QuickBooks 
        responseMsgSet = sessMgr.DoRequests(MsgRq)
        Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)
        If Response.StatusCode = ENQBStatusCode.qbsOK Then
            bExists = False
            Dim customerRetList As ICustomerRetList
            customerRetList = Response.Detail
            If Not customerRetList Is Nothing Then
                For i = 0 To customerRetList.Count - 1
                    ' Returned ListIDs are compared ignoring case and surrounding spaces. Only an
                    ' exact match sets msCustTxnID.
                    If customerRetList.GetAt(i).ListID.GetValue.ToUpper.Trim() = QBListID.Trim.ToUpper() Then
                        msCustTxnID = customerRetList.GetAt(i).ListID.GetValue()
                        bExists = True
                        Exit For
                    End If
                Next
            End If
        ElseIf Response.StatusCode = ENQBStatusCode.qbsNotFound Then
            'No Customer Object Found 
            bExists = False
        Else
            'Added on 30-Aug-2012
            If Response.StatusSeverity.ToUpper <> "WARN" Then
                ' Warning-level statuses are not reported. They still return False, so AddInvoice
                ' opens the mapping dialog.
                RaiseError("While finding customer '" & Name & "'..." & General.NewLineWithTab() & Response.StatusMessage, "IsCustomerFound")
            End If
            bExists = False
        End If
        'If the customer is not found in QuickBooks, then we will have to add a customer. 
        Return bExists
    End Function

    Private Sub GetPaymentMethodIDForCheck()
        ' Stays Nothing when no payment method named "Check" exists, whatever its case or
        ' surrounding spaces.
        msPaymentMethodCheckID = Nothing
        MsgRq.ClearRequests()
        MsgRq.Attributes.OnError = ENRqOnError.roeStop
        Dim i As Integer
        ' Declared as Object, so the filter calls below are late-bound and resolved only at run
        ' time.
        Dim request As Object
        'We make our query request from the company file 
        request = MsgRq.AppendPaymentMethodQueryRq()
        request.ORListQuery.ListFilter.ORNameFilter.NameRangeFilter.FromName.SetValue("Check")
        request.ORListQuery.ListFilter.ORNameFilter.NameRangeFilter.ToName.SetValue("Check")

        'We send the request to QuickBooks 
        responseMsgSet = sessMgr.DoRequests(MsgRq)
        Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)
        If Response.StatusCode = ENQBStatusCode.qbsOK Then
            Dim oPaymentMethodList As IPaymentMethodRetList
            oPaymentMethodList = Response.Detail
            If oPaymentMethodList IsNot Nothing Then
                For i = 0 To oPaymentMethodList.Count - 1
                    If oPaymentMethodList.GetAt(i).Name.GetValue.ToUpper.Trim = "CHECK" Then
                        msPaymentMethodCheckID = oPaymentMethodList.GetAt(i).ListID.GetValue
                        Exit For
                    End If
                Next
            End If
        ElseIf Response.StatusCode = ENQBStatusCode.qbsNotFound Then
            msPaymentMethodCheckID = Nothing
        Else
            RaiseError("While finding invoice..." & General.NewLineWithTab() & Response.StatusMessage, "IsInvoiceFound")
            msPaymentMethodCheckID = Nothing
        End If
    End Sub

End Class
