' Client proxy for a remote SOAP web service over HTTP. Each remote operation gets a blocking
' method that calls Invoke and casts the first element of the reply. It also gets two ...Async
' overloads that call InvokeAsync; when the call ends, a private On...OperationCompleted callback
' raises the matching ...Completed event. Most operations take a company ID, user name and
' password: the Get operations return a DataSet, DataTable, String or Integer, and every Save
' operation uploads a DataSet and returns a Boolean. The constructor reads the endpoint from
' General.WebServiceURL. The Url and UseDefaultCredentials properties share one private flag, so
' the current user's default credentials, switched on automatically for a local endpoint, are
' switched off again when the address moves away, unless a caller chose the setting.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace VELDERIOWebService
    
    ''' <summary>
    ''' Deriving from SoapHttpClientProtocol supplies Invoke, InvokeAsync, CancelAsync, Url and the
    ''' credential settings, so each member below only packs arguments into an object array and
    ''' unpacks the reply. The binding attribute names the SOAP binding that the per-method
    ''' attributes belong to. DebuggerStepThrough makes the debugger step over these members instead
    ''' of into them. DesignerCategory "code" keeps the designer from opening the class as a visual
    ''' component.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="VELDERIOServiceSoap", [Namespace]:="http://localhost/QBWebService"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class VELDERIOService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion delegate for asynchronous AuthenticateUser calls. Like every
        ''' ...OperationCompleted field below, it stays Nothing until the first ...Async call for
        ''' its operation creates it, and that one delegate is handed to InvokeAsync on each later
        ''' call. Each field serves exactly one operation, so changing one operation's completion
        ''' path leaves the others untouched.
        ''' </summary>
        Private AuthenticateUserOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetInvoiceListNewOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetInvoiceListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetInvoicesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SaveInvoiceQBDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SaveInvoicePaymentQBDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SaveQBCustListIDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCheckListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetACIDIDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetExceptionReportDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetExceptionDataFor1400OperationCompleted As System.Threading.SendOrPostCallback
        
        Private SaveQBCheckOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SaveAccountmappingOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SaveVendorMappingOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetLatestVersionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetDownloadURLOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetExportReportDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetBillsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetPayoutBillsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SaveQBBillListIDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SaveQBPayoutBillListIDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SaveVendorQBDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SaveServiceQBDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetAdjQBClassCodeMappingOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SaveAdjQBClassCodeMappingOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether the credential mode was chosen by a caller rather than by the
        ''' constructor's local-endpoint rule. The UseDefaultCredentials setter sets it True. The
        ''' constructor leaves it False only for a local endpoint. The Url setter reads it to decide
        ''' whether a move to a non-local address may switch default credentials off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Example of the two paths: for a localhost endpoint on port 8080, the proxy starts with
        ''' UseDefaultCredentials True and the flag False, so a later move to a remote host turns
        ''' default credentials off. For any other endpoint the flag starts True, and the Url setter
        ''' never touches credentials for this instance.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Goes through the shadowed Url setter below. No earlier address is set yet, so the
            ' first test in that setter is False and the setter only stores the address.
            Me.Url = General.WebServiceURL
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Assigning through the shadowed property also sets
                ' useDefaultCredentialsSetExplicitly to True as a side effect.
                Me.UseDefaultCredentials = true
                ' Must come after the previous line: it undoes that side effect so the choice
                ' counts as automatic, which lets the Url setter drop default credentials later.
                ' Swapping the two lines would leave the flag True and freeze the credential mode.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' Once the flag is True, nothing in this class sets it back to False. A proxy
                ' built for a non-local endpoint therefore never has its credential mode changed
                ' by later Url assignments.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows hides the base Url instead of overriding it, so this setter runs only for calls
        ''' made through a VELDERIOService reference. Code holding the object as a
        ''' SoapHttpClientProtocol reaches the base property directly and skips the credential
        ''' reset.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the current address is local, the credential
                ' mode was set automatically, and the new address is not local. Example: moving
                ' from localhost on port 8080 to a remote host turns default credentials off,
                ' while moving between two local addresses changes nothing. The old address is
                ' read before MyBase.Url is replaced, which is why the assignment comes last. When
                ' the first two conditions hold, an unparsable value throws here, before the
                ' address changes.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly instead of Me.UseDefaultCredentials, so
                    ' the flag stays False and this automatic reset is not recorded as a caller's
                    ' explicit choice.
                    MyBase.UseDefaultCredentials = false
                End If
                ' Stored after the credential check, because that check compares against the
                ' address being replaced.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Also shadowed, with the same base-reference caveat as Url. Setting it through this class
        ''' marks the credential mode as explicit, which permanently disables the automatic reset in
        ''' the Url setter for this instance.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Set after the base value is written, so the flag only ever describes a completed
                ' assignment. The constructor relies on this and clears it again straight after
                ' its own assignment.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' One event per remote operation, each raised only from its private
        ''' On...OperationCompleted callback when an ...Async call finishes, fails or is cancelled.
        ''' Handlers must be attached before the call completes: the callback checks for subscribers
        ''' and discards the outcome when there are none.
        ''' </summary>
        Public Event AuthenticateUserCompleted As AuthenticateUserCompletedEventHandler
        
        Public Event GetInvoiceListNewCompleted As GetInvoiceListNewCompletedEventHandler
        
        Public Event GetInvoiceListCompleted As GetInvoiceListCompletedEventHandler
        
        Public Event GetInvoicesCompleted As GetInvoicesCompletedEventHandler
        
        Public Event SaveInvoiceQBDataCompleted As SaveInvoiceQBDataCompletedEventHandler
        
        Public Event SaveInvoicePaymentQBDataCompleted As SaveInvoicePaymentQBDataCompletedEventHandler
        
        Public Event SaveQBCustListIDCompleted As SaveQBCustListIDCompletedEventHandler
        
        Public Event GetCheckListCompleted As GetCheckListCompletedEventHandler
        
        Public Event GetACIDIDCompleted As GetACIDIDCompletedEventHandler
        
        Public Event GetExceptionReportDataCompleted As GetExceptionReportDataCompletedEventHandler
        
        Public Event GetExceptionDataFor1400Completed As GetExceptionDataFor1400CompletedEventHandler
        
        Public Event SaveQBCheckCompleted As SaveQBCheckCompletedEventHandler
        
        Public Event SaveAccountmappingCompleted As SaveAccountmappingCompletedEventHandler
        
        Public Event SaveVendorMappingCompleted As SaveVendorMappingCompletedEventHandler
        
        Public Event GetLatestVersionCompleted As GetLatestVersionCompletedEventHandler
        
        Public Event GetDownloadURLCompleted As GetDownloadURLCompletedEventHandler
        
        Public Event GetExportReportDataCompleted As GetExportReportDataCompletedEventHandler
        
        Public Event GetBillsCompleted As GetBillsCompletedEventHandler
        
        Public Event GetPayoutBillsCompleted As GetPayoutBillsCompletedEventHandler
        
        Public Event SaveQBBillListIDCompleted As SaveQBBillListIDCompletedEventHandler
        
        Public Event SaveQBPayoutBillListIDCompleted As SaveQBPayoutBillListIDCompletedEventHandler
        
        Public Event SaveVendorQBDataCompleted As SaveVendorQBDataCompletedEventHandler
        
        Public Event SaveServiceQBDataCompleted As SaveServiceQBDataCompletedEventHandler
        
        Public Event GetAdjQBClassCodeMappingCompleted As GetAdjQBClassCodeMappingCompletedEventHandler
        
        Public Event SaveAdjQBClassCodeMappingCompleted As SaveAdjQBClassCodeMappingCompletedEventHandler
        
        ''' <summary>
        ''' Synchronous check of a company ID, user name and password against the service. The SOAP
        ''' action and the request and response namespaces in the attribute must match the service's
        ''' description exactly. The Wrapped parameter style sends the three arguments as child
        ''' elements of one AuthenticateUser element, named after this method's parameters.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/QBWebService/AuthenticateUser", RequestNamespace:="http://localhost/QBWebService", ResponseNamespace:="http://localhost/QBWebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AuthenticateUser(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String) As Boolean
            ' Invoke blocks the calling thread until the reply arrives. Instead of returning a
            ' failure value, it throws: a SoapException for a service fault or a WebException for
            ' a transport failure. The returned array holds the return value at index 0; this
            ' method declares no out parameters, so nothing follows it.
            Dim results() As Object = Me.Invoke("AuthenticateUser", New Object() {CompanyID, UserName, Password})
            ' VB's CType turns a missing return value (Nothing) into False, so a reply without a
            ' value reads the same as a rejected login.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so the AuthenticateUserCompleted handler gets no caller
        ''' token. Use the four-argument overload when the call must later be identified in the
        ''' handler or passed to CancelAsync.
        ''' </summary>
        Public Overloads Sub AuthenticateUserAsync(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String)
            Me.AuthenticateUserAsync(CompanyID, UserName, Password, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the call without blocking. The reply is handed to
        ''' OnAuthenticateUserOperationCompleted, which raises AuthenticateUserCompleted. userState
        ''' comes back unchanged in the event arguments and is the key CancelAsync uses to find this
        ''' call.
        ''' </summary>
        Public Overloads Sub AuthenticateUserAsync(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String, ByVal userState As Object)
            ' Creates the delegate on first use and keeps it in the field, so repeated calls reuse
            ' one delegate instead of allocating a new one each time.
            If (Me.AuthenticateUserOperationCompleted Is Nothing) Then
                Me.AuthenticateUserOperationCompleted = AddressOf Me.OnAuthenticateUserOperationCompleted
            End If
            ' InvokeAsync captures the current synchronization context, so when started on a UI
            ' thread the callback and event run back on that thread. Failures do not throw here;
            ' they arrive later in the event arguments as Error.
            Me.InvokeAsync("AuthenticateUser", New Object() {CompanyID, UserName, Password}, Me.AuthenticateUserOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' arg is the InvokeCompletedEventArgs that the base class passes to the callback
        ''' registered by AuthenticateUserAsync.
        ''' </summary>
        Private Sub OnAuthenticateUserOperationCompleted(ByVal arg As Object)
            ' AuthenticateUserCompletedEvent is the hidden backing field VB creates for the event.
            ' Testing it skips building the argument object when no handler is attached.
            If (Not (Me.AuthenticateUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The handler receives Error and Cancelled alongside the raw results, so a failed
                ' or cancelled call still raises this event rather than throwing.
                RaiseEvent AuthenticateUserCompleted(Me, New AuthenticateUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Fetches invoice rows as a DataSet for a date range. Both date bounds are typed Object,
        ''' so a caller may pass Nothing as well as a Date, and the value's runtime type decides how
        ''' it is written into the request. The three trailing Integers are sent unchanged; their
        ''' meaning is set by the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/QBWebService/GetInvoiceListNew", RequestNamespace:="http://localhost/QBWebService", ResponseNamespace:="http://localhost/QBWebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetInvoiceListNew(ByVal CompanyID As String, ByVal dFromDate As Object, ByVal dToDate As Object, ByVal UserName As String, ByVal Password As String, ByVal pLatest As Integer, ByVal pInvoiceType As Integer, ByVal pInvoiceFilter As Integer) As System.Data.DataSet
            ' Invoke matches array positions to this method's parameter positions and names, so
            ' the eight values must stay in declaration order. Moving one here would send it under
            ' another parameter's element.
            Dim results() As Object = Me.Invoke("GetInvoiceListNew", New Object() {CompanyID, dFromDate, dToDate, UserName, Password, pLatest, pInvoiceType, pInvoiceFilter})
            ' CType on Nothing yields Nothing for a reference type, so a reply without a DataSet
            ' reaches the caller as Nothing rather than as an empty DataSet.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub GetInvoiceListNewAsync(ByVal CompanyID As String, ByVal dFromDate As Object, ByVal dToDate As Object, ByVal UserName As String, ByVal Password As String, ByVal pLatest As Integer, ByVal pInvoiceType As Integer, ByVal pInvoiceFilter As Integer)
            Me.GetInvoiceListNewAsync(CompanyID, dFromDate, dToDate, UserName, Password, pLatest, pInvoiceType, pInvoiceFilter, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same eight values as the blocking form plus userState. The DataSet arrives through
        ''' GetInvoiceListNewCompleted rather than as a return value.
        ''' </summary>
        Public Overloads Sub GetInvoiceListNewAsync(ByVal CompanyID As String, ByVal dFromDate As Object, ByVal dToDate As Object, ByVal UserName As String, ByVal Password As String, ByVal pLatest As Integer, ByVal pInvoiceType As Integer, ByVal pInvoiceFilter As Integer, ByVal userState As Object)
            ' The delegate is built on the first asynchronous call and reused afterwards, like
            ' every other operation's callback field.
            If (Me.GetInvoiceListNewOperationCompleted Is Nothing) Then
                Me.GetInvoiceListNewOperationCompleted = AddressOf Me.OnGetInvoiceListNewOperationCompleted
            End If
            Me.InvokeAsync("GetInvoiceListNew", New Object() {CompanyID, dFromDate, dToDate, UserName, Password, pLatest, pInvoiceType, pInvoiceFilter}, Me.GetInvoiceListNewOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetInvoiceListNewOperationCompleted(ByVal arg As Object)
            ' Without a handler on GetInvoiceListNewCompleted, the fetched DataSet is discarded at
            ' this point.
            If (Not (Me.GetInvoiceListNewCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetInvoiceListNewCompleted(Me, New GetInvoiceListNewCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The date-range query of GetInvoiceListNew without the three Integer options. It is a
        ''' separate remote operation with its own SOAP action, callback field and event, so
        ''' changing one query leaves the other as it is.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/QBWebService/GetInvoiceList", RequestNamespace:="http://localhost/QBWebService", ResponseNamespace:="http://localhost/QBWebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetInvoiceList(ByVal CompanyID As String, ByVal dFromDate As Object, ByVal dToDate As Object, ByVal UserName As String, ByVal Password As String) As System.Data.DataSet
            ' Five values, with the two Object date bounds between the company ID and the
            ' credentials, matching this method's signature.
            Dim results() As Object = Me.Invoke("GetInvoiceList", New Object() {CompanyID, dFromDate, dToDate, UserName, Password})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub GetInvoiceListAsync(ByVal CompanyID As String, ByVal dFromDate As Object, ByVal dToDate As Object, ByVal UserName As String, ByVal Password As String)
            Me.GetInvoiceListAsync(CompanyID, dFromDate, dToDate, UserName, Password, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState lets one handler tell apart several overlapping GetInvoiceList calls, for
        ''' example requests for different date ranges.
        ''' </summary>
        Public Overloads Sub GetInvoiceListAsync(ByVal CompanyID As String, ByVal dFromDate As Object, ByVal dToDate As Object, ByVal UserName As String, ByVal Password As String, ByVal userState As Object)
            If (Me.GetInvoiceListOperationCompleted Is Nothing) Then
                Me.GetInvoiceListOperationCompleted = AddressOf Me.OnGetInvoiceListOperationCompleted
            End If
            Me.InvokeAsync("GetInvoiceList", New Object() {CompanyID, dFromDate, dToDate, UserName, Password}, Me.GetInvoiceListOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetInvoiceListOperationCompleted(ByVal arg As Object)
            ' GetInvoiceListCompleted and GetInvoiceListNewCompleted are independent; a handler on
            ' one never hears completions of the other.
            If (Not (Me.GetInvoiceListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetInvoiceListCompleted(Me, New GetInvoiceListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Fetches data for one invoice, identified by the InvoiceID string. The ID is sent as
        ''' text, so the caller must supply it in whatever format the service expects.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/QBWebService/GetInvoices", RequestNamespace:="http://localhost/QBWebService", ResponseNamespace:="http://localhost/QBWebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetInvoices(ByVal CompanyID As String, ByVal InvoiceID As String, ByVal UserName As String, ByVal Password As String) As System.Data.DataSet
            ' A SOAP fault from the service, such as an unknown ID reported as a fault, surfaces
            ' here as an exception, not as Nothing.
            Dim results() As Object = Me.Invoke("GetInvoices", New Object() {CompanyID, InvoiceID, UserName, Password})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub GetInvoicesAsync(ByVal CompanyID As String, ByVal InvoiceID As String, ByVal UserName As String, ByVal Password As String)
            Me.GetInvoicesAsync(CompanyID, InvoiceID, UserName, Password, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous form of GetInvoices; its callback field is set once and then shared by
        ''' every later call on this instance.
        ''' </summary>
        Public Overloads Sub GetInvoicesAsync(ByVal CompanyID As String, ByVal InvoiceID As String, ByVal UserName As String, ByVal Password As String, ByVal userState As Object)
            If (Me.GetInvoicesOperationCompleted Is Nothing) Then
                Me.GetInvoicesOperationCompleted = AddressOf Me.OnGetInvoicesOperationCompleted
            End If
            Me.InvokeAsync("GetInvoices", New Object() {CompanyID, InvoiceID, UserName, Password}, Me.GetInvoicesOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetInvoicesOperationCompleted(ByVal arg As Object)
            ' The event is raised on the context captured when GetInvoicesAsync was called, not on
            ' the network thread.
            If (Not (Me.GetInvoicesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetInvoicesCompleted(Me, New GetInvoicesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Uploads a DataSet of rows and returns the service's Boolean answer. The whole DataSet,
        ''' schema included, is serialized into the request body, so request size grows with the
        ''' number of rows sent in one call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/QBWebService/SaveInvoiceQBData", RequestNamespace:="http://localhost/QBWebService", ResponseNamespace:="http://localhost/QBWebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveInvoiceQBData(ByVal CompanyID As String, ByVal QBExportedInvList As System.Data.DataSet, ByVal UserName As String, ByVal Password As String) As Boolean
            ' The DataSet travels as the second wrapped element; a Nothing DataSet is sent as a
            ' missing or nil element, not as an empty table.
            Dim results() As Object = Me.Invoke("SaveInvoiceQBData", New Object() {CompanyID, QBExportedInvList, UserName, Password})
            ' A reply without a value is cast to False, which cannot be told apart from the
            ' service returning False.
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub SaveInvoiceQBDataAsync(ByVal CompanyID As String, ByVal QBExportedInvList As System.Data.DataSet, ByVal UserName As String, ByVal Password As String)
            Me.SaveInvoiceQBDataAsync(CompanyID, QBExportedInvList, UserName, Password, Nothing)
        End Sub
        
        ''' <summary>
        ''' Errors during the upload, including serialization failures of the DataSet, appear in the
        ''' completion event's Error instead of being thrown to the caller.
        ''' </summary>
        Public Overloads Sub SaveInvoiceQBDataAsync(ByVal CompanyID As String, ByVal QBExportedInvList As System.Data.DataSet, ByVal UserName As String, ByVal Password As String, ByVal userState As Object)
            If (Me.SaveInvoiceQBDataOperationCompleted Is Nothing) Then
                Me.SaveInvoiceQBDataOperationCompleted = AddressOf Me.OnSaveInvoiceQBDataOperationCompleted
            End If
            Me.InvokeAsync("SaveInvoiceQBData", New Object() {CompanyID, QBExportedInvList, UserName, Password}, Me.SaveInvoiceQBDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnSaveInvoiceQBDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.SaveInvoiceQBDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SaveInvoiceQBDataCompleted(Me, New SaveInvoiceQBDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same upload shape as SaveInvoiceQBData but a separate remote operation with its own SOAP
        ''' action. In wrapped style the parameter name qbExportedPayList becomes the XML element
        ''' name, so renaming it would change the request the service reads.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/QBWebService/SaveInvoicePaymentQBData", RequestNamespace:="http://localhost/QBWebService", ResponseNamespace:="http://localhost/QBWebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveInvoicePaymentQBData(ByVal CompanyID As String, ByVal qbExportedPayList As System.Data.DataSet, ByVal UserName As String, ByVal Password As String) As Boolean
            ' The array order mirrors the parameter order: company ID, DataSet, user name,
            ' password.
            Dim results() As Object = Me.Invoke("SaveInvoicePaymentQBData", New Object() {CompanyID, qbExportedPayList, UserName, Password})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub SaveInvoicePaymentQBDataAsync(ByVal CompanyID As String, ByVal qbExportedPayList As System.Data.DataSet, ByVal UserName As String, ByVal Password As String)
            Me.SaveInvoicePaymentQBDataAsync(CompanyID, qbExportedPayList, UserName, Password, Nothing)
        End Sub
        
        ''' <summary>
        ''' Shares no state with SaveInvoiceQBDataAsync; both uploads may be in flight at once, each
        ''' completing through its own event.
        ''' </summary>
        Public Overloads Sub SaveInvoicePaymentQBDataAsync(ByVal CompanyID As String, ByVal qbExportedPayList As System.Data.DataSet, ByVal UserName As String, ByVal Password As String, ByVal userState As Object)
            If (Me.SaveInvoicePaymentQBDataOperationCompleted Is Nothing) Then
                Me.SaveInvoicePaymentQBDataOperationCompleted = AddressOf Me.OnSaveInvoicePaymentQBDataOperationCompleted
            End If
            Me.InvokeAsync("SaveInvoicePaymentQBData", New Object() {CompanyID, qbExportedPayList, UserName, Password}, Me.SaveInvoicePaymentQBDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnSaveInvoicePaymentQBDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.SaveInvoicePaymentQBDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SaveInvoicePaymentQBDataCompleted(Me, New SaveInvoicePaymentQBDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Uploads a DataSet under the element name QBCustListID. The Boolean result is False both
        ''' when the service returns False and when the reply has no value, while transport and SOAP
        ''' faults throw instead.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/QBWebService/SaveQBCustListID", RequestNamespace:="http://localhost/QBWebService", ResponseNamespace:="http://localhost/QBWebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveQBCustListID(ByVal CompanyID As String, ByVal QBCustListID As System.Data.DataSet, ByVal UserName As String, ByVal Password As String) As Boolean
            ' The parameter and the DataSet share the name QBCustListID; the element name comes
            ' from the parameter, whatever the DataSet's own DataSetName is.
            Dim results() As Object = Me.Invoke("SaveQBCustListID", New Object() {CompanyID, QBCustListID, UserName, Password})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub SaveQBCustListIDAsync(ByVal CompanyID As String, ByVal QBCustListID As System.Data.DataSet, ByVal UserName As String, ByVal Password As String)
            Me.SaveQBCustListIDAsync(CompanyID, QBCustListID, UserName, Password, Nothing)
        End Sub
        
        ''' <summary>
        ''' A caller wanting to cancel this upload must pass a userState here and later hand the
        ''' same object to CancelAsync.
        ''' </summary>
        Public Overloads Sub SaveQBCustListIDAsync(ByVal CompanyID As String, ByVal QBCustListID As System.Data.DataSet, ByVal UserName As String, ByVal Password As String, ByVal userState As Object)
            If (Me.SaveQBCustListIDOperationCompleted Is Nothing) Then
                Me.SaveQBCustListIDOperationCompleted = AddressOf Me.OnSaveQBCustListIDOperationCompleted
            End If
            Me.InvokeAsync("SaveQBCustListID", New Object() {CompanyID, QBCustListID, UserName, Password}, Me.SaveQBCustListIDOperationCompleted, userState)
        End Sub
        
        Private Sub OnSaveQBCustListIDOperationCompleted(ByVal arg As Object)
            If (Not (Me.SaveQBCustListIDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SaveQBCustListIDCompleted(Me, New SaveQBCustListIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Fetch scoped only by company ID and login. It takes no dates or filters, so which rows
        ''' come back is decided wholly by the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/QBWebService/GetCheckList", RequestNamespace:="http://localhost/QBWebService", ResponseNamespace:="http://localhost/QBWebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCheckList(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String) As System.Data.DataSet
            ' Three strings in the same order as AuthenticateUser, although the two operations are
            ' unrelated on the wire: the SOAP action selects which one the service runs.
            Dim results() As Object = Me.Invoke("GetCheckList", New Object() {CompanyID, UserName, Password})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub GetCheckListAsync(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String)
            Me.GetCheckListAsync(CompanyID, UserName, Password, Nothing)
        End Sub
        
        ''' <summary>
        ''' The resulting DataSet is delivered through GetCheckListCompleted.
        ''' </summary>
        Public Overloads Sub GetCheckListAsync(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String, ByVal userState As Object)
            If (Me.GetCheckListOperationCompleted Is Nothing) Then
                Me.GetCheckListOperationCompleted = AddressOf Me.OnGetCheckListOperationCompleted
            End If
            Me.InvokeAsync("GetCheckList", New Object() {CompanyID, UserName, Password}, Me.GetCheckListOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetCheckListOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetCheckListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetCheckListCompleted(Me, New GetCheckListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The one operation returning an Integer. CType turns a reply without a value into 0, so
        ''' callers cannot tell a returned 0 from a missing value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/QBWebService/GetACIDID", RequestNamespace:="http://localhost/QBWebService", ResponseNamespace:="http://localhost/QBWebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetACIDID(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String) As Integer
            Dim results() As Object = Me.Invoke("GetACIDID", New Object() {CompanyID, UserName, Password})
            ' A reply value that cannot be converted to Integer makes CType throw
            ' InvalidCastException.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub GetACIDIDAsync(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String)
            Me.GetACIDIDAsync(CompanyID, UserName, Password, Nothing)
        End Sub
        
        ''' <summary>
        ''' The Integer arrives boxed in the raw results carried by GetACIDIDCompletedEventArgs.
        ''' </summary>
        Public Overloads Sub GetACIDIDAsync(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String, ByVal userState As Object)
            If (Me.GetACIDIDOperationCompleted Is Nothing) Then
                Me.GetACIDIDOperationCompleted = AddressOf Me.OnGetACIDIDOperationCompleted
            End If
            Me.InvokeAsync("GetACIDID", New Object() {CompanyID, UserName, Password}, Me.GetACIDIDOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetACIDIDOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetACIDIDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetACIDIDCompleted(Me, New GetACIDIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Three-string fetch with the same signature as GetExceptionDataFor1400. Only the SOAP
        ''' action in the attribute and the name passed to Invoke tell the two apart.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/QBWebService/GetExceptionReportData", RequestNamespace:="http://localhost/QBWebService", ResponseNamespace:="http://localhost/QBWebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetExceptionReportData(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String) As System.Data.DataSet
            ' The name given to Invoke must match this method's name: the base class locates the
            ' method by that name to read its SOAP attribute.
            Dim results() As Object = Me.Invoke("GetExceptionReportData", New Object() {CompanyID, UserName, Password})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub GetExceptionReportDataAsync(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String)
            Me.GetExceptionReportDataAsync(CompanyID, UserName, Password, Nothing)
        End Sub
        
        ''' <summary>
        ''' Its callback field is separate from GetExceptionDataFor1400's, so the two reports may be
        ''' requested at the same time without their completions mixing.
        ''' </summary>
        Public Overloads Sub GetExceptionReportDataAsync(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String, ByVal userState As Object)
            If (Me.GetExceptionReportDataOperationCompleted Is Nothing) Then
                Me.GetExceptionReportDataOperationCompleted = AddressOf Me.OnGetExceptionReportDataOperationCompleted
            End If
            Me.InvokeAsync("GetExceptionReportData", New Object() {CompanyID, UserName, Password}, Me.GetExceptionReportDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetExceptionReportDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetExceptionReportDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetExceptionReportDataCompleted(Me, New GetExceptionReportDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same shape as GetExceptionReportData. To add another operation by copying this block,
        ''' change the attribute's action, the Invoke name, the InvokeAsync name, the callback field
        ''' and the event together; missing one sends the call to the wrong remote method or raises
        ''' the wrong event.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/QBWebService/GetExceptionDataFor1400", RequestNamespace:="http://localhost/QBWebService", ResponseNamespace:="http://localhost/QBWebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetExceptionDataFor1400(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String) As System.Data.DataSet
            ' A DataSet comes back at index 0; any other reply type makes the cast throw
            ' InvalidCastException.
            Dim results() As Object = Me.Invoke("GetExceptionDataFor1400", New Object() {CompanyID, UserName, Password})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub GetExceptionDataFor1400Async(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String)
            Me.GetExceptionDataFor1400Async(CompanyID, UserName, Password, Nothing)
        End Sub
        
        ''' <summary>
        ''' Passing a userState already used by another pending call on this instance is rejected by
        ''' the base class, so each concurrent call needs its own token.
        ''' </summary>
        Public Overloads Sub GetExceptionDataFor1400Async(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String, ByVal userState As Object)
            If (Me.GetExceptionDataFor1400OperationCompleted Is Nothing) Then
                Me.GetExceptionDataFor1400OperationCompleted = AddressOf Me.OnGetExceptionDataFor1400OperationCompleted
            End If
            Me.InvokeAsync("GetExceptionDataFor1400", New Object() {CompanyID, UserName, Password}, Me.GetExceptionDataFor1400OperationCompleted, userState)
        End Sub
        
        Private Sub OnGetExceptionDataFor1400OperationCompleted(ByVal arg As Object)
            If (Not (Me.GetExceptionDataFor1400CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetExceptionDataFor1400Completed(Me, New GetExceptionDataFor1400CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The only upload that adds an Integer flag after the password. The flag travels as its
        ''' own element and is passed through unchanged, so its allowed values are defined by the
        ''' service, not by this class.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/QBWebService/SaveQBCheck", RequestNamespace:="http://localhost/QBWebService", ResponseNamespace:="http://localhost/QBWebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveQBCheck(ByVal CompanyID As String, ByVal dsTransations As System.Data.DataSet, ByVal UserName As String, ByVal Password As String, ByVal flag As Integer) As Boolean
            ' Five values in signature order, with flag last. Leaving it out would shift nothing
            ' else, but the service would then receive its default for that element.
            Dim results() As Object = Me.Invoke("SaveQBCheck", New Object() {CompanyID, dsTransations, UserName, Password, flag})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub SaveQBCheckAsync(ByVal CompanyID As String, ByVal dsTransations As System.Data.DataSet, ByVal UserName As String, ByVal Password As String, ByVal flag As Integer)
            Me.SaveQBCheckAsync(CompanyID, dsTransations, UserName, Password, flag, Nothing)
        End Sub
        
        ''' <summary>
        ''' flag is passed through to InvokeAsync in the same position as in the blocking form.
        ''' </summary>
        Public Overloads Sub SaveQBCheckAsync(ByVal CompanyID As String, ByVal dsTransations As System.Data.DataSet, ByVal UserName As String, ByVal Password As String, ByVal flag As Integer, ByVal userState As Object)
            If (Me.SaveQBCheckOperationCompleted Is Nothing) Then
                Me.SaveQBCheckOperationCompleted = AddressOf Me.OnSaveQBCheckOperationCompleted
            End If
            Me.InvokeAsync("SaveQBCheck", New Object() {CompanyID, dsTransations, UserName, Password, flag}, Me.SaveQBCheckOperationCompleted, userState)
        End Sub
        
        Private Sub OnSaveQBCheckOperationCompleted(ByVal arg As Object)
            If (Not (Me.SaveQBCheckCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SaveQBCheckCompleted(Me, New SaveQBCheckCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Shares the dsTransations parameter name with SaveQBCheck and SaveVendorMapping. In
        ''' wrapped style that name is the element the service reads, so the spelling must stay as
        ''' it is even though the three operations are separate.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/QBWebService/SaveAccountmapping", RequestNamespace:="http://localhost/QBWebService", ResponseNamespace:="http://localhost/QBWebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveAccountmapping(ByVal CompanyID As String, ByVal dsTransations As System.Data.DataSet, ByVal UserName As String, ByVal Password As String) As Boolean
            ' Returns the service's Boolean; a missing value is read as False.
            Dim results() As Object = Me.Invoke("SaveAccountmapping", New Object() {CompanyID, dsTransations, UserName, Password})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub SaveAccountmappingAsync(ByVal CompanyID As String, ByVal dsTransations As System.Data.DataSet, ByVal UserName As String, ByVal Password As String)
            Me.SaveAccountmappingAsync(CompanyID, dsTransations, UserName, Password, Nothing)
        End Sub
        
        ''' <summary>
        ''' The event carries the same Error and Cancelled state as every other operation, so a
        ''' handler can tell an upload that failed in transit from one the service refused with
        ''' False.
        ''' </summary>
        Public Overloads Sub SaveAccountmappingAsync(ByVal CompanyID As String, ByVal dsTransations As System.Data.DataSet, ByVal UserName As String, ByVal Password As String, ByVal userState As Object)
            If (Me.SaveAccountmappingOperationCompleted Is Nothing) Then
                Me.SaveAccountmappingOperationCompleted = AddressOf Me.OnSaveAccountmappingOperationCompleted
            End If
            Me.InvokeAsync("SaveAccountmapping", New Object() {CompanyID, dsTransations, UserName, Password}, Me.SaveAccountmappingOperationCompleted, userState)
        End Sub
        
        Private Sub OnSaveAccountmappingOperationCompleted(ByVal arg As Object)
            If (Not (Me.SaveAccountmappingCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SaveAccountmappingCompleted(Me, New SaveAccountmappingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Upload with the same four-parameter shape as SaveAccountmapping, sent under its own SOAP
        ''' action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/QBWebService/SaveVendorMapping", RequestNamespace:="http://localhost/QBWebService", ResponseNamespace:="http://localhost/QBWebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveVendorMapping(ByVal CompanyID As String, ByVal dsTransations As System.Data.DataSet, ByVal UserName As String, ByVal Password As String) As Boolean
            ' The DataSet is serialized when Invoke runs, so later edits to it by the caller do
            ' not affect a request that has already been sent.
            Dim results() As Object = Me.Invoke("SaveVendorMapping", New Object() {CompanyID, dsTransations, UserName, Password})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub SaveVendorMappingAsync(ByVal CompanyID As String, ByVal dsTransations As System.Data.DataSet, ByVal UserName As String, ByVal Password As String)
            Me.SaveVendorMappingAsync(CompanyID, dsTransations, UserName, Password, Nothing)
        End Sub
        
        ''' <summary>
        ''' In the asynchronous form, the DataSet is serialized later, on the worker side, so
        ''' changing it before the call completes may change what is sent. Keep it unmodified until
        ''' SaveVendorMappingCompleted fires.
        ''' </summary>
        Public Overloads Sub SaveVendorMappingAsync(ByVal CompanyID As String, ByVal dsTransations As System.Data.DataSet, ByVal UserName As String, ByVal Password As String, ByVal userState As Object)
            If (Me.SaveVendorMappingOperationCompleted Is Nothing) Then
                Me.SaveVendorMappingOperationCompleted = AddressOf Me.OnSaveVendorMappingOperationCompleted
            End If
            Me.InvokeAsync("SaveVendorMapping", New Object() {CompanyID, dsTransations, UserName, Password}, Me.SaveVendorMappingOperationCompleted, userState)
        End Sub
        
        Private Sub OnSaveVendorMappingOperationCompleted(ByVal arg As Object)
            If (Not (Me.SaveVendorMappingCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SaveVendorMappingCompleted(Me, New SaveVendorMappingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes no arguments, so it needs no company ID or login values.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/QBWebService/GetLatestVersion", RequestNamespace:="http://localhost/QBWebService", ResponseNamespace:="http://localhost/QBWebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLatestVersion() As String
            ' New Object(-1) {} is an empty array whose upper bound is -1, meaning zero
            ' parameters; the request body holds only the empty wrapper element.
            Dim results() As Object = Me.Invoke("GetLatestVersion", New Object(-1) {})
            ' A reply without a value gives Nothing, not an empty string.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetLatestVersionAsync()
            Me.GetLatestVersionAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetLatestVersionAsync(ByVal userState As Object)
            If (Me.GetLatestVersionOperationCompleted Is Nothing) Then
                Me.GetLatestVersionOperationCompleted = AddressOf Me.OnGetLatestVersionOperationCompleted
            End If
            ' The empty argument array is built anew on each call; the callback delegate is the
            ' only thing reused.
            Me.InvokeAsync("GetLatestVersion", New Object(-1) {}, Me.GetLatestVersionOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetLatestVersionOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetLatestVersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetLatestVersionCompleted(Me, New GetLatestVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameterless like GetLatestVersion. It returns a String, or Nothing when the reply
        ''' carries no value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/QBWebService/GetDownloadURL", RequestNamespace:="http://localhost/QBWebService", ResponseNamespace:="http://localhost/QBWebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDownloadURL() As String
            ' Zero parameters, so only the SOAP action distinguishes this call from
            ' GetLatestVersion on the wire.
            Dim results() As Object = Me.Invoke("GetDownloadURL", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetDownloadURLAsync()
            Me.GetDownloadURLAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Two overlapping calls with Nothing as userState cannot be told apart in the handler;
        ''' pass distinct tokens when that matters.
        ''' </summary>
        Public Overloads Sub GetDownloadURLAsync(ByVal userState As Object)
            If (Me.GetDownloadURLOperationCompleted Is Nothing) Then
                Me.GetDownloadURLOperationCompleted = AddressOf Me.OnGetDownloadURLOperationCompleted
            End If
            Me.InvokeAsync("GetDownloadURL", New Object(-1) {}, Me.GetDownloadURLOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetDownloadURLOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetDownloadURLCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetDownloadURLCompleted(Me, New GetDownloadURLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Unlike the invoice and bill queries, the date bounds here are Date values, which cannot
        ''' be Nothing. An unset Date is sent as Date.MinValue rather than left out, and pFilterOn
        ''' is passed through unchanged.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/QBWebService/GetExportReportData", RequestNamespace:="http://localhost/QBWebService", ResponseNamespace:="http://localhost/QBWebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetExportReportData(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal pFilterOn As Integer) As System.Data.DataSet
            ' The credentials come before the dates here, unlike GetInvoiceList. The array must
            ' follow this method's own parameter order, not the order used by the other queries.
            Dim results() As Object = Me.Invoke("GetExportReportData", New Object() {CompanyID, UserName, Password, FromDate, ToDate, pFilterOn})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub GetExportReportDataAsync(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal pFilterOn As Integer)
            Me.GetExportReportDataAsync(CompanyID, UserName, Password, FromDate, ToDate, pFilterOn, Nothing)
        End Sub
        
        ''' <summary>
        ''' Date parameters are copied into the argument array when the call starts, because they
        ''' are value types.
        ''' </summary>
        Public Overloads Sub GetExportReportDataAsync(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal pFilterOn As Integer, ByVal userState As Object)
            If (Me.GetExportReportDataOperationCompleted Is Nothing) Then
                Me.GetExportReportDataOperationCompleted = AddressOf Me.OnGetExportReportDataOperationCompleted
            End If
            Me.InvokeAsync("GetExportReportData", New Object() {CompanyID, UserName, Password, FromDate, ToDate, pFilterOn}, Me.GetExportReportDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetExportReportDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetExportReportDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetExportReportDataCompleted(Me, New GetExportReportDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns a DataTable rather than a DataSet. The Object date bounds follow the same rules
        ''' as GetInvoiceList.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/QBWebService/GetBills", RequestNamespace:="http://localhost/QBWebService", ResponseNamespace:="http://localhost/QBWebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetBills(ByVal CompanyID As String, ByVal dFromDate As Object, ByVal dToDate As Object, ByVal UserName As String, ByVal Password As String) As System.Data.DataTable
            Dim results() As Object = Me.Invoke("GetBills", New Object() {CompanyID, dFromDate, dToDate, UserName, Password})
            ' A reply holding a DataSet instead of a DataTable would make this cast throw
            ' InvalidCastException.
            Return CType(results(0),System.Data.DataTable)
        End Function
        
        Public Overloads Sub GetBillsAsync(ByVal CompanyID As String, ByVal dFromDate As Object, ByVal dToDate As Object, ByVal UserName As String, ByVal Password As String)
            Me.GetBillsAsync(CompanyID, dFromDate, dToDate, UserName, Password, Nothing)
        End Sub
        
        ''' <summary>
        ''' GetBillsCompleted delivers the table; without a handler the result is discarded.
        ''' </summary>
        Public Overloads Sub GetBillsAsync(ByVal CompanyID As String, ByVal dFromDate As Object, ByVal dToDate As Object, ByVal UserName As String, ByVal Password As String, ByVal userState As Object)
            If (Me.GetBillsOperationCompleted Is Nothing) Then
                Me.GetBillsOperationCompleted = AddressOf Me.OnGetBillsOperationCompleted
            End If
            Me.InvokeAsync("GetBills", New Object() {CompanyID, dFromDate, dToDate, UserName, Password}, Me.GetBillsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetBillsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetBillsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetBillsCompleted(Me, New GetBillsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Also returns a DataTable, but takes no date bounds, only company ID and login.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/QBWebService/GetPayoutBills", RequestNamespace:="http://localhost/QBWebService", ResponseNamespace:="http://localhost/QBWebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetPayoutBills(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String) As System.Data.DataTable
            ' Three strings only; which rows the table holds is decided by the service.
            Dim results() As Object = Me.Invoke("GetPayoutBills", New Object() {CompanyID, UserName, Password})
            Return CType(results(0),System.Data.DataTable)
        End Function
        
        Public Overloads Sub GetPayoutBillsAsync(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String)
            Me.GetPayoutBillsAsync(CompanyID, UserName, Password, Nothing)
        End Sub
        
        ''' <summary>
        ''' Runs independently of GetBillsAsync, with its own callback field and event.
        ''' </summary>
        Public Overloads Sub GetPayoutBillsAsync(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String, ByVal userState As Object)
            If (Me.GetPayoutBillsOperationCompleted Is Nothing) Then
                Me.GetPayoutBillsOperationCompleted = AddressOf Me.OnGetPayoutBillsOperationCompleted
            End If
            Me.InvokeAsync("GetPayoutBills", New Object() {CompanyID, UserName, Password}, Me.GetPayoutBillsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetPayoutBillsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetPayoutBillsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetPayoutBillsCompleted(Me, New GetPayoutBillsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' SaveQBBillListID and SaveQBPayoutBillListID both take a parameter named QBBillListID, so
        ''' their request element names match. Only the SOAP action tells the service which
        ''' operation is meant.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/QBWebService/SaveQBBillListID", RequestNamespace:="http://localhost/QBWebService", ResponseNamespace:="http://localhost/QBWebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveQBBillListID(ByVal CompanyID As String, ByVal QBBillListID As System.Data.DataSet, ByVal UserName As String, ByVal Password As String) As Boolean
            ' A missing value in the reply is read as False.
            Dim results() As Object = Me.Invoke("SaveQBBillListID", New Object() {CompanyID, QBBillListID, UserName, Password})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub SaveQBBillListIDAsync(ByVal CompanyID As String, ByVal QBBillListID As System.Data.DataSet, ByVal UserName As String, ByVal Password As String)
            Me.SaveQBBillListIDAsync(CompanyID, QBBillListID, UserName, Password, Nothing)
        End Sub
        
        ''' <summary>
        ''' Cancelling needs the userState passed here; the cancelled call still completes through
        ''' OnSaveQBBillListIDOperationCompleted with Cancelled set.
        ''' </summary>
        Public Overloads Sub SaveQBBillListIDAsync(ByVal CompanyID As String, ByVal QBBillListID As System.Data.DataSet, ByVal UserName As String, ByVal Password As String, ByVal userState As Object)
            If (Me.SaveQBBillListIDOperationCompleted Is Nothing) Then
                Me.SaveQBBillListIDOperationCompleted = AddressOf Me.OnSaveQBBillListIDOperationCompleted
            End If
            Me.InvokeAsync("SaveQBBillListID", New Object() {CompanyID, QBBillListID, UserName, Password}, Me.SaveQBBillListIDOperationCompleted, userState)
        End Sub
        
        Private Sub OnSaveQBBillListIDOperationCompleted(ByVal arg As Object)
            If (Not (Me.SaveQBBillListIDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SaveQBBillListIDCompleted(Me, New SaveQBBillListIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same signature and element names as SaveQBBillListID, sent to a different remote
        ''' operation. Calling the wrong one is not caught by the compiler or the serializer.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/QBWebService/SaveQBPayoutBillListID", RequestNamespace:="http://localhost/QBWebService", ResponseNamespace:="http://localhost/QBWebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveQBPayoutBillListID(ByVal CompanyID As String, ByVal QBBillListID As System.Data.DataSet, ByVal UserName As String, ByVal Password As String) As Boolean
            ' The operation name given to Invoke must match this method's name, not
            ' SaveQBBillListID, or the base class picks up the wrong SOAP attribute.
            Dim results() As Object = Me.Invoke("SaveQBPayoutBillListID", New Object() {CompanyID, QBBillListID, UserName, Password})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub SaveQBPayoutBillListIDAsync(ByVal CompanyID As String, ByVal QBBillListID As System.Data.DataSet, ByVal UserName As String, ByVal Password As String)
            Me.SaveQBPayoutBillListIDAsync(CompanyID, QBBillListID, UserName, Password, Nothing)
        End Sub
        
        ''' <summary>
        ''' Completion goes to SaveQBPayoutBillListIDCompleted, never to SaveQBBillListIDCompleted.
        ''' </summary>
        Public Overloads Sub SaveQBPayoutBillListIDAsync(ByVal CompanyID As String, ByVal QBBillListID As System.Data.DataSet, ByVal UserName As String, ByVal Password As String, ByVal userState As Object)
            If (Me.SaveQBPayoutBillListIDOperationCompleted Is Nothing) Then
                Me.SaveQBPayoutBillListIDOperationCompleted = AddressOf Me.OnSaveQBPayoutBillListIDOperationCompleted
            End If
            Me.InvokeAsync("SaveQBPayoutBillListID", New Object() {CompanyID, QBBillListID, UserName, Password}, Me.SaveQBPayoutBillListIDOperationCompleted, userState)
        End Sub
        
        Private Sub OnSaveQBPayoutBillListIDOperationCompleted(ByVal arg As Object)
            If (Not (Me.SaveQBPayoutBillListIDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SaveQBPayoutBillListIDCompleted(Me, New SaveQBPayoutBillListIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Uploads a DataSet under the element name QBExportedVendorList and returns the service's
        ''' Boolean.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/QBWebService/SaveVendorQBData", RequestNamespace:="http://localhost/QBWebService", ResponseNamespace:="http://localhost/QBWebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveVendorQBData(ByVal CompanyID As String, ByVal QBExportedVendorList As System.Data.DataSet, ByVal UserName As String, ByVal Password As String) As Boolean
            ' Exceptions from Invoke pass straight through this method; nothing here catches them.
            Dim results() As Object = Me.Invoke("SaveVendorQBData", New Object() {CompanyID, QBExportedVendorList, UserName, Password})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub SaveVendorQBDataAsync(ByVal CompanyID As String, ByVal QBExportedVendorList As System.Data.DataSet, ByVal UserName As String, ByVal Password As String)
            Me.SaveVendorQBDataAsync(CompanyID, QBExportedVendorList, UserName, Password, Nothing)
        End Sub
        
        ''' <summary>
        ''' Results reach the caller only through SaveVendorQBDataCompleted.
        ''' </summary>
        Public Overloads Sub SaveVendorQBDataAsync(ByVal CompanyID As String, ByVal QBExportedVendorList As System.Data.DataSet, ByVal UserName As String, ByVal Password As String, ByVal userState As Object)
            If (Me.SaveVendorQBDataOperationCompleted Is Nothing) Then
                Me.SaveVendorQBDataOperationCompleted = AddressOf Me.OnSaveVendorQBDataOperationCompleted
            End If
            Me.InvokeAsync("SaveVendorQBData", New Object() {CompanyID, QBExportedVendorList, UserName, Password}, Me.SaveVendorQBDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnSaveVendorQBDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.SaveVendorQBDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SaveVendorQBDataCompleted(Me, New SaveVendorQBDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same upload shape as SaveVendorQBData, sent under its own SOAP action with the element
        ''' name QBExportedServiceList.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/QBWebService/SaveServiceQBData", RequestNamespace:="http://localhost/QBWebService", ResponseNamespace:="http://localhost/QBWebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveServiceQBData(ByVal CompanyID As String, ByVal QBExportedServiceList As System.Data.DataSet, ByVal UserName As String, ByVal Password As String) As Boolean
            ' False comes back both from the service and from an empty reply.
            Dim results() As Object = Me.Invoke("SaveServiceQBData", New Object() {CompanyID, QBExportedServiceList, UserName, Password})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub SaveServiceQBDataAsync(ByVal CompanyID As String, ByVal QBExportedServiceList As System.Data.DataSet, ByVal UserName As String, ByVal Password As String)
            Me.SaveServiceQBDataAsync(CompanyID, QBExportedServiceList, UserName, Password, Nothing)
        End Sub
        
        ''' <summary>
        ''' The callback field is created once per proxy instance; a new proxy starts again with it
        ''' unset.
        ''' </summary>
        Public Overloads Sub SaveServiceQBDataAsync(ByVal CompanyID As String, ByVal QBExportedServiceList As System.Data.DataSet, ByVal UserName As String, ByVal Password As String, ByVal userState As Object)
            If (Me.SaveServiceQBDataOperationCompleted Is Nothing) Then
                Me.SaveServiceQBDataOperationCompleted = AddressOf Me.OnSaveServiceQBDataOperationCompleted
            End If
            Me.InvokeAsync("SaveServiceQBData", New Object() {CompanyID, QBExportedServiceList, UserName, Password}, Me.SaveServiceQBDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnSaveServiceQBDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.SaveServiceQBDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SaveServiceQBDataCompleted(Me, New SaveServiceQBDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Three-string fetch returning a DataSet, sent under its own SOAP action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/QBWebService/GetAdjQBClassCodeMapping", RequestNamespace:="http://localhost/QBWebService", ResponseNamespace:="http://localhost/QBWebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAdjQBClassCodeMapping(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String) As System.Data.DataSet
            ' Unlike the Save operations, nothing is uploaded; the DataSet at index 0 is built by
            ' the serializer from the reply.
            Dim results() As Object = Me.Invoke("GetAdjQBClassCodeMapping", New Object() {CompanyID, UserName, Password})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub GetAdjQBClassCodeMappingAsync(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String)
            Me.GetAdjQBClassCodeMappingAsync(CompanyID, UserName, Password, Nothing)
        End Sub
        
        ''' <summary>
        ''' The DataSet arrives through GetAdjQBClassCodeMappingCompleted.
        ''' </summary>
        Public Overloads Sub GetAdjQBClassCodeMappingAsync(ByVal CompanyID As String, ByVal UserName As String, ByVal Password As String, ByVal userState As Object)
            If (Me.GetAdjQBClassCodeMappingOperationCompleted Is Nothing) Then
                Me.GetAdjQBClassCodeMappingOperationCompleted = AddressOf Me.OnGetAdjQBClassCodeMappingOperationCompleted
            End If
            Me.InvokeAsync("GetAdjQBClassCodeMapping", New Object() {CompanyID, UserName, Password}, Me.GetAdjQBClassCodeMappingOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetAdjQBClassCodeMappingOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetAdjQBClassCodeMappingCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetAdjQBClassCodeMappingCompleted(Me, New GetAdjQBClassCodeMappingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Uploads a DataSet under the element name QBClassCodeList and returns the service's
        ''' Boolean.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/QBWebService/SaveAdjQBClassCodeMapping", RequestNamespace:="http://localhost/QBWebService", ResponseNamespace:="http://localhost/QBWebService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveAdjQBClassCodeMapping(ByVal CompanyID As String, ByVal QBClassCodeList As System.Data.DataSet, ByVal UserName As String, ByVal Password As String) As Boolean
            ' The four values follow the shared Save layout: company ID, DataSet, user name,
            ' password.
            Dim results() As Object = Me.Invoke("SaveAdjQBClassCodeMapping", New Object() {CompanyID, QBClassCodeList, UserName, Password})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub SaveAdjQBClassCodeMappingAsync(ByVal CompanyID As String, ByVal QBClassCodeList As System.Data.DataSet, ByVal UserName As String, ByVal Password As String)
            Me.SaveAdjQBClassCodeMappingAsync(CompanyID, QBClassCodeList, UserName, Password, Nothing)
        End Sub
        
        ''' <summary>
        ''' As with every upload, the DataSet should stay unchanged until the completion event
        ''' fires, since serialization happens after this method returns.
        ''' </summary>
        Public Overloads Sub SaveAdjQBClassCodeMappingAsync(ByVal CompanyID As String, ByVal QBClassCodeList As System.Data.DataSet, ByVal UserName As String, ByVal Password As String, ByVal userState As Object)
            If (Me.SaveAdjQBClassCodeMappingOperationCompleted Is Nothing) Then
                Me.SaveAdjQBClassCodeMappingOperationCompleted = AddressOf Me.OnSaveAdjQBClassCodeMappingOperationCompleted
            End If
            Me.InvokeAsync("SaveAdjQBClassCodeMapping", New Object() {CompanyID, QBClassCodeList, UserName, Password}, Me.SaveAdjQBClassCodeMappingOperationCompleted, userState)
        End Sub
        
        Private Sub OnSaveAdjQBClassCodeMappingOperationCompleted(ByVal arg As Object)
            ' The last per-operation callback; all of them follow the same subscriber check before
            ' raising their event.
            If (Not (Me.SaveAdjQBClassCodeMappingCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SaveAdjQBClassCodeMappingCompleted(Me, New SaveAdjQBClassCodeMappingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards to the base, which cancels the pending call registered under userState. That
        ''' call still ends through its On...OperationCompleted callback with Cancelled set to True,
        ''' so handlers run for cancelled calls too.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A missing address returns False without parsing, which keeps the constructor's first
            ' assignment from reaching the Uri constructor.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' System.Uri throws UriFormatException for a string that is not an absolute URI, so a
            ' relative or malformed address raises an exception here instead of returning False.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Uri.Port holds the scheme's default when no port is written, so an http address
            ' without a port reports 80 and fails the 1024 test.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
