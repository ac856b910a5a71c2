''' <summary>
''' Pairs a full name with a list ID through plain read-write properties; both stay Nothing until
''' set, since no constructor assigns them.
''' </summary>
Public Class clsFullNameListID

#Region "Private Variables"
    Private msFullName As String
    Private msListID As String
#End Region

#Region "Public Properties"
    Public Property ListID() As String
        Get
            Return (msListID)
        End Get
        Set(ByVal Value As String)
            msListID = Value
        End Set
    End Property

    Public Property FullName() As String
        Get
            Return (msFullName)
        End Get
        Set(ByVal Value As String)
            msFullName = Value
        End Set
    End Property
#End Region


End Class
