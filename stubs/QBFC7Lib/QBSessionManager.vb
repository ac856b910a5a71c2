' Stand-in for QuickBooks and the QBFC7 session manager (QBFC7Lib.QBSessionManager): a plain
' in-memory company kept in an XML company file, and the one generic object (QBNode) that serves
' every QBFC interface as a node of an XML tree, much like the qbXML the real library sends.
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Remoting.Proxies

Public Class QBSessionManager

    Private Shared ReadOnly TxnKinds As String() = {"Invoice", "ReceivePayment", "Check", "Bill", "BillPaymentCheck"}
    Private Shared ReadOnly Companies As New Dictionary(Of String, XDocument)
    Private Shared ReadOnly Sessions As New Dictionary(Of String, Integer)
    Private Company As XDocument
    Private CompanyPath As String

    Public Sub OpenConnection2(appID As String, appName As String, connType As ENConnectionType)
    End Sub

    ''' <summary>Opens the company file; "" opens QBCompany.xml beside this assembly. Sessions of one
    ''' process on the same file share one company, as they would share one QuickBooks.</summary>
    Public Sub BeginSession(qbFile As String, openMode As ENOpenMode)
        Dim fullPath = Path.GetFullPath(If(String.IsNullOrEmpty(qbFile), Path.Combine(Path.GetDirectoryName(New Uri(GetType(QBSessionManager).Assembly.CodeBase).LocalPath), "QBCompany.xml"), qbFile))
        SyncLock Sessions
            If Not Sessions.ContainsKey(fullPath) Then
                If Not File.Exists(fullPath) Then Throw New Exception("Could not open the QuickBooks company file """ & fullPath & """.")
                Companies(fullPath) = XDocument.Load(fullPath)
                Sessions(fullPath) = 0
            End If
            Sessions(fullPath) += 1
            CompanyPath = fullPath
            Company = Companies(fullPath)
        End SyncLock
    End Sub

    Public ReadOnly Property QBXMLVersionsForSession As String()
        Get
            Return {"1.0", "2.0", "3.0", "4.0", "5.0", "6.0", "7.0"}
        End Get
    End Property

    Public Function CreateMsgSetRequest(country As String, qbXMLMajor As Short, qbXMLMinor As Short) As IMsgSetRequest
        Return QBNode.Make(GetType(IMsgSetRequest), New XElement("QBXMLMsgsRq"), False)
    End Function

    ''' <summary>Runs the requests of the set in order, one response each; the set keeps its requests.</summary>
    Public Function DoRequests(request As IMsgSetRequest) As IMsgSetResponse
        If Company Is Nothing Then Throw New Exception("A QuickBooks session has not been begun.")
        Dim rq = DirectCast(RemotingServices.GetRealProxy(request), QBNode).El
        Dim onError = If(rq.Element("Attributes")?.Element("OnError")?.Value, "roeStop")
        Dim list = New XElement("ResponseList")
        SyncLock Sessions
            Dim saved = If(onError = "roeRollback", New XElement(Company.Root), Nothing)
            For Each r In rq.Elements().Where(Function(e) e.Name <> "Attributes").ToList()
                Dim rs = Run(r)
                list.Add(rs)
                If rs.Element("StatusSeverity").Value = "Error" AndAlso onError <> "roeContinue" Then
                    If onError = "roeRollback" Then Company.Root.ReplaceAll(saved.Attributes(), saved.Elements())
                    Exit For
                End If
            Next
            ' QuickBooks keeps a change at once, so a set that changes the company is written back too.
            If rq.Elements().Any(Function(e) e.Name <> "Attributes" AndAlso Not e.Name.LocalName.EndsWith("QueryRq")) Then Company.Save(CompanyPath)
        End SyncLock
        Return QBNode.Make(GetType(IMsgSetResponse), New XElement("QBXMLMsgsRs", list), True)
    End Function

    ''' <summary>Writes the company file back and closes it when no other session uses it.</summary>
    Public Sub EndSession()
        SyncLock Sessions
            Company.Save(CompanyPath)
            Sessions(CompanyPath) -= 1
            If Sessions(CompanyPath) = 0 Then Sessions.Remove(CompanyPath) : Companies.Remove(CompanyPath)
            Company = Nothing
        End SyncLock
    End Sub

    Public Sub CloseConnection()
    End Sub

#Region " The company "

    Private Class QBError
        Inherits Exception
        Public ReadOnly Code As Integer
        Public Sub New(code As Integer, message As String)
            MyBase.New(message)
            Me.Code = code
        End Sub
    End Class

    Private Function Run(r As XElement) As XElement
        Dim n = r.Name.LocalName.Substring(0, r.Name.LocalName.Length - 2)
        Dim rs = New XElement(n & "Rs")
        Try
            Dim detail As XElement
            If n = "TxnDel" Then
                detail = Delete(r)
            ElseIf n.EndsWith("Query") Then
                detail = Query(n.Substring(0, n.Length - 5), r)
            ElseIf n.EndsWith("Add") Then
                detail = Add(n.Substring(0, n.Length - 3), r)
            Else
                detail = Modify(n.Substring(0, n.Length - 3), r)
            End If
            rs.Add(New XElement("StatusCode", 0), New XElement("StatusSeverity", "Info"), New XElement("StatusMessage", "Status OK"), New XElement("Detail", detail))
        Catch ex As QBError
            rs.Add(New XElement("StatusCode", ex.Code), New XElement("StatusSeverity", If(ex.Code = 1, "Info", "Error")), New XElement("StatusMessage", ex.Message))
        End Try
        Return rs
    End Function

    Private Function Objects(kind As String) As IEnumerable(Of XElement)
        If kind = "Item" Then Return Company.Root.Elements().Where(Function(e) e.Name.LocalName.StartsWith("Item"))
        Return Company.Root.Elements(kind)
    End Function

    Private Function NextNumber() As String
        Dim n = CInt(If(Company.Root.Attribute("NextNumber")?.Value, "1"))
        Company.Root.SetAttributeValue("NextNumber", n + 1)
        Return n.ToString()
    End Function

    Private Function NewID() As String
        Return CInt(NextNumber()).ToString("X") & "-" & DateTimeOffset.UtcNow.ToUnixTimeSeconds()
    End Function

    Private Shared Function ListName(o As XElement) As String
        Return If(If(o.Element("FullName"), o.Element("Initial")), o.Element("Name"))?.Value
    End Function

    Private Shared Function Ret(o As XElement) As XElement
        Return New XElement(o.Name.LocalName & "Ret", o.Elements())
    End Function

    Private Shared Function Matches(value As String, pattern As String, criterion As String) As Boolean
        If value Is Nothing Then Return False
        value = value.ToUpperInvariant() : pattern = If(pattern, "").ToUpperInvariant()
        Select Case criterion
            Case "mcContains" : Return value.Contains(pattern)
            Case "mcEndsWith" : Return value.EndsWith(pattern)
            Case Else : Return value.StartsWith(pattern)
        End Select
    End Function

    Private Function Query(kind As String, r As XElement) As XElement
        Dim found = Objects(kind).Where(Function(o) o.Element("IsActive")?.Value <> "false").ToList()
        For Each f In r.Descendants().ToList()
            Dim filter = f
            Select Case f.Name.LocalName
                Case "ListIDList", "TxnIDList"
                    Dim ids = filter.Elements().Select(Function(v) v.Value).ToList()
                    Dim idName = filter.Name.LocalName.Substring(0, filter.Name.LocalName.Length - 4)
                    found = found.Where(Function(o) ids.Contains(o.Element(idName)?.Value)).ToList()
                Case "NameFilter", "RefNumberFilter"
                    Dim value = filter.Element(If(filter.Name = "NameFilter", "Name", "RefNumber"))?.Value
                    Dim criterion = filter.Element("MatchCriterion")?.Value
                    found = found.Where(Function(o) Matches(If(filter.Name = "NameFilter", ListName(o), o.Element("RefNumber")?.Value), value, criterion)).ToList()
                Case "NameRangeFilter"
                    Dim fromName = filter.Element("FromName")?.Value, toName = filter.Element("ToName")?.Value
                    found = found.Where(Function(o) (fromName Is Nothing OrElse String.Compare(ListName(o), fromName, StringComparison.OrdinalIgnoreCase) >= 0) AndAlso
                                                    (toName Is Nothing OrElse String.Compare(ListName(o), toName, StringComparison.OrdinalIgnoreCase) <= 0)).ToList()
                Case "AccountTypeList"
                    Dim types = filter.Elements().Select(Function(v) v.Value).ToList()
                    found = found.Where(Function(o) types.Contains("at" & o.Element("AccountType")?.Value)).ToList()
            End Select
        Next
        If found.Count = 0 Then Throw New QBError(1, "A query request did not find a matching object in QuickBooks")
        If kind = "Item" Then Return New XElement("ORItemRetList", found.Select(Function(o) New XElement("ORItemRet", Ret(o))))
        Return New XElement(kind & "RetList", found.Select(AddressOf Ret))
    End Function

    ''' <summary>The request's fields as the stored object keeps them: OR… wrappers and …List
    ''' containers dropped, line and applied-to parts named …Ret.</summary>
    Private Shared Function Norm(e As XElement) As List(Of XElement)
        Dim out As New List(Of XElement)
        For Each c In e.Elements()
            Dim n = c.Name.LocalName
            If (n.StartsWith("OR") AndAlso Char.IsUpper(n(2))) OrElse n.EndsWith("List") Then
                out.AddRange(Norm(c))
            ElseIf Not c.HasElements Then
                out.Add(New XElement(c))
            Else
                If n.EndsWith("Add") OrElse n.EndsWith("Mod") Then n = n.Substring(0, n.Length - 3) & "Ret"
                out.Add(New XElement(n, Norm(c)))
            End If
        Next
        Return out
    End Function

    Private Function Add(kind As String, r As XElement) As XElement
        Dim isTxn = TxnKinds.Contains(kind)
        Dim o = New XElement(kind, New XElement(If(isTxn, "TxnID", "ListID"), NewID()), New XElement("EditSequence", NextNumber()), Norm(r))
        Check(o)
        If Not isTxn Then
            Dim name = o.Element("Name")?.Value
            If String.IsNullOrEmpty(name) Then Throw New QBError(3000, "The name of the list element cannot be blank.")
            Dim parent = o.Element("ParentRef")?.Element("FullName")?.Value
            Dim fullName = If(parent Is Nothing, name, parent & ":" & name)
            Dim space = If(kind = "Customer" OrElse kind = "Vendor", Objects("Customer").Concat(Objects("Vendor")), Objects(If(kind.StartsWith("Item"), "Item", kind)))
            If space.Any(Function(x) String.Equals(ListName(x), fullName, StringComparison.OrdinalIgnoreCase)) Then
                Throw New QBError(3100, "The name """ & fullName & """ of the list element is already in use.")
            End If
            o.Element("Name").AddAfterSelf(New XElement("FullName", fullName))
            If o.Element("IsActive") Is Nothing Then o.Add(New XElement("IsActive", "true"))
        End If
        Company.Root.Add(o)
        Return Ret(o)
    End Function

    Private Function Modify(kind As String, r As XElement) As XElement
        Dim idName = If(TxnKinds.Contains(kind), "TxnID", "ListID")
        Dim id = r.Element(idName)?.Value
        Dim o = Objects(kind).FirstOrDefault(Function(x) x.Element(idName).Value = id)
        If o Is Nothing Then Throw New QBError(3120, "Object """ & id & """ specified in the request cannot be found.")
        Dim editSequence = r.Element("EditSequence")?.Value
        If editSequence <> o.Element("EditSequence").Value Then Throw New QBError(3200, "The provided edit sequence """ & editSequence & """ is out-of-date.")
        Dim c = New XElement(o)
        Dim replaced As New HashSet(Of XName)
        For Each e In Norm(r).Where(Function(x) x.Name <> idName AndAlso x.Name <> "EditSequence")
            If replaced.Add(e.Name) Then c.Elements(e.Name).Remove()
            ' An emptied reference (ListID.SetEmpty) clears the field.
            If Not (e.Name.LocalName.EndsWith("Ref") AndAlso e.Element("FullName") Is Nothing AndAlso e.Element("ListID")?.Value = "") Then c.Add(e)
        Next
        c.Element("EditSequence").Value = NextNumber()
        Check(c)
        o.ReplaceWith(c)
        Return Ret(c)
    End Function

    ''' <summary>Resolves every reference of an object to ListID and FullName (3140 when there is
    ''' none), gives new lines a TxnLineID and applies the sales tax preference.</summary>
    Private Sub Check(o As XElement)
        For Each d In o.Descendants().Where(Function(x) x.Name.LocalName.EndsWith("Ref")).ToList()
            Dim refName = d.Name.LocalName.Substring(0, d.Name.LocalName.Length - 3)
            Dim kinds As String()
            Select Case refName
                Case "Parent" : kinds = {"Customer"}
                Case "BankAccount" : kinds = {"Account"}
                Case "PayeeEntity" : kinds = {"Vendor", "Customer"}
                Case "Terms" : kinds = {"StandardTerms"}
                Case "Item" : kinds = {"Item"}
                Case Else : kinds = {refName}
            End Select
            Dim listID = d.Element("ListID")?.Value, fullName = d.Element("FullName")?.Value
            If listID Is Nothing AndAlso fullName Is Nothing Then d.Remove() : Continue For
            Dim target = kinds.SelectMany(AddressOf Objects).FirstOrDefault(Function(x) If(listID IsNot Nothing, x.Element("ListID")?.Value = listID, String.Equals(ListName(x), fullName, StringComparison.OrdinalIgnoreCase)))
            If target Is Nothing Then
                Throw New QBError(3140, "There is an invalid reference to QuickBooks " & refName & " """ & If(listID, fullName) & """ in the " & o.Name.LocalName & If(d.Parent Is o, "", " line") & ".")
            End If
            d.ReplaceNodes(New XElement("ListID", target.Element("ListID").Value), New XElement("FullName", ListName(target)))
            If refName = "SalesTaxCode" AndAlso target.Element("IsTaxable")?.Value = "true" AndAlso Company.Root.Attribute("IsUsingSalesTax")?.Value = "false" Then
                Throw New QBError(3140, "There is an invalid reference to QuickBooks InvoiceLineItem SalesTaxCode """ & target.Element("ListID").Value & """ in the Invoice line.  QuickBooks error message: You can't set taxable if Sales tax is turned off or the item is not a taxable item type.")
            End If
        Next
        For Each t In o.Elements("AppliedToTxnRet").Select(Function(x) x.Element("TxnID")?.Value).ToList()
            If Not TxnKinds.SelectMany(AddressOf Objects).Any(Function(x) x.Element("TxnID").Value = t) Then
                Throw New QBError(3140, "There is an invalid reference to QuickBooks transaction """ & t & """ in the " & o.Name.LocalName & ".")
            End If
        Next
        For Each line In o.Elements().Where(Function(x) x.Name.LocalName.EndsWith("LineRet"))
            Dim lineID = line.Element("TxnLineID")
            If lineID Is Nothing Then lineID = New XElement("TxnLineID") : line.AddFirst(lineID)
            If lineID.Value = "" OrElse lineID.Value = "-1" Then lineID.Value = NewID()
        Next
    End Sub

    Private Function Delete(r As XElement) As XElement
        Dim kind = r.Element("TxnDelType").Value.Substring(3), id = r.Element("TxnID")?.Value
        Dim o = Objects(kind).FirstOrDefault(Function(x) x.Element("TxnID").Value = id)
        If o Is Nothing Then Throw New QBError(3120, "Object """ & id & """ specified in the request cannot be found.")
        o.Remove()
        Return Nothing
    End Function

#End Region

End Class

''' <summary>The one object behind every QBFC interface: a transparent proxy over a node of an XML
''' tree. Getters give child nodes (created on demand in requests, Nothing when absent in answers),
''' SetValue/GetValue hold the node's text, Append/Add/GetAt/Count handle lists.</summary>
Friend Class QBNode
    Inherits RealProxy
    Implements IRemotingTypeInfo

    Friend ReadOnly El As XElement
    Private ReadOnly IsAnswer As Boolean

    Private Sub New(t As System.Type, el As XElement, isAnswer As Boolean)
        MyBase.New(t)
        Me.El = el
        Me.IsAnswer = isAnswer
    End Sub

    Friend Shared Function Make(t As System.Type, el As XElement, isAnswer As Boolean) As Object
        Return New QBNode(t, el, isAnswer).GetTransparentProxy()
    End Function

    Public Property TypeName As String Implements IRemotingTypeInfo.TypeName

    Public Function CanCastTo(fromType As System.Type, o As Object) As Boolean Implements IRemotingTypeInfo.CanCastTo
        Return fromType.IsInterface AndAlso fromType.Assembly Is GetType(QBNode).Assembly
    End Function

    Public Overrides Function Invoke(msg As IMessage) As IMessage
        Dim c = DirectCast(msg, IMethodCallMessage)
        Try
            Dim m = DirectCast(c.MethodBase, MethodInfo)
            Dim result = If(m.DeclaringType Is GetType(Object), m.Invoke(Me, c.Args), Answer(m.Name, m.ReturnType, c.Args))
            Return New ReturnMessage(result, Nothing, 0, c.LogicalCallContext, c)
        Catch ex As Exception
            Return New ReturnMessage(ex, c)
        End Try
    End Function

    Private Function Answer(name As String, rt As System.Type, args As Object()) As Object
        Select Case name
            Case "SetValue" : El.Value = Text(args(0))
            Case "SetEmpty" : El.Value = ""
            Case "GetValue" : Return Value(El.Value, rt)
            Case "Add" : El.Add(New XElement("Value", Text(args(0))))
            Case "Append" : Return Child(rt.Name.Substring(1), rt, True)
            Case "GetAt" : Return Make(rt, El.Elements().ElementAt(CInt(args(0))), True)
            Case "ClearRequests" : El.Elements().Where(Function(e) e.Name <> "Attributes").Remove()
            Case "get_Count" : Return El.Elements().Count()
            Case "get_ortype" : Return [Enum].Parse(rt, "ort" & El.Elements().First().Name.LocalName.Substring(4))
            Case "get_Detail"
                Dim d = El.Element("Detail")?.Elements().FirstOrDefault()
                Return If(d Is Nothing, Nothing, Make(rt, d, True))
            Case Else
                If name.StartsWith("Append") Then Return Child(name.Substring(6), rt, True)
                Dim prop = name.Substring(4), e = El.Element(prop)
                If name.StartsWith("set_") Then
                    If e Is Nothing Then e = New XElement(prop) : El.Add(e)
                    e.Value = Text(args(0))
                ElseIf Not rt.IsInterface Then
                    Return Value(e?.Value, rt)
                ElseIf e IsNot Nothing OrElse Not IsAnswer Then
                    Return Child(prop, rt, False)
                ElseIf prop = "Type" Then
                    ' The type of an answer or a response is told by its name: otCustomerRet, rtAccountQueryRs.
                    Dim n = El.Name.LocalName
                    Return Make(rt, New XElement(prop, If(n.EndsWith("Rs"), "rt", "ot") & n), True)
                End If
        End Select
        Return Nothing
    End Function

    Private Function Child(elName As String, rt As System.Type, isNew As Boolean) As Object
        Dim e = If(isNew, Nothing, El.Element(elName))
        If e Is Nothing Then e = New XElement(elName) : El.Add(e)
        Return Make(rt, e, IsAnswer)
    End Function

    Private Shared Function Text(v As Object) As String
        If v Is Nothing Then Return ""
        If TypeOf v Is Date Then Return CDate(v).ToString("yyyy-MM-dd")
        If TypeOf v Is Boolean Then Return If(CBool(v), "true", "false")
        If TypeOf v Is Double Then Return CDbl(v).ToString("R", CultureInfo.InvariantCulture)
        Return v.ToString()
    End Function

    Private Shared Function Value(s As String, rt As System.Type) As Object
        If rt Is GetType(String) Then Return s
        If rt Is GetType(Date) Then Return Date.Parse(s, CultureInfo.InvariantCulture)
        If rt Is GetType(Boolean) Then Return s = "true"
        If rt.IsEnum Then Return [Enum].Parse(rt, s)
        Return Convert.ChangeType(s, rt, CultureInfo.InvariantCulture)
    End Function

End Class
