''' <summary>
''' Holds customer entries, each a list ID and a name, in a typed list that can be indexed, added
''' to, removed from and sorted. Sort hands ordering to each entry's CompareTo, which compares
''' names, so every stored item must be a customer entry for sorting to work.
''' </summary>
Public Class clsQBCustomers
    Inherits CollectionBase

    Default Public ReadOnly Property Item(ByVal Index As Integer) As clsQBCustomer
        Get
            ' With three items the valid indexes are 0 to 2, so 3 or -1 throws; an empty list
            ' rejects every index.
            If Index > Me.Count - 1 Or Index < 0 Then
                Throw New Exception("Index not valid")
            End If
            Return CType(List.Item(Index), clsQBCustomer)
        End Get
    End Property

#Region "Public Methods"

    Public Sub Add(ByVal objDetail As clsQBCustomer)
        List.Add(objDetail)
    End Sub

    Public Sub Remove(ByVal Index As Integer)

        If Index > List.Count - 1 Or Index < 0 Then
            Throw New Exception("Index not valid")
        End If

        List.RemoveAt(Index)
    End Sub

    Public Sub Sort()
        ' Sorts in place by name through CompareTo, so positions used by Item and Remove change
        ' afterward.
        InnerList.Sort()
    End Sub

#End Region

End Class


Public Class clsQBCustomer
    Implements IComparable

#Region "Private Variables"
    Private psListID As String
    Private psCustName As String
#End Region

    Public Sub New()
        psListID = ""
        psCustName = ""
    End Sub

    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        ' A missing object ranks below this one.
        If obj Is Nothing Then
            Return 1
        Else
            Dim o As clsQBCustomer = CType(obj, clsQBCustomer)
            Return Me.Name.CompareTo(o.Name)
        End If
    End Function

#Region "Public Properties"
    Public Property ListID() As String
        Get
            Return psListID
        End Get
        Set(ByVal Value As String)
            psListID = Value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return psCustName
        End Get
        Set(ByVal Value As String)
            psCustName = Value
        End Set
    End Property
#End Region

#Region "Public Methods"
    Public Overrides Function ToString() As String
        ' The entry shows as its name wherever ToString is used.
        Return psCustName
    End Function
#End Region

End Class
