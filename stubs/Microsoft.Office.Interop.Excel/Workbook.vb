' Stand-in for Excel's Workbook and Sheets/Worksheets (Microsoft.Office.Interop.Excel). The
' workbook is kept in memory; SaveAs writes it as an Excel 97-2003 (.xls) file through NPOI's
' HSSF classes. Only the members that VELDERIO calls are here.
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

Public Class Workbook
    Private ReadOnly moParent As Workbooks
    Private ReadOnly moWorksheets As New Worksheets

    Friend Sub New(ByVal pParent As Workbooks)
        moParent = pParent
    End Sub

    Public ReadOnly Property Worksheets() As Worksheets
        Get
            Return moWorksheets
        End Get
    End Property

    ''' <summary>
    ''' Writes the sheets, in order, with the cells that were set, their bold flag and the column
    ''' widths that AutoFit worked out. An existing file is overwritten.
    ''' </summary>
    Public Sub SaveAs(ByVal Filename As Object)
        Dim oBook As New HSSFWorkbook
        Dim oBoldFont As IFont = oBook.CreateFont()
        oBoldFont.IsBold = True
        Dim oBoldStyle As ICellStyle = oBook.CreateCellStyle()
        oBoldStyle.SetFont(oBoldFont)

        For Each oSheet As Worksheet In moWorksheets.Items
            Dim oXlsSheet As ISheet = oBook.CreateSheet(oSheet.Name)
            For Each oEntry As KeyValuePair(Of Tuple(Of Integer, Integer), Worksheet.Cell) In oSheet.Cells_
                Dim oRow As IRow = oXlsSheet.GetRow(oEntry.Key.Item1 - 1)
                If oRow Is Nothing Then
                    oRow = oXlsSheet.CreateRow(oEntry.Key.Item1 - 1)
                End If
                Dim oCell As ICell = oRow.CreateCell(oEntry.Key.Item2 - 1)
                Dim oValue As Object = oEntry.Value.Value
                If oValue Is Nothing OrElse TypeOf oValue Is DBNull Then
                    ' left blank
                ElseIf TypeOf oValue Is Boolean Then
                    oCell.SetCellValue(CBool(oValue))
                ElseIf TypeOf oValue Is Byte OrElse TypeOf oValue Is Short OrElse TypeOf oValue Is Integer _
                        OrElse TypeOf oValue Is Long OrElse TypeOf oValue Is Single OrElse TypeOf oValue Is Double _
                        OrElse TypeOf oValue Is Decimal Then
                    oCell.SetCellValue(CDbl(oValue))
                Else
                    oCell.SetCellValue(oValue.ToString())
                End If
                If oEntry.Value.Bold Then
                    oCell.CellStyle = oBoldStyle
                End If
            Next
            For Each oWidth As KeyValuePair(Of Integer, Integer) In oSheet.ColumnWidths
                ' Width is in 1/256 of a character; xls allows at most 255 characters.
                oXlsSheet.SetColumnWidth(oWidth.Key - 1, Math.Min(oWidth.Value, 255) * 256)
            Next
        Next

        Using oStream As New System.IO.FileStream(CStr(Filename), System.IO.FileMode.Create, System.IO.FileAccess.Write)
            oBook.Write(oStream)
        End Using
        oBook.Close()
    End Sub

    ''' <summary>
    ''' Closes the workbook; what was not saved is lost.
    ''' </summary>
    Public Sub Close()
        moParent.Remove(Me)
    End Sub
End Class

''' <summary>
''' The worksheets of a workbook, in order.
''' </summary>
Public Class Worksheets
    Friend ReadOnly Items As New List(Of Worksheet)

    ''' <summary>
    ''' Adds an empty sheet named Sheet1, Sheet2... after the ones there.
    ''' </summary>
    Public Function Add() As Worksheet
        Dim oSheet As New Worksheet("Sheet" & (Items.Count + 1).ToString())
        Items.Add(oSheet)
        Return oSheet
    End Function
End Class
