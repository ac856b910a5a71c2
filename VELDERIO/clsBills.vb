''' <summary>
''' Holds a report ID and two transaction IDs as public fields.
''' </summary>
Public Class clsBills

#Region "Public Variables"
    Public ReportID As Integer
    Public QBTxnID As String
    Public QBPayTxnID As String
#End Region

End Class
