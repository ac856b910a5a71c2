''' <summary>
''' Carries one invoice's identifiers: its numeric invoice and pay IDs, its own invoice number, and
''' a second invoice number and transaction ID kept alongside. Each property only reads or writes
''' its backing field with no checks, so the integers start at 0 and the strings at Nothing until
''' assigned.
''' </summary>
Public Class clsInvoices

#Region " Private Variables "
    Private miInvoiceID As Integer
    Private miPayID As Integer
    Private msInvoiceNumber As String
    Private msQBInvoiceNo As String
    Private msQBInvTxnID As String
#End Region


#Region "Public Properties"
    Public Property InvoiceID() As Integer
        Get
            Return miInvoiceID
        End Get
        Set(ByVal Value As Integer)
            miInvoiceID = Value
        End Set
    End Property
    Public Property PayID() As Integer
        Get
            Return miPayID
        End Get
        Set(ByVal Value As Integer)
            miPayID = Value
        End Set
    End Property
    Public Property InvoiceNumber() As String
        Get
            Return msInvoiceNumber
        End Get
        Set(ByVal Value As String)
            msInvoiceNumber = Value
        End Set
    End Property
    ''' <summary>
    ''' Backed by msQBInvoiceNo, whose name differs from the property's name.
    ''' </summary>
    Public Property QBInvoiceNumber() As String
        Get
            Return msQBInvoiceNo
        End Get
        Set(ByVal Value As String)
            msQBInvoiceNo = Value
        End Set
    End Property
    Public Property QBInvTxnID() As String
        Get
            Return msQBInvTxnID
        End Get
        Set(ByVal Value As String)
            msQBInvTxnID = Value
        End Set
    End Property
#End Region

#Region "Constructor"

#End Region
End Class
