' Stand-in for Excel's Application and Workbooks (Microsoft.Office.Interop.Excel). No Excel runs:
' the application only holds the workbooks made through it, in memory. Only the members that
' VELDERIO calls are here.

''' <summary>
''' Excel itself. New Application starts nothing; it keeps a list of open workbooks.
''' </summary>
Public Class Application
    Private ReadOnly moWorkbooks As New Workbooks

    Public ReadOnly Property Workbooks() As Workbooks
        Get
            Return moWorkbooks
        End Get
    End Property
End Class

''' <summary>
''' The workbooks open in the application.
''' </summary>
Public Class Workbooks
    Private ReadOnly mList As New List(Of Workbook)

    ''' <summary>
    ''' Opens a new workbook with no sheets; sheets are added through its Worksheets.
    ''' </summary>
    Public Function Add() As Workbook
        Dim oWB As New Workbook(Me)
        mList.Add(oWB)
        Return oWB
    End Function

    Friend Sub Remove(ByVal pWorkbook As Workbook)
        mList.Remove(pWorkbook)
    End Sub
End Class
