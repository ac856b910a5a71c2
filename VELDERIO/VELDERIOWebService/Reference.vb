Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace VELDERIOWebService
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub AuthenticateUserCompletedEventHandler(ByVal sender As Object, ByVal e As AuthenticateUserCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AuthenticateUserCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the reply values for one AuthenticateUser call. It is assigned once in the
        ''' constructor and never changed afterward, and Result reads only slot 0, so any extra
        ''' slots are ignored.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so code outside this assembly can read these arguments but cannot build them.
        ''' The exception, cancelled flag and userState go to AsyncCompletedEventArgs, which exposes
        ''' them as Error, Cancelled and UserState.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Visual Basic requires the base constructor call to be the first statement, so the
            ' failure and cancel state are in place before results is stored.
            MyBase.New(exception, cancelled, userState)
            ' Nothing here checks for Nothing or for length. A missing or empty array only shows
            ' up later, when Result is read.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Result does not cache anything, so this check runs on every read. A failed or
                ' cancelled call throws each time Result is touched, while Error and Cancelled can
                ' be read without throwing.
                Me.RaiseExceptionIfNecessary
                ' CType from Object to Boolean uses the Visual Basic runtime conversion. A Boolean
                ' passes through, a number gives True unless it is 0, and Nothing gives False. A
                ' string such as "True" is parsed, and text that is neither a Boolean nor a number
                ' raises InvalidCastException.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetInvoiceListNewCompletedEventHandler(ByVal sender As Object, ByVal e As GetInvoiceListNewCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetInvoiceListNewCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Result of one GetInvoiceListNew call. Every class in this file has this layout and
        ''' differs only in the type Result casts to.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly builds these holders. The base constructor keeps
        ''' the error, cancel flag and user state that RaiseExceptionIfNecessary checks.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Runs before anything else, as the language demands, so Error, Cancelled and
            ' UserState are already fixed by the time any handler receives this object.
            MyBase.New(exception, cancelled, userState)
            ' The caller's array itself is kept, not a copy, so later writes to it show through
            ' Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                ' Throws before any value is read: a TargetInvocationException wrapping Error when
                ' the call failed, or an InvalidOperationException when it was cancelled. Check
                ' Error and Cancelled first, or read Result inside a Try, so a failed call is not
                ' mistaken for a crash in the handler.
                Me.RaiseExceptionIfNecessary
                ' Only the first slot is read, because the return value sits at index 0. If the
                ' array is Nothing or empty, this throws only after the check above has passed. A
                ' value of another type raises InvalidCastException, and Nothing passes through as
                ' Nothing.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetInvoiceListCompletedEventHandler(ByVal sender As Object, ByVal e As GetInvoiceListCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetInvoiceListCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same single-slot holder as the other classes. For GetInvoiceList, the value in slot 0 is
        ''' expected to be a DataSet.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Only code in this assembly creates these. A handler gets a finished instance and cannot
        ''' replace results, because the field is private and Result has no setter.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Passes the failure, cancel flag and user state up, so that RaiseExceptionIfNecessary
            ' can act on them when Result is read.
            MyBase.New(exception, cancelled, userState)
            ' Stored without inspection. An empty array is accepted here and fails only on the
            ' first read of Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                ' On a failed or cancelled call the array may not hold a usable value. This check
                ' throws before the array is indexed, so the caller sees the real cause rather
                ' than an index or null error.
                Me.RaiseExceptionIfNecessary
                ' Same rules as GetInvoiceListNew: index 0 only, and Nothing passes through, so
                ' test for it before reading Tables.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetInvoicesCompletedEventHandler(ByVal sender As Object, ByVal e As GetInvoicesCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetInvoicesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply holder for GetInvoices. Like the other holders, it keeps the whole array although
        ''' only index 0 is read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Called with the reply array and the three state values of one finished GetInvoices call.
        ''' None of them is validated here.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class keeps the three state values, and this class adds only the results
            ' array on top.
            MyBase.New(exception, cancelled, userState)
            ' This assignment is the only write to the field. No other member touches it.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                ' Throws first when Error is set or Cancelled is true. A completion handler should
                ' look at those two properties before it relies on the DataSet.
                Me.RaiseExceptionIfNecessary
                ' Index 0 only; a Nothing result passes through, so test for it before reading
                ' Tables.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub SaveInvoiceQBDataCompletedEventHandler(ByVal sender As Object, ByVal e As SaveInvoiceQBDataCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SaveInvoiceQBDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Result of one SaveInvoiceQBData call, read as a Boolean flag.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Created in this assembly when SaveInvoiceQBData completes. Callers only read it.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Error, Cancelled and UserState are set here, and they stay readable even when Result
            ' would throw.
            MyBase.New(exception, cancelled, userState)
            ' Slot 0 of this array is the only value Result converts.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' This check must stay ahead of the Boolean conversion. Without it, a failed call
                ' whose array is Nothing would raise a NullReferenceException instead of reporting
                ' the service error.
                Me.RaiseExceptionIfNecessary
                ' Under Option Strict Off this is a late-bound conversion, so a Nothing result
                ' reads as False. A missing reply cannot be told apart from a save that returned
                ' False.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub SaveInvoicePaymentQBDataCompletedEventHandler(ByVal sender As Object, ByVal e As SaveInvoicePaymentQBDataCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SaveInvoicePaymentQBDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply holder for SaveInvoicePaymentQBData. Only slot 0 is read, and it is converted to
        ''' Boolean.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend constructor with the same four parameters, in the same order, as every other args
        ''' class in this namespace.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Hands the failure, cancel flag and user state to the base class.
            MyBase.New(exception, cancelled, userState)
            ' The array is not checked for length. An empty one makes Result raise
            ' IndexOutOfRangeException once the error check has passed.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' A numeric reply converts by value: 0 reads as False, and any other number, such
                ' as 1 or -1, reads as True.
                Me.RaiseExceptionIfNecessary
                ' As in SaveInvoiceQBData, a Nothing result reads as False.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub SaveQBCustListIDCompletedEventHandler(ByVal sender As Object, ByVal e As SaveQBCustListIDCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SaveQBCustListIDCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply holder for SaveQBCustListID, read as a Boolean.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' The constructor does no validation. Every rule about the reply is applied lazily, in
        ''' Result.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Stores exception, cancelled and userState in the base class.
            MyBase.New(exception, cancelled, userState)
            ' Assigned once here, and no other member writes this field.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' When both an exception and the cancelled flag are set, the exception is the one
                ' reported, because the base check tests Error before Cancelled.
                Me.RaiseExceptionIfNecessary
                ' A Nothing result reads as False, the same as a reported failure.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetCheckListCompletedEventHandler(ByVal sender As Object, ByVal e As GetCheckListCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetCheckListCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply holder for GetCheckList. Slot 0 is read as a DataSet.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Built only by code in this assembly, once for each completed GetCheckList call.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base state is set first, as the language requires.
            MyBase.New(exception, cancelled, userState)
            ' Kept for the lazy read in Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                ' A failed or cancelled call throws here rather than returning a value. So a
                ' Nothing DataSet below can only come from a call that finished without error or
                ' cancellation.
                Me.RaiseExceptionIfNecessary
                ' Index 0 only; a Nothing result passes through, so test for it before reading
                ' Tables.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetACIDIDCompletedEventHandler(ByVal sender As Object, ByVal e As GetACIDIDCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetACIDIDCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Result of one GetACIDID call, read as an Integer.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend constructor. The Integer conversion rules apply only later, in Result.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Error, Cancelled and UserState are set here.
            MyBase.New(exception, cancelled, userState)
            ' Slot 0 is the only source of the Integer result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Integer
            Get
                ' After this check, the Integer conversion rounds a fractional value to the
                ' nearest even integer, so 2.5 gives 2 and 3.5 gives 4. A numeric string such as
                ' "42" gives 42, and a value outside the Integer range raises OverflowException.
                Me.RaiseExceptionIfNecessary
                ' A Nothing result converts to 0 here rather than failing, so 0 may mean a
                ' returned zero or no value at all.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetExceptionReportDataCompletedEventHandler(ByVal sender As Object, ByVal e As GetExceptionReportDataCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetExceptionReportDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply holder for GetExceptionReportData. Slot 0 is read as a DataSet.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Same signature and behaviour as the other constructors here. Nothing is validated.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Sets the base state first.
            MyBase.New(exception, cancelled, userState)
            ' Stored for Result to read later.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                ' Reading Result in a Try without testing Error first catches a
                ' TargetInvocationException. The service's own exception is its InnerException,
                ' the same object that Error returns.
                Me.RaiseExceptionIfNecessary
                ' Index 0 only; a Nothing result passes through, so test for it before reading
                ' Tables.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetExceptionDataFor1400CompletedEventHandler(ByVal sender As Object, ByVal e As GetExceptionDataFor1400CompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetExceptionDataFor1400CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply holder for GetExceptionDataFor1400. Slot 0 is read as a DataSet.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Created only inside this assembly, for each completed call.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Sets Error, Cancelled and UserState through the base class.
            MyBase.New(exception, cancelled, userState)
            ' Stored unchanged for the later read.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                ' A cancelled call throws InvalidOperationException here. A handler for work that
                ' may be cancelled should test Cancelled before reading Result.
                Me.RaiseExceptionIfNecessary
                ' Index 0 only; a Nothing result passes through, so test for it before reading
                ' Tables.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub SaveQBCheckCompletedEventHandler(ByVal sender As Object, ByVal e As SaveQBCheckCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SaveQBCheckCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply holder for SaveQBCheck, read as a Boolean.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend constructor. One instance is made for each completed SaveQBCheck call.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Sets the base state before the reply is stored.
            MyBase.New(exception, cancelled, userState)
            ' The reply array is kept as passed.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' A string reply is parsed before conversion. "True" or "false" in any letter case
                ' becomes a Boolean, "1" becomes True and "0" becomes False, and other text raises
                ' InvalidCastException.
                Me.RaiseExceptionIfNecessary
                ' A Nothing result reads as False, the same as a reported failure.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub SaveAccountmappingCompletedEventHandler(ByVal sender As Object, ByVal e As SaveAccountmappingCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SaveAccountmappingCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply holder for SaveAccountmapping, read as a Boolean from slot 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Same Friend constructor pattern as the classes above. No argument is checked.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The exception, cancel flag and user state go to the base class.
            MyBase.New(exception, cancelled, userState)
            ' Stored for the lazy conversion in Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' The failure check comes before the conversion, so a service error is never
                ' turned into a plain False.
                Me.RaiseExceptionIfNecessary
                ' A Nothing result reads as False, the same as a reported failure.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub SaveVendorMappingCompletedEventHandler(ByVal sender As Object, ByVal e As SaveVendorMappingCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SaveVendorMappingCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply holder for SaveVendorMapping, read as a Boolean.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Built only inside this assembly, and read-only to its receivers.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class owns the error and cancel state.
            MyBase.New(exception, cancelled, userState)
            ' This class owns only this reply array.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Each read of Result repeats this check and the conversion. Read it once into a
                ' local if it is used several times.
                Me.RaiseExceptionIfNecessary
                ' A Nothing result reads as False, the same as a reported failure.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetLatestVersionCompletedEventHandler(ByVal sender As Object, ByVal e As GetLatestVersionCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetLatestVersionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply holder for GetLatestVersion, read as a String from slot 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend constructor, so only this assembly builds the arguments for GetLatestVersion.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Sets the base state first.
            MyBase.New(exception, cancelled, userState)
            ' Stored for the String conversion in Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' The error check comes first, so a failed call does not yield Nothing here.
                Me.RaiseExceptionIfNecessary
                ' A String passes through unchanged and Nothing stays Nothing. Any other value
                ' becomes its text, so a Boolean True becomes "True". No parsing or comparing of
                ' the text is done here.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetDownloadURLCompletedEventHandler(ByVal sender As Object, ByVal e As GetDownloadURLCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetDownloadURLCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Result of one GetDownloadURL call, read as text.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Created once for each completed GetDownloadURL call.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Error, Cancelled and UserState come from here.
            MyBase.New(exception, cancelled, userState)
            ' The array is kept for Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Error and Cancelled are checked before the text conversion.
                Me.RaiseExceptionIfNecessary
                ' Under Option Strict Off, a non-string value such as a number is turned into its
                ' text instead of throwing. Nothing stays Nothing, so test for it before using the
                ' address.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetExportReportDataCompletedEventHandler(ByVal sender As Object, ByVal e As GetExportReportDataCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetExportReportDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply holder for GetExportReportData. Slot 0 is read as a DataSet.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend constructor with no validation, like the others.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Sets the base state first.
            MyBase.New(exception, cancelled, userState)
            ' Kept for the lazy cast in Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                ' The failure check runs on every read, before the DataSet cast.
                Me.RaiseExceptionIfNecessary
                ' Index 0 only; a Nothing result passes through, so test for it before reading
                ' Tables.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetBillsCompletedEventHandler(ByVal sender As Object, ByVal e As GetBillsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetBillsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Result of one GetBills call, read as a single DataTable.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend constructor for the GetBills reply.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Sets Error, Cancelled and UserState.
            MyBase.New(exception, cancelled, userState)
            ' Slot 0 is expected to hold a DataTable.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Data.DataTable
            Get
                ' Only the cast type differs from the DataSet holders. The order of failure check
                ' first, then cast, is the same.
                Me.RaiseExceptionIfNecessary
                ' The cast is to DataTable, not DataSet. A DataSet in slot 0 would raise
                ' InvalidCastException here.
                Return CType(Me.results(0),System.Data.DataTable)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetPayoutBillsCompletedEventHandler(ByVal sender As Object, ByVal e As GetPayoutBillsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetPayoutBillsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply holder for GetPayoutBills. Slot 0 is read as a DataTable.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Built only in this assembly, once for each completed call.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Sets the base state first.
            MyBase.New(exception, cancelled, userState)
            ' Stored without checks.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Data.DataTable
            Get
                ' A Nothing DataTable passes through the cast, so test for it before reading Rows.
                Me.RaiseExceptionIfNecessary
                ' Same as GetBills: this expects a DataTable, and a DataSet in slot 0 raises
                ' InvalidCastException.
                Return CType(Me.results(0),System.Data.DataTable)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub SaveQBBillListIDCompletedEventHandler(ByVal sender As Object, ByVal e As SaveQBBillListIDCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SaveQBBillListIDCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply holder for SaveQBBillListID, read as a Boolean.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Same constructor pattern, and nothing is validated.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Sets the error, cancel flag and user state.
            MyBase.New(exception, cancelled, userState)
            ' Kept for Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws for a failed or cancelled call before slot 0 is converted.
                Me.RaiseExceptionIfNecessary
                ' A Nothing result reads as False, the same as a reported failure.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub SaveQBPayoutBillListIDCompletedEventHandler(ByVal sender As Object, ByVal e As SaveQBPayoutBillListIDCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SaveQBPayoutBillListIDCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply holder for SaveQBPayoutBillListID, read as a Boolean.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend constructor, one instance for each completed call.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base state is set first.
            MyBase.New(exception, cancelled, userState)
            ' The array is stored as given.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' A numeric reply such as 2 reads as True, because any nonzero number converts to
                ' True.
                Me.RaiseExceptionIfNecessary
                ' A Nothing result reads as False, the same as a reported failure.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub SaveVendorQBDataCompletedEventHandler(ByVal sender As Object, ByVal e As SaveVendorQBDataCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SaveVendorQBDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply holder for SaveVendorQBData, read as a Boolean from slot 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Created only in this assembly.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Sets Error, Cancelled and UserState.
            MyBase.New(exception, cancelled, userState)
            ' Stored for Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' The error and cancel check runs before the conversion, as in every holder here.
                Me.RaiseExceptionIfNecessary
                ' Nothing reads as False, 0 reads as False, and any other number reads as True.
                ' Text that is neither a Boolean nor a number raises InvalidCastException.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub SaveServiceQBDataCompletedEventHandler(ByVal sender As Object, ByVal e As SaveServiceQBDataCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SaveServiceQBDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply holder for SaveServiceQBData, read as a Boolean.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend constructor, with no checks on its arguments.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Sets the base state first.
            MyBase.New(exception, cancelled, userState)
            ' Kept for the conversion in Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' The check throws before the conversion, so False here means the call itself
                ' completed.
                Me.RaiseExceptionIfNecessary
                ' A Nothing result reads as False, the same as a reported failure.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetAdjQBClassCodeMappingCompletedEventHandler(ByVal sender As Object, ByVal e As GetAdjQBClassCodeMappingCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetAdjQBClassCodeMappingCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply holder for GetAdjQBClassCodeMapping. Slot 0 is read as a DataSet.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Built only inside this assembly.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Sets Error, Cancelled and UserState.
            MyBase.New(exception, cancelled, userState)
            ' Stored for the lazy cast.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                ' The failure check runs before the DataSet cast on every read.
                Me.RaiseExceptionIfNecessary
                ' Index 0 only; a Nothing result passes through, so test for it before reading
                ' Tables.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub SaveAdjQBClassCodeMappingCompletedEventHandler(ByVal sender As Object, ByVal e As SaveAdjQBClassCodeMappingCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SaveAdjQBClassCodeMappingCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply holder for SaveAdjQBClassCodeMapping, read as a Boolean.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend constructor, the last of the same pattern in this namespace.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Sets the base state first.
            MyBase.New(exception, cancelled, userState)
            ' Kept for Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Error is reported before Cancelled, and both are reported before slot 0 is
                ' converted.
                Me.RaiseExceptionIfNecessary
                ' A Nothing result reads as False, the same as a reported failure.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
End Namespace
