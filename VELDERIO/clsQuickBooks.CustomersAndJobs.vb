' Looks up and creates customers, jobs and service items in QuickBooks through the QBFC request
' and response objects, and reads class codes. Every method shares the same class fields. It
' clears MsgRq, sets stop-on-error, appends exactly one request and sends it with
' sessMgr.DoRequests. It then reads the last entry of responseMsgSet into Response. Lookups and
' adds leave the matched or created ListID in msCustTxnID, msJobListID, msServiceItemListID or
' msItemTxnID for the caller to read, and the job methods take the parent customer's ListID, such
' as the one IsCustomerFound or AddCustomer leaves in msCustTxnID. Because MsgRq, responseMsgSet
' and Response are shared, calls must not overlap.
Imports QBFC7Lib

Partial Public Class clsQuickBooks

#Region "Customer Sub-Routines"

    '/* IsCustomerFound */
    Public Overridable Function IsCustomerFound(ByVal [Name] As String) As Boolean
        ' Finds a customer by exact name. It queries for names that start with Name, then keeps
        ' only a result whose trimmed, upper-cased name equals the trimmed, upper-cased Name. For
        ' example, "Acme" may return "Acme" and "Acme West", but only "Acme" counts. On a match
        ' the ListID is left in msCustTxnID. There is no Try block, so an exception from the
        ' session reaches the caller.
        Dim isCustFound As Boolean = False

        'MsgRq Clear
        msCustTxnID = Nothing
        ' MsgRq is shared by every method here, so requests appended by an earlier call must be
        ' removed or they would be sent again with this one.
        MsgRq.ClearRequests()

        'QBXMLMsgsRq onError stop
        MsgRq.Attributes.OnError = ENRqOnError.roeStop

        'Set request
        Dim qbCustomerRequest As ICustomerQuery
        ' One customer query is the only request in the set. This is why the last response in the
        ' list below is the answer to it.
        qbCustomerRequest = MsgRq.AppendCustomerQueryRq()

        ' Look for a Customer whose name starts with the given name
        qbCustomerRequest.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameFilter.Name.SetValue([Name])
        qbCustomerRequest.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcStartsWith)

        'Response msg set
        responseMsgSet = sessMgr.DoRequests(MsgRq)

        ' walk through the response list.  There will be just one, since
        ' we only issued one request
        Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

        ' the request could return several customers whose names start with the given name
        If Response.StatusCode = ENQBStatusCode.qbsOK Then
            ' An OK status only means the query ran, so the result stays False until an exact name
            ' match is found in the loop.
            isCustFound = False
            Dim CustRet As ICustomerRetList
            CustRet = Response.Detail
            If Not CustRet Is Nothing Then
                For i As Integer = 0 To CustRet.Count - 1
                    ' The starts-with filter is wider than wanted, so exactness is enforced here.
                    ' " acme" and "ACME" compare equal because both sides are trimmed and
                    ' upper-cased.
                    If CustRet.GetAt(i).Name.GetValue.ToUpper.Trim = [Name].ToUpper.Trim Then
                        msCustTxnID = CustRet.GetAt(i).ListID.GetValue
                        isCustFound = True
                        Exit For
                    End If
                Next
            End If
        ElseIf Response.StatusCode = ENQBStatusCode.qbsNotFound Then
            ' Status code = 1, means that no Customer was returned (i.e., there are no Customers
            ' in QuickBooks).
            isCustFound = False
        Else
            ' Some other status code was returned.
            ' Report the error with the status message.
            RaiseEvent Errors("While finding customer '" + [Name] + "'..." + General.NewLineWithTab + Response.StatusMessage, "IsCustomerFound")
            isCustFound = False
        End If

        Return isCustFound
    End Function
    ''' <summary>
    ''' Finds a customer by its ListID instead of its name. Name is used only in the error text. On
    ''' a match the ListID is left in msCustTxnID. Unlike the name overload, a response with warning
    ''' severity is not reported as an error.
    ''' </summary>
    Public Overridable Function IsCustomerFound(ByVal [Name] As String, ByVal QBListID As String) As Boolean
        Dim isCustFound As Boolean = False

        'MsgRq Clear
        msCustTxnID = Nothing
        MsgRq.ClearRequests()

        'QBXMLMsgsRq onError stop
        MsgRq.Attributes.OnError = ENRqOnError.roeStop

        'Set request
        Dim qbCustomerRequest As ICustomerQuery
        qbCustomerRequest = MsgRq.AppendCustomerQueryRq()

        ' Look for the Customer with the given list ID
        qbCustomerRequest.ORCustomerListQuery.ListIDList.Add(QBListID)

        'Response msg set
        responseMsgSet = sessMgr.DoRequests(MsgRq)

        ' walk through the response list.  There will be just one, since
        ' we only issued one request
        Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

        ' qbsNotFound, handled below, is the normal result when the ListID does not exist, so it
        ' returns False without an error event.
        If Response.StatusCode = ENQBStatusCode.qbsOK Then
            isCustFound = False
            Dim CustRet As ICustomerRetList
            CustRet = Response.Detail
            If Not CustRet Is Nothing Then
                For i As Integer = 0 To CustRet.Count - 1
                    ' The returned ListID must equal the requested one after trimming and
                    ' upper-casing both sides, so a padded QBListID still matches.
                    If CustRet.GetAt(i).ListID.GetValue.ToUpper.Trim = QBListID.Trim.ToUpper Then
                        msCustTxnID = CustRet.GetAt(i).ListID.GetValue
                        isCustFound = True
                        Exit For
                    End If
                Next
            End If
        ElseIf Response.StatusCode = ENQBStatusCode.qbsNotFound Then
            ' Status code = 1, means that no Customer was returned (i.e., there are no Customers
            ' in QuickBooks).
            isCustFound = False
        Else
            ' Some other status code was returned.
            ' Report the error with the status message unless it is only a warning.
            If Response.StatusSeverity.ToUpper <> "WARN" Then
                ' Only statuses whose severity is not "WARN" raise Errors. The method returns
                ' False either way.
                RaiseEvent Errors("While finding customer '" + [Name] + "'..." + General.NewLineWithTab + Response.StatusMessage, "IsCustomerFound")
            End If
            isCustFound = False
        End If

        Return isCustFound
    End Function

    '/* AddCustomer */
    Public Function AddCustomer(ByVal [Name] As String, ByVal Address1 As String, ByVal Address2 As String, _
                                ByVal City As String, ByVal State As String, ByVal ZIP As String) As Boolean
        ' Creates a customer and returns True only when QuickBooks returns the new record. Each
        ' text value is cut to a field limit. The name is written as both customer name and
        ' company name, and the same address goes to billing and shipping. On success the new
        ' ListID is left in msCustTxnID. Failures raise Errors and return False rather than
        ' throwing.
        Dim bRC As Boolean = False

        ' Clear cust TXN ID
        msCustTxnID = Nothing

        Try

            'Value Length Verification
            Dim sAddress1 As String = Nothing
            Dim sAddress2 As String = Nothing
            Dim sCity As String = Nothing
            Dim sName As String = Nothing
            Dim sState As String = Nothing
            Dim sZIP As String = Nothing

            ' The limits are 41 characters for names and address lines, 31 for city, 21 for state
            ' and 13 for ZIP. For example, a 50-character name keeps its first 41 characters. A
            ' Nothing argument throws here, and the Catch below turns that into an Errors event
            ' and a False result.
            If [Name].Trim.Length() > 41 Then
                sName = [Name].Substring(0, 41)
            Else
                sName = [Name].Trim
            End If
            If Address1.Trim.Length() > 41 Then
                sAddress1 = Address1.Substring(0, 41)
            Else
                sAddress1 = Address1.Trim
            End If
            If Address2.Trim.Length() > 41 Then
                sAddress2 = Address2.Substring(0, 41)
            Else
                sAddress2 = Address2.Trim
            End If
            If City.Trim.Length() > 31 Then
                sCity = City.Substring(0, 31)
            Else
                sCity = City.Trim
            End If
            If State.Trim.Length() > 21 Then
                sState = State.Substring(0, 21)
            Else
                sState = State.Trim
            End If
            If ZIP.Trim.Length() > 13 Then
                sZIP = ZIP.Substring(0, 13)
            Else
                sZIP = ZIP.Trim
            End If

            'MsgRq Clean
            MsgRq.ClearRequests()

            'QBXMLMsgsRq onError stop
            MsgRq.Attributes.OnError = ENRqOnError.roeStop

            'Building the request 
            Dim qbCustomerAdd As ICustomerAdd
            qbCustomerAdd = MsgRq.AppendCustomerAddRq()
            qbCustomerAdd.Name.SetValue(sName)
            ' The customer name doubles as the company name, so both fields hold the same cut
            ' value.
            qbCustomerAdd.CompanyName.SetValue(sName)

            qbCustomerAdd.BillAddress.Addr1.SetValue(sAddress1)
            qbCustomerAdd.BillAddress.Addr2.SetValue(sAddress2)
            qbCustomerAdd.BillAddress.City.SetValue(sCity)
            qbCustomerAdd.BillAddress.State.SetValue(sState)
            qbCustomerAdd.BillAddress.PostalCode.SetValue(sZIP)

            ' The shipping address is a copy of the billing address, because only one address is
            ' passed in.
            qbCustomerAdd.ShipAddress.Addr1.SetValue(sAddress1)
            qbCustomerAdd.ShipAddress.Addr2.SetValue(sAddress2)
            qbCustomerAdd.ShipAddress.City.SetValue(sCity)
            qbCustomerAdd.ShipAddress.State.SetValue(sState)
            qbCustomerAdd.ShipAddress.PostalCode.SetValue(sZIP)

            'Response msg set
            responseMsgSet = sessMgr.DoRequests(MsgRq)

            ' With only one request sent, the last response is the add response.
            Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

            If Response.StatusCode = ENQBStatusCode.qbsOK Then
                Dim qbCustomerRet As ICustomerRet
                qbCustomerRet = Response.Detail
                If qbCustomerRet Is Nothing Then
                    ' An OK status with no returned record leaves bRC False without raising any
                    ' error event.
                    Exit Try
                End If

                'Cust TXN ID to return
                msCustTxnID = qbCustomerRet.ListID.GetValue()
                ' The log and report use the name as passed, not the cut value actually sent.
                RaiseEvent WriteLog("Customer '" + [Name] + "' added successfully.")
                General.WriteReportFile("Customer '" + [Name] + "' added successfully." + General.NewLine)
                bRC = True
            Else
                'An error occurred while trying to add the customer
                bRC = False
                ' QuickBooks refusals, such as a duplicate name, arrive here as a status message,
                ' not as an exception.
                RaiseEvent Errors("While exporting customer '" + [Name] + "'..." + General.NewLineWithTab + Response.StatusMessage, "AddCustomer")
            End If
        Catch e As Exception
            bRC = False
            RaiseEvent Errors("While exporting customer '" + [Name] + "'..." + General.NewLineWithTab + e.Message, "AddCustomer")
        End Try

        Return bRC
    End Function

    ''' <summary>
    ''' Returns customers whose names match pCustomerName under pMatchCriterion. An empty or Nothing
    ''' name sends no filter, so every customer is returned. The result is Nothing after an error
    ''' status, an exception or an absent detail list. It is an empty collection when the list
    ''' exists but has no entries.
    ''' </summary>
    Public Function GetCustomers(ByVal pCustomerName As String, ByVal pMatchCriterion As ENMatchCriterion) As clsQBCustomers
        Dim objCustomers As clsQBCustomers = Nothing
        Dim objCustomer As clsQBCustomer
        Try
            MsgRq.ClearRequests()

            'QBXMLMsgsRq onError stop
            MsgRq.Attributes.OnError = ENRqOnError.roeStop

            'Building the request 
            Dim customerRq As ICustomerQuery
            customerRq = MsgRq.AppendCustomerQueryRq()

            If Not String.IsNullOrEmpty(pCustomerName) Then
                ' The filter is set only for a non-empty name, because an empty name filter would
                ' not mean "all".
                customerRq.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(pMatchCriterion)
                customerRq.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameFilter.Name.SetValue(pCustomerName)
            End If

            'Response msg set
            responseMsgSet = sessMgr.DoRequests(MsgRq)

            Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)
            'If no problem found...
            If Response.StatusCode = ENQBStatusCode.qbsOK Then

                'Temporary object for response list
                Dim customerRetList As ICustomerRetList
                customerRetList = Response.Detail

                If customerRetList Is Nothing Then Exit Try

                'Fill the objCustomers object
                objCustomers = New clsQBCustomers
                For index As Integer = 0 To customerRetList.Count - 1
                    ' The customer type is read and the value discarded. Nothing below depends on
                    ' it.
                    customerRetList.GetAt(index).Type.GetValue() 'customer type
                    objCustomer = New clsQBCustomer
                    objCustomer.ListID = customerRetList.GetAt(index).ListID.GetValue
                    ' FullName, not Name, is stored, so a job shows with its parent's path, as
                    ' QuickBooks joins hierarchy levels with colons.
                    objCustomer.Name = customerRetList.GetAt(index).FullName.GetValue
                    objCustomers.Add(objCustomer)
                Next

            Else
                objCustomers = Nothing
                RaiseEvent Errors("While getting customers list..." + General.NewLineWithTab + Response.StatusMessage, "GetCustomers")
            End If
        Catch e As Exception
            objCustomers = Nothing
            RaiseEvent Errors("While getting customers list..." + General.NewLineWithTab + e.Message, "GetCustomers (C)")
        End Try
        Return objCustomers
    End Function
    ''' <summary>
    ''' Refills a combo box with sorted customer objects from GetCustomers. Binding uses the ListID
    ''' and Name properties. Any exception is reported both through Errors and in a message box.
    ''' </summary>
    Public Sub FillCustomerList(ByRef CustomerComboBox As ComboBox, ByVal pCustomerName As String, ByVal pMatchCriterion As ENMatchCriterion)
        Dim objCustomers As clsQBCustomers
        Dim objCustomer As clsQBCustomer
        Try
            objCustomers = GetCustomers(pCustomerName, pMatchCriterion)
            If objCustomers IsNot Nothing Then
                objCustomers.Sort()
            End If

            ' The box is cleared even when the lookup returned Nothing, so a failed query leaves
            ' it empty rather than showing stale entries.
            CustomerComboBox.Items.Clear()
            If objCustomers IsNot Nothing Then
                For index As Integer = 0 To objCustomers.Count - 1
                    objCustomer = objCustomers.Item(index)
                    CustomerComboBox.Items.Add(objCustomer)
                Next
                ' ValueMember and DisplayMember are set only when at least one item was added.
                If CustomerComboBox.Items.Count > 0 Then
                    CustomerComboBox.ValueMember = "ListID"
                    CustomerComboBox.DisplayMember = "Name"
                End If
            End If
        Catch ex As Exception
            RaiseEvent Errors("While getting customer list from QuickBooks..." + General.NewLineWithTab + Err.Description, "FillCustomerList")
            MessageBox.Show("Error in getting customer list from QuickBooks..." & General.NewLine & Err.Description, "QuickBooks", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Reads every QuickBooks class with no filter. Each class is stored in the customer container
    ''' types as a ListID and Name pair, so the same combo binding works. It returns Nothing on an
    ''' error status, an exception or an absent list.
    ''' </summary>
    Public Function GetClasscodes() As clsQBCustomers
        Dim objCustomers As clsQBCustomers = Nothing
        Dim objCustomer As clsQBCustomer
        Try
            MsgRq.ClearRequests()

            'QBXMLMsgsRq onError stop
            MsgRq.Attributes.OnError = ENRqOnError.roeStop

            'Building the request 
            MsgRq.AppendClassQueryRq()

            'Response msg set
            responseMsgSet = sessMgr.DoRequests(MsgRq)

            Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)
            'If no problem found...
            If Response.StatusCode = ENQBStatusCode.qbsOK Then

                'Temporary object for response list
                Dim classRetList As IClassRetList
                classRetList = Response.Detail

                If classRetList Is Nothing Then Exit Try

                'Fill the objCustomers object
                objCustomers = New clsQBCustomers
                For index As Integer = 0 To classRetList.Count - 1
                    ' As in GetCustomers, this value is read and discarded.
                    classRetList.GetAt(index).Type.GetValue()
                    objCustomer = New clsQBCustomer
                    objCustomer.ListID = classRetList.GetAt(index).ListID.GetValue
                    ' Name, not FullName, is used here, so subclasses show only their own level.
                    objCustomer.Name = classRetList.GetAt(index).Name.GetValue
                    objCustomers.Add(objCustomer)
                Next

            Else
                objCustomers = Nothing
                RaiseEvent Errors("While getting class code list..." + General.NewLineWithTab + Response.StatusMessage, "GetClasscodes")
            End If
        Catch e As Exception
            objCustomers = Nothing
            RaiseEvent Errors("While getting class code list..." + General.NewLineWithTab + e.Message, "GetClasscodes")
        End Try
        Return objCustomers
    End Function
    ''' <summary>
    ''' Fills a combo box with class codes in the order QuickBooks returned them. Unlike
    ''' FillCustomerList, it does not sort them. Errors are reported both through Errors and a
    ''' message box.
    ''' </summary>
    Public Sub FillClassCodeList(ByRef ClassComboBox As ComboBox)
        Dim objCustomers As clsQBCustomers
        Dim objCustomer As clsQBCustomer
        Try
            objCustomers = GetClasscodes()
            ClassComboBox.Items.Clear()
            If objCustomers IsNot Nothing Then
                For index As Integer = 0 To objCustomers.Count - 1
                    objCustomer = objCustomers.Item(index)
                    ClassComboBox.Items.Add(objCustomer)
                Next
                If ClassComboBox.Items.Count > 0 Then
                    ClassComboBox.ValueMember = "ListID"
                    ClassComboBox.DisplayMember = "Name"
                End If
            End If
        Catch ex As Exception
            RaiseEvent Errors("While getting class code list from QuickBooks..." + General.NewLineWithTab + Err.Description, "FillClassCodeList")
            MessageBox.Show("Error in getting class code list from QuickBooks..." & General.NewLine & Err.Description, "QuickBooks", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "Job Subroutines"

    '/* IsJobFound */
    Public Overridable Function IsJobFound(ByVal JobName As String, ByVal ParentCustName As String, ByVal ParentCustListID As String) As Boolean
        ' Finds a job, stored in QuickBooks as a customer with a parent, by name and parent
        ' ListID. It queries for names containing JobName, then needs an exact case-insensitive
        ' name match whose ParentRef ListID equals ParentCustListID. For example, job "Phase 1"
        ' may exist under two customers, and only the one under the given parent counts. The
        ' match's ListID is left in msJobListID. ParentCustName appears only in the error text.
        Dim bJobFound As Boolean = False

        'MsgRq Clear
        msJobListID = Nothing
        MsgRq.ClearRequests()

        'QBXMLMsgsRq onError stop
        MsgRq.Attributes.OnError = ENRqOnError.roeStop

        'Set request
        Dim qbCustomerRequest As ICustomerQuery
        qbCustomerRequest = MsgRq.AppendCustomerQueryRq()

        ' Look for a Customer whose name contains the job name
        qbCustomerRequest.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameFilter.Name.SetValue(JobName)
        qbCustomerRequest.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcContains)

        'Response msg set
        responseMsgSet = sessMgr.DoRequests(MsgRq)

        ' walk through the response list.  There will be just one, since
        ' we only issued one request
        Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

        ' the request could return several customers whose names contain the job name
        If Response.StatusCode = ENQBStatusCode.qbsOK Then
            ' As in the customer lookup, OK alone does not mean found. A match is required in the
            ' loop.
            bJobFound = False
            Dim CustRet As ICustomerRetList
            CustRet = Response.Detail
            If Not CustRet Is Nothing Then
                ' A job name is unique only within its parent. The AndAlso chain tests ParentRef
                ' for Nothing first, so top-level customers returned by the contains filter are
                ' skipped without an exception.
                For i As Integer = 0 To CustRet.Count - 1
                    'Job is unique by name only to the Customer
                    If CustRet.GetAt(i).Name.GetValue.ToUpper.Trim = JobName.ToUpper.Trim AndAlso _
                       CustRet.GetAt(i).ParentRef IsNot Nothing AndAlso _
                       CustRet.GetAt(i).ParentRef.ListID.GetValue.ToUpper.Trim = ParentCustListID.ToUpper.Trim Then

                        ' The job's own ListID is stored, not the parent's.
                        msJobListID = CustRet.GetAt(i).ListID.GetValue
                        bJobFound = True
                        Exit For
                    End If
                Next
            End If
        ElseIf Response.StatusCode = ENQBStatusCode.qbsNotFound Then
            ' Status code = 1, means that no Customer was returned (i.e., there are no Customers
            ' in QuickBooks).
            bJobFound = False
        Else
            ' Some other status code was returned.
            ' Report the error with the status message.
            RaiseEvent Errors("While finding customer:job '" + ParentCustName + ":" + JobName + "'..." + General.NewLineWithTab + Response.StatusMessage, "IsJobFound")
            bJobFound = False
        End If

        Return bJobFound
    End Function

    '/* AddJob */
    Function AddJob(ByVal JobName As String, ByVal ParentCustListID As String, ByVal ParentCustName As String, _
                    ByVal Address1 As String, ByVal Address2 As String, ByVal City As String, ByVal State As String, ByVal ZIP As String) As Boolean

        ' Creates a job under the customer with ParentCustListID and returns True when QuickBooks
        ' returns the new record. Field cutting, the copied bill/ship address, logging and error
        ' handling match AddCustomer. No company name is set. On success the new ListID is left in
        ' msJobListID.
        Dim bRC As Boolean = False

        ' Clear job list ID
        msJobListID = Nothing

        Try
            'Value Length Verification
            Dim sAddress1 As String = Nothing
            Dim sAddress2 As String = Nothing
            Dim sCity As String = Nothing
            Dim sName As String = Nothing
            Dim sParentName As String = Nothing
            Dim sState As String = Nothing
            Dim sZIP As String = Nothing

            ' The same limits as AddCustomer apply: 41 for names and address lines, 31 for city,
            ' 21 for state and 13 for ZIP.
            If JobName.Trim.Length() > 41 Then
                sName = JobName.Substring(0, 41)
            Else
                sName = JobName.Trim
            End If
            If ParentCustName.Trim.Length() > 41 Then
                sParentName = ParentCustName.Substring(0, 41)
            Else
                sParentName = ParentCustName.Trim
            End If
            If Address1.Trim.Length() > 41 Then
                sAddress1 = Address1.Substring(0, 41)
            Else
                sAddress1 = Address1.Trim
            End If
            If Address2.Trim.Length() > 41 Then
                sAddress2 = Address2.Substring(0, 41)
            Else
                sAddress2 = Address2.Trim
            End If
            If City.Trim.Length() > 31 Then
                sCity = City.Substring(0, 31)
            Else
                sCity = City.Trim
            End If
            If State.Trim.Length() > 21 Then
                sState = State.Substring(0, 21)
            Else
                sState = State.Trim
            End If
            If ZIP.Trim.Length() > 13 Then
                sZIP = ZIP.Substring(0, 13)
            Else
                sZIP = ZIP.Trim
            End If

            'MsgRq Clean
            MsgRq.ClearRequests()

            'QBXMLMsgsRq onError stop
            MsgRq.Attributes.OnError = ENRqOnError.roeStop

            'Building the request 
            Dim qbCustomerAdd As ICustomerAdd
            qbCustomerAdd = MsgRq.AppendCustomerAddRq()
            qbCustomerAdd.Name.SetValue(sName)
            ' Setting ParentRef is what makes the new record a job rather than a top-level
            ' customer. The parent ListID is sent exactly as passed, without trimming.
            qbCustomerAdd.ParentRef.ListID.SetValue(ParentCustListID)

            qbCustomerAdd.BillAddress.Addr1.SetValue(sAddress1)
            qbCustomerAdd.BillAddress.Addr2.SetValue(sAddress2)
            qbCustomerAdd.BillAddress.City.SetValue(sCity)
            qbCustomerAdd.BillAddress.State.SetValue(sState)
            qbCustomerAdd.BillAddress.PostalCode.SetValue(sZIP)

            qbCustomerAdd.ShipAddress.Addr1.SetValue(sAddress1)
            qbCustomerAdd.ShipAddress.Addr2.SetValue(sAddress2)
            qbCustomerAdd.ShipAddress.City.SetValue(sCity)
            qbCustomerAdd.ShipAddress.State.SetValue(sState)
            qbCustomerAdd.ShipAddress.PostalCode.SetValue(sZIP)

            'Response msg set
            responseMsgSet = sessMgr.DoRequests(MsgRq)

            ' With only one request sent, the last response is the add response.
            Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

            If Response.StatusCode = ENQBStatusCode.qbsOK Then
                Dim qbJobRet As ICustomerRet
                qbJobRet = Response.Detail
                If qbJobRet Is Nothing Then
                    ' A missing detail record leaves bRC False and raises no event.
                    Exit Try
                End If

                'Job list ID to return
                msJobListID = qbJobRet.ListID.GetValue()
                ' The log text joins the parent name and job name as passed, with a colon between
                ' them.
                RaiseEvent WriteLog("Customer:Job '" + ParentCustName + ":" + JobName + "' added successfully.")
                General.WriteReportFile("Customer:Job '" + ParentCustName + ":" + JobName + "' added successfully." + General.NewLine)
                bRC = True

            Else
                'An error occurred while trying to add the job
                bRC = False
                RaiseEvent Errors("While exporting customer:job '" + ParentCustName + ":" + JobName + "'..." + General.NewLineWithTab + Response.StatusMessage, "AddJob")
            End If
        Catch e As Exception
            bRC = False
            RaiseEvent Errors("While exporting customer:job '" + ParentCustName + ":" + JobName + "'..." + General.NewLineWithTab + e.Message, "AddJob")
        End Try

        Return bRC
    End Function

#End Region

#Region "Service Item Routines"

    '/* IsServiceItemListIDFound */
    Public Overridable Function IsServiceItemListIDFound(ByVal ListID As String) As Boolean
        ' Checks that a service item with the given ListID exists. It queries by ListID and
        ' confirms the returned ListID matches after trimming and upper-casing. On a match the
        ' ListID is left in msServiceItemListID. There is no Try block, so exceptions reach the
        ' caller.
        Dim bReturn As Boolean = False

        'Service item list ID default
        msServiceItemListID = Nothing
        ' The ListID is trimmed before the query, so surrounding spaces are not sent. A Nothing
        ' argument throws here, before any request is built.
        ListID = ListID.Trim

        'MsgRq Clear
        MsgRq.ClearRequests()

        'QBXMLMsgsRq onError stop
        MsgRq.Attributes.OnError = ENRqOnError.roeStop

        'Set request
        Dim qbServiceItemRequest As IItemServiceQuery
        qbServiceItemRequest = MsgRq.AppendItemServiceQueryRq()

        ' The query is limited to this one ListID. A ListID that does not exist comes back as
        ' qbsNotFound and returns False without an error.
        qbServiceItemRequest.ORListQuery.ListIDList.Add(ListID)

        'Response msg set
        responseMsgSet = sessMgr.DoRequests(MsgRq)

        ' walk through the response list.  There will be just one, since
        ' we only issued one request
        Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

        'If no problem found...
        If Response.StatusCode = ENQBStatusCode.qbsOK Then

            bReturn = False

            Dim serviceItemRetList As IItemServiceRetList
            serviceItemRetList = Response.Detail

            If Not serviceItemRetList Is Nothing Then
                For i As Integer = 0 To serviceItemRetList.Count - 1
                    ' Both sides are upper-cased, so a ListID differing only in letter case still
                    ' matches.
                    If serviceItemRetList.GetAt(i).ListID.GetValue.ToUpper.Trim = ListID.ToUpper.Trim Then
                        msServiceItemListID = serviceItemRetList.GetAt(i).ListID.GetValue
                        bReturn = True
                        Exit For
                    End If
                Next
            End If
        ElseIf Response.StatusCode = ENQBStatusCode.qbsNotFound Then
            ' Status code = 1, means that no service item was returned.
            bReturn = False
        Else
            ' Some other status code was returned.
            ' Report the error with the status message.
            RaiseEvent Errors("While finding service item '" + ListID + "'..." + General.NewLineWithTab + Response.StatusMessage, "IsServiceItemFound")
            bReturn = False
        End If

        Return bReturn

    End Function
    '/* IsServiceItemFound */
    Public Overridable Function IsServiceItemFound(ByVal [Name] As String) As Boolean
        ' Finds a service item by exact name. The name is trimmed and cut to 31 characters. The
        ' method queries for names starting with it, then needs an exact case-insensitive match.
        ' On a match the item's ListID is left in msItemTxnID.
        Dim bItemFound As Boolean = False

        'Item TXN ID default
        msItemTxnID = Nothing
        ' The cut happens before both the query and the comparison. For example, a 35-character
        ' name is matched against items whose name equals its first 31 characters.
        If [Name].Trim.Length() > 31 Then
            [Name] = [Name].Trim.Substring(0, 31)
        Else
            [Name] = [Name].Trim
        End If

        'MsgRq Clear
        MsgRq.ClearRequests()

        'QBXMLMsgsRq onError stop
        MsgRq.Attributes.OnError = ENRqOnError.roeStop

        'Set request
        Dim qbServiceItemRequest As IItemServiceQuery
        qbServiceItemRequest = MsgRq.AppendItemServiceQueryRq()

        qbServiceItemRequest.ORListQuery.ListFilter.ORNameFilter.NameFilter.Name.SetValue([Name])
        ' Starts-with returns every item sharing the prefix, and the loop below picks the exact
        ' one.
        qbServiceItemRequest.ORListQuery.ListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(ENMatchCriterion.mcStartsWith)

        'Response msg set
        responseMsgSet = sessMgr.DoRequests(MsgRq)

        ' walk through the response list.  There will be just one, since
        ' we only issued one request
        Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

        'If no problem found...
        If Response.StatusCode = ENQBStatusCode.qbsOK Then

            bItemFound = False

            Dim serviceItemRetList As IItemServiceRetList
            serviceItemRetList = Response.Detail

            If Not serviceItemRetList Is Nothing Then
                For i As Integer = 0 To serviceItemRetList.Count - 1
                    ' The comparison uses the already trimmed and cut Name, so it agrees with the
                    ' value sent in the filter.
                    If serviceItemRetList.GetAt(i).Name.GetValue.ToUpper.Trim = [Name].ToUpper.Trim Then
                        msItemTxnID = serviceItemRetList.GetAt(i).ListID.GetValue
                        bItemFound = True
                        Exit For
                    End If
                Next
            End If
        ElseIf Response.StatusCode = ENQBStatusCode.qbsNotFound Then
            ' Status code = 1, means that no service item was returned.
            bItemFound = False
        Else
            ' Some other status code was returned.
            ' Report the error with the status message.
            RaiseEvent Errors("While finding service item '" + [Name] + "'..." + General.NewLineWithTab + Response.StatusMessage, "IsServiceItemFound")
            ' Any status other than OK or not-found raises Errors, and the method returns False.
            bItemFound = False
        End If

        Return bItemFound
    End Function

#End Region

End Class
