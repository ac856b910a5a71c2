Public Class clsBillDetails

#Region "Private Variables"

    Public LogID As Integer                 ' DTS LogID for uniq report

    Public InvoiceDate As DateTime
    Public AccountRef As String
    Public payoutFee As Double              ' payout fee amount
    Public AdjID As Integer                 ' Adjuster ID
    Public AdjFName As String               ' Adjuster First Name
    Public AdjLName As String               ' Adjuster Last  Name
    Public OurFileNo As String              ' To group the Adj/Chk No 
    Public insuredLName As String           ' insured LastName for Memo on check
    Public ClaimNo As String                ' to get Payto info
    Public QBListID As String
    Public QBTxnID As String
    Public Memo As String
#End Region


#Region "Public Methods"
#End Region

End Class
