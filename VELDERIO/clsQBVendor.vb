''' <summary>
''' Stores vendor entries, each a list ID, a name and a user ID, and keeps them in a typed list. The
''' list class adds vendors through Add and checks indexes on reading and removal, throwing when an
''' index falls outside 0 to Count - 1.
''' </summary>
Public Class clsQBVendor

#Region " Private Variables "
    Private msQBListID As String
    Private msName As String
    Private miUserID As Integer

#End Region

#Region "Public Properties"
    Public Property QBListID() As String
        Get
            Return msQBListID
        End Get
        Set(ByVal Value As String)
            msQBListID = Value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return msName
        End Get
        Set(ByVal Value As String)
            msName = Value
        End Set
    End Property
    Public Property UserID() As Integer
        Get
            Return miUserID
        End Get
        Set(ByVal value As Integer)
            miUserID = value
        End Set
    End Property
#End Region

End Class

Public Class clsQBVendors
    Inherits CollectionBase

#Region "Public Methods"
    Default Public ReadOnly Property Item(ByVal Index As Integer) As clsQBVendor
        Get
            ' For two vendors only 0 and 1 pass; an empty list rejects every index.
            If Index > Me.Count - 1 Or Index < 0 Then
                Throw New Exception("Index not valid")
            End If
            Return CType(List.Item(Index), clsQBVendor)
        End Get
    End Property
#End Region


    Public Sub Add(ByVal objDetail As clsQBVendor)
        List.Add(objDetail)
    End Sub

    Public Sub Remove(ByVal Index As Integer)

        If Index > List.Count - 1 Or Index < 0 Then
            Throw New Exception("Index not valid")
        End If

        ' Items after Index move down one position, so any held index past it shifts.
        List.RemoveAt(Index)
    End Sub
End Class
