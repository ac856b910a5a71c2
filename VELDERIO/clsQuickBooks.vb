' Wraps a QuickBooks Desktop session through the QBFC library. OpenQuickBooks opens the
' connection, begins a session and builds one shared message-set request. It then fills the
' payment-method and tax IDs, and the lookup methods reuse that same request and session. Lookups
' store what they find in protected fields, and read-only properties expose those fields to
' callers. Failures are raised through the Errors event, which the class also handles itself to
' keep ErrorCount. OpenQuickBooks must succeed before any lookup runs, because sessMgr and MsgRq
' are created only there; CloseQuickBooks ends the session before closing the connection.
Imports QBFC7Lib
Imports System.Text

Partial Public Class clsQuickBooks

    ''' <summary>
    ''' Created in OpenQuickBooks and reused by every later request until CloseQuickBooks releases
    ''' the session.
    ''' </summary>
    Protected sessMgr As QBSessionManager
    ''' <summary>
    ''' A single request object, cleared and refilled by each lookup, so only one query is ever
    ''' pending at a time.
    ''' </summary>
    Protected MsgRq As IMsgSetRequest
    Protected Response As IResponse
    Protected responseMsgSet As IMsgSetResponse

    ''' <summary>
    ''' Becomes True as soon as the connection opens, even before a session exists, and becomes
    ''' False again after CloseConnection succeeds.
    ''' </summary>
    Protected mbQBOpened As Boolean = False
    ''' <summary>
    ''' Decides whether OpenQuickBooks builds a new session and whether CloseQuickBooks calls
    ''' EndSession.
    ''' </summary>
    Protected mbQBSessionBegun As Boolean = False
    Private miErrorCount As Integer = 0

    Protected msQBCompanyFileName As String = "" 'Specifies the company file that should be opened. 
    'If an empty string is passed in or if the parameter is omitted, then the currently open company file will be used. If no company file is currently open, then the QuickBooks company file dialog will prompt the user to select a company file to open.
    Protected msCountry As String = "US"
    Protected msQBXMLMajorVersion As Short = 4 'Specify the major QBXML version supported by this application. E.g. ‘2’ for QBXML version 1.x, '3' for QBXML version 3.x, '4' for QB 2008.
    Protected msQBXMLMinorVersion As Short = 0 'Specify the minor QBXML version supported by this application. E.g. ‘1’ for QB 2008 R1, ‘2’ for QB 2008 R2, ‘0’ for when minor version doesn’t matter.

    Public ReadOnly Property IsOpened() As Boolean
        Get
            Return mbQBOpened
        End Get
    End Property

    ''' <summary>
    ''' Holds the TxnID of the last invoice matched by IsInvoiceFound, and is Nothing when the last
    ''' lookup found no match.
    ''' </summary>
    Protected msInvTxnID As String = ""
    Protected msCustTxnID As String = ""
    Protected msJobListID As String = String.Empty
    Protected msItemTxnID As String = ""
    Public ReadOnly Property InvoiceTxnID() As String
        Get
            Return msInvTxnID
        End Get
    End Property

    Protected msPayTxnID As String = ""
    Public ReadOnly Property PaymentTxnID() As String
        Get
            Return msPayTxnID
        End Get
    End Property

    Protected msClassListID As String = ""
    Protected msRepListID As String = ""
    Protected msPaymentMethodCheckID As String = ""
    Protected msTaxID As String = ""
    Protected msNonTaxID As String = ""
    Protected msServiceItemListID As String = ""
    Protected msShipViaListID As String = ""
    Protected msVendorTxnID As String = ""
    Protected msBillTxnID As String = ""
    Protected msPaymentBillTxnID As String = ""

    Private Const csProfServIncomeAccount As String = "01 · Income"
    Private Const csFuelIncomeAccount As String = "01 · Income:403 · Fuel Income"
    Private Const csFileCreationIncomeAccount As String = "01 · Income:402 · File Creation Income"

    ''' <summary>
    ''' The count rises once per Errors event raised anywhere in the class.
    ''' </summary>
    Public Property ErrorCount() As Integer
        Get
            Return miErrorCount
        End Get
        Set(ByVal iErrorCount As Integer)
            ' Any assigned value is ignored and the count goes back to zero, so assignment only
            ' serves as a reset.
            miErrorCount = 0
        End Set
    End Property

    ''' <summary>
    ''' These lists are turned into DataSets by the Get... properties below; every read of a
    ''' property runs the conversion again.
    ''' </summary>
    Dim alAddedInvoiceList As ArrayList
    Dim alAddedPaymentList As ArrayList

    Dim alQBCustListIDs As ArrayList
    Dim alQBServiceListIDs As ArrayList
    Dim alQBClassListIDs As ArrayList


    Public ReadOnly Property GetExportedInvoiceList() As DataSet
        Get
            Return GetDataSet(alAddedInvoiceList)
        End Get
    End Property

    Public ReadOnly Property getExportedPaymentList() As DataSet
        Get
            Return GetDataSet(alAddedPaymentList)
        End Get
    End Property

    Public ReadOnly Property GetQBCustomerListID() As DataSet
        Get
            Return GetCustListDataSet(alQBCustListIDs)
        End Get
    End Property

    ''' <summary>
    ''' Stays Nothing until it is assigned elsewhere, so GetFailedInvoicePaymentDetails can return
    ''' Nothing.
    ''' </summary>
    Dim sbInvPaymentFailedDetails As System.Text.StringBuilder = Nothing
    Public ReadOnly Property GetFailedInvoicePaymentDetails() As System.Text.StringBuilder
        Get
            Return sbInvPaymentFailedDetails
        End Get
    End Property

    Public ReadOnly Property GetVendorQBListID() As DataSet
        Get
            Return GetVendorQBListDataSet(alQBServiceListIDs)
        End Get
    End Property

    Dim ds_transaction As DataSet

    Public ReadOnly Property GetExportedCheckList() As DataSet
        Get
            Return ds_transaction
        End Get
    End Property

    Public ReadOnly Property GetClassQBListID() As DataSet
        Get
            Return GetClassQBListDataSet(alQBClassListIDs)
        End Get
    End Property


    Dim sbReportDetails As System.Text.StringBuilder = Nothing

    Dim alAddedBillList As ArrayList
    Dim alQBVenderListIDs As ArrayList

    Public Event WriteReport As WriteReportEventHandler

    Public Event VenderMapped As VenderMappedEventHandler
    Public Event Errors As ErrorsEventHandler
    Public Event WriteLog As WriteLogEventHandler

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The class subscribes to its own Errors event, so every RaiseEvent Errors counts once,
    ''' whether or not outside code also listens.
    ''' </summary>
    Private Sub clsQuickBooks_Errors(ByVal ErrMessage As String, ByVal ErrSource As String) Handles Me.Errors
        miErrorCount = miErrorCount + 1
    End Sub

#Region " Open & Close QuickBooks "

    Public Property CompanyFile() As String
        Get
            ' A Nothing value is stored back as an empty string, so callers always get a string.
            If msQBCompanyFileName Is Nothing Then msQBCompanyFileName = ""
            Return msQBCompanyFileName
        End Get
        Set(ByVal Value As String)
            msQBCompanyFileName = Value
        End Set
    End Property

    Public Property Country() As String
        Get
            Return msCountry
        End Get
        Set(ByVal Value As String)
            msCountry = Value
        End Set
    End Property

    Public Property QBXMLMajorVersion() As Short
        Get
            Return msQBXMLMajorVersion
        End Get
        Set(ByVal Value As Short)
            msQBXMLMajorVersion = Value
        End Set
    End Property

    Public Property QBXMLMinorVersion() As Short
        Get
            Return msQBXMLMinorVersion
        End Get
        Set(ByVal Value As Short)
            msQBXMLMinorVersion = Value
        End Set
    End Property

    Public Overridable Function OpenQuickBooks() As Boolean
        Return OpenQuickBooks(msQBCompanyFileName)
    End Function

    ''' <summary>
    ''' Returns True when a session is ready. On failure it shows a message box, raises Errors,
    ''' tears down whatever was opened and returns False.
    ''' </summary>
    Public Function OpenQuickBooks(ByVal QBCompanyFileName As String) As Boolean
        'The order of operations is:
        '   1. Open the connection
        '   2. Begin the session
        '   3. Perform whatever requests you want
        '   4. End the session
        '   5. Close the connection


        ' Open quickbook company file, create session.
        ' Make sure company file path should be without single slash
        Dim sApplicationName As String = General.ApplicationName 'Specify your application name here. This will be visible to end users, for example in the dialog they will see as it requests permissions to read or change data in the QB company file

        Dim bResult As Boolean = False

        'Grab the latest values into properties
        msQBCompanyFileName = QBCompanyFileName

        ' Cleared first so that a failed attempt leaves the flag False unless the connection step
        ' itself succeeded.
        mbQBOpened = False

        Dim supportedVersion As String
        Try
            ' A session that has already begun is kept as it is; only the flags are set, and
            ' QBCompanyFileName does not switch to another file.
            If sessMgr Is Nothing OrElse Not mbQBSessionBegun Then
                sessMgr = New QBSessionManager()
                sessMgr.OpenConnection2("", sApplicationName, ENConnectionType.ctLocalQBD) 'Open the connection to QuickBooks
                ' Set before BeginSession, so the flag shows an open connection even if beginning
                ' the session throws.
                mbQBOpened = True
                sessMgr.BeginSession(QBCompanyFileName, ENOpenMode.omDontCare) 'Begin a session with QB
                ' UBound gives the last index, so the last entry of the session's version array is
                ' taken. The same property is read twice.
                supportedVersion = sessMgr.QBXMLVersionsForSession(UBound(sessMgr.QBXMLVersionsForSession))
                mbQBSessionBegun = True

                GetVersion(supportedVersion)

                RaiseEvent WriteLog("***" & General.NewLine() & "QuickBooks opened successfully.")
                RaiseEvent WriteLog("QuickBooks Version : " & supportedVersion)
                RaiseEvent WriteLog("Session begun successfully.")
                bResult = True

                'Create the message set request object using the country and version
                MsgRq = sessMgr.CreateMsgSetRequest(msCountry, msQBXMLMajorVersion, msQBXMLMinorVersion)

                ' roeContinue tells QuickBooks to go on with the remaining requests in the set
                ' when one of them fails.
                MsgRq.Attributes.OnError = ENRqOnError.roeContinue


                ' These lookups use MsgRq and the new session, so they must come after the request
                ' object is created.
                GetPaymentMethodIDForCheck()
                msTaxID = GetTaxListID(True)
                msNonTaxID = GetTaxListID(False)
            Else
                mbQBOpened = True
                bResult = True
            End If
        Catch ex As Exception
            MessageBox.Show("Error in opening QuickBooks..." & General.NewLine() & ex.Message, "QuickBooks")
            RaiseEvent Errors("While opening QuickBooks..." & General.NewLineWithTab() & ex.Message, "OpenQuickBooks")

            ' If CloseConnection throws here, CloseQuickBooks rethrows, and that exception leaves
            ' this method instead of letting it return False.
            CloseQuickBooks()
            bResult = False
        End Try

        Return bResult
    End Function

    Public Sub CloseQuickBooks()
        'The order of operations is:
        '   1. Open the connection
        '   2. Begin the session
        '   3. Perform whatever requests you want
        '   4. End the session
        '   5. Close the connection

        If Not sessMgr Is Nothing Then
            ' Ending the session has its own Try, so a failure there still lets the connection
            ' close below.
            Try

                If mbQBSessionBegun Then
                    sessMgr.EndSession()
                    RaiseEvent WriteLog("Session end sucessfully.")
                    mbQBSessionBegun = False
                End If

            Catch ex As Exception
                RaiseEvent Errors(ex.Message, "CloseQuickBooks")
            End Try

            Try
                sessMgr.CloseConnection()

                RaiseEvent WriteLog("QuickBooks closed successfully.")

                mbQBOpened = False
            Catch ex As Exception
                RaiseEvent Errors(ex.Message, "CloseQuickBooks")
                Throw ex
            End Try

        End If
    End Sub

#End Region

    ''' <summary>
    ''' Returns True and sets msInvTxnID only when an invoice's reference number equals
    ''' InvoiceNumber exactly, ignoring case and surrounding spaces.
    ''' </summary>
    Public Function IsInvoiceFound(ByVal InvoiceNumber As String) As Boolean
        Dim IsFound As Boolean = False
        ' Cleared first so that a miss never leaves the TxnID from an earlier lookup.
        msInvTxnID = Nothing

        MsgRq.ClearRequests()
        MsgRq.Attributes.OnError = ENRqOnError.roeContinue

        Dim InvoiceQueryRq As IInvoiceQuery

        InvoiceQueryRq = MsgRq.AppendInvoiceQueryRq
        ' The StartsWith filter narrows the query inside QuickBooks, but it can return longer
        ' numbers that share the prefix.
        InvoiceQueryRq.ORInvoiceQuery.InvoiceFilter.ORRefNumberFilter.RefNumberFilter.MatchCriterion.SetValue(ENMatchCriterion.mcStartsWith)
        InvoiceQueryRq.ORInvoiceQuery.InvoiceFilter.ORRefNumberFilter.RefNumberFilter.RefNumber.SetValue(InvoiceNumber)

        responseMsgSet = sessMgr.DoRequests(MsgRq)
        ' After ClearRequests only one request is in the set, so the last response is the response
        ' to this query.
        Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)

        If Response.StatusCode = ENQBStatusCode.qbsOK Then
            IsFound = False

            Dim invList As IInvoiceRetList = Response.Detail
            If Not invList Is Nothing Then
                Dim i As Integer

                For i = 0 To invList.Count - 1
                    ' For example, a search for "1001" may return "1001" and "10015"; only "1001"
                    ' passes this comparison, and " 1001" would also pass because both sides are
                    ' trimmed.
                    If invList.GetAt(i).RefNumber.GetValue().ToUpper().Trim = InvoiceNumber.ToUpper().Trim Then
                        msInvTxnID = invList.GetAt(i).TxnID.GetValue
                        IsFound = True
                        Exit For
                    End If
                Next
            End If
        ElseIf Response.StatusCode = ENQBStatusCode.qbsNotFound Then
            IsFound = False
        Else
            ' Any status other than OK or NotFound is reported through Errors and treated as not
            ' found.
            RaiseEvent Errors("While finding invoice..." & General.NewLineWithTab() & Response.StatusMessage, "IsInvoiceFound")
            IsFound = False
        End If
        Return IsFound
    End Function


    ''' <summary>
    ''' QuickBooks requires a transaction's current edit sequence when modifying it. This returns
    ''' the sequence for the invoice with the given TxnID, or Nothing when it is not found or the
    ''' query fails.
    ''' </summary>
    Public Function GetEditSequence(ByVal QBTxnID As String) As String
        Dim editSeq As String = Nothing
        MsgRq.ClearRequests()
        MsgRq.Attributes.OnError = ENRqOnError.roeContinue

        Dim InvoiceQueryRq As IInvoiceQuery
        InvoiceQueryRq = MsgRq.AppendInvoiceQueryRq

        ' Querying by TxnID list instead of by reference number gives at most the one invoice that
        ' carries this ID.
        InvoiceQueryRq.ORInvoiceQuery.TxnIDList.Add(QBTxnID)
        responseMsgSet = sessMgr.DoRequests(MsgRq)
        Response = responseMsgSet.ResponseList.GetAt(responseMsgSet.ResponseList.Count - 1)
        If Response.StatusCode = ENQBStatusCode.qbsOK Then
            editSeq = Nothing

            Dim invList As IInvoiceRetList = Response.Detail
            If Not invList Is Nothing Then
                Dim i As Integer

                For i = 0 To invList.Count - 1
                    If invList.GetAt(i).TxnID.GetValue().ToUpper().Trim = QBTxnID.ToUpper().Trim Then
                        editSeq = invList.GetAt(i).EditSequence.GetValue
                        Exit For
                    End If
                Next
            End If
        ElseIf Response.StatusCode = ENQBStatusCode.qbsNotFound Then
            editSeq = Nothing
        Else
            ' Warnings are not counted as errors, but the result is still Nothing.
            If Response.StatusSeverity.ToUpper() <> "WARN" Then
                RaiseEvent Errors("While getting edit sequence of invoice..." & General.NewLineWithTab() & Response.StatusMessage, "GetEditSequence")
            End If
            editSeq = Nothing
        End If
        Return editSeq
    End Function

#Region " Get Account Information "

    Dim sClassListID As String

#End Region

End Class
