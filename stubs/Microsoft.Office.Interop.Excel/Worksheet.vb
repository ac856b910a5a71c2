' Stand-in for Excel's Worksheet, Range and Font (Microsoft.Office.Interop.Excel). A sheet keeps
' the cells that were set, with their value and bold flag, and the widths AutoFit gave its
' columns; Workbook.SaveAs writes them out. Only the members that VELDERIO calls are here.

Public Class Worksheet
    ' Rows and columns of an .xls sheet.
    Friend Const MaxRows As Integer = 65536
    Friend Const MaxColumns As Integer = 256

    Friend Class Cell
        Public Value As Object
        Public Bold As Boolean
    End Class

    Private msName As String
    ''' <summary>
    ''' The cells that were set, by (row, column), both counted from 1, in row and column order.
    ''' </summary>
    Friend ReadOnly Cells_ As New SortedDictionary(Of Tuple(Of Integer, Integer), Cell)
    ''' <summary>
    ''' Column (from 1) to width in characters, for the columns AutoFit has fitted.
    ''' </summary>
    Friend ReadOnly ColumnWidths As New SortedDictionary(Of Integer, Integer)

    Friend Sub New(ByVal pName As String)
        msName = pName
    End Sub

    Public Property Name() As String
        Get
            Return msName
        End Get
        Set(ByVal value As String)
            msName = value
        End Set
    End Property

    ''' <summary>
    ''' All the cells of the sheet.
    ''' </summary>
    Public ReadOnly Property Cells() As Range
        Get
            Return New Range(Me, 1, 1, MaxRows, MaxColumns)
        End Get
    End Property

    Friend Function GetCell(ByVal pRow As Integer, ByVal pColumn As Integer, ByVal pCreate As Boolean) As Cell
        Dim oKey As Tuple(Of Integer, Integer) = Tuple.Create(pRow, pColumn)
        Dim oCell As Cell = Nothing
        If Not Cells_.TryGetValue(oKey, oCell) AndAlso pCreate Then
            oCell = New Cell
            Cells_.Add(oKey, oCell)
        End If
        Return oCell
    End Function
End Class

''' <summary>
''' A block of cells of one sheet, from (FirstRow, FirstColumn) to (LastRow, LastColumn).
''' </summary>
Public Class Range
    Private ReadOnly moSheet As Worksheet
    Private ReadOnly mFirstRow As Integer
    Private ReadOnly mFirstColumn As Integer
    Private ReadOnly mLastRow As Integer
    Private ReadOnly mLastColumn As Integer

    Friend Sub New(ByVal pSheet As Worksheet, ByVal pFirstRow As Integer, ByVal pFirstColumn As Integer, ByVal pLastRow As Integer, ByVal pLastColumn As Integer)
        moSheet = pSheet
        mFirstRow = pFirstRow
        mFirstColumn = pFirstColumn
        mLastRow = pLastRow
        mLastColumn = pLastColumn
    End Sub

    ''' <summary>
    ''' The cell at RowIndex, ColumnIndex counted from 1 within this range. Reading gives that
    ''' cell as a Range; assigning sets its value.
    ''' </summary>
    Default Public Property Item(ByVal RowIndex As Object, ByVal ColumnIndex As Object) As Object
        Get
            Dim iRow As Integer = mFirstRow + CInt(RowIndex) - 1
            Dim iColumn As Integer = mFirstColumn + CInt(ColumnIndex) - 1
            Return New Range(moSheet, iRow, iColumn, iRow, iColumn)
        End Get
        Set(ByVal value As Object)
            moSheet.GetCell(mFirstRow + CInt(RowIndex) - 1, mFirstColumn + CInt(ColumnIndex) - 1, True).Value = value
        End Set
    End Property

    Public ReadOnly Property Font() As Font
        Get
            Return New Font(Me)
        End Get
    End Property

    ''' <summary>
    ''' The whole columns that this range spans.
    ''' </summary>
    Public ReadOnly Property EntireColumn() As Range
        Get
            Return New Range(moSheet, 1, mFirstColumn, Worksheet.MaxRows, mLastColumn)
        End Get
    End Property

    ''' <summary>
    ''' Makes each column of the range that holds cells as wide as its longest text, plus one.
    ''' </summary>
    Public Sub AutoFit()
        For Each oEntry As KeyValuePair(Of Tuple(Of Integer, Integer), Worksheet.Cell) In moSheet.Cells_
            If Contains(oEntry.Key.Item1, oEntry.Key.Item2) Then
                Dim iWidth As Integer = 1
                If oEntry.Value.Value IsNot Nothing Then
                    iWidth = oEntry.Value.Value.ToString().Length + 1
                End If
                Dim iOld As Integer = 0
                If Not moSheet.ColumnWidths.TryGetValue(oEntry.Key.Item2, iOld) OrElse iOld < iWidth Then
                    moSheet.ColumnWidths(oEntry.Key.Item2) = iWidth
                End If
            End If
        Next
    End Sub

    Friend ReadOnly Property Sheet() As Worksheet
        Get
            Return moSheet
        End Get
    End Property

    Friend ReadOnly Property IsSingleCell() As Boolean
        Get
            Return mFirstRow = mLastRow AndAlso mFirstColumn = mLastColumn
        End Get
    End Property

    Friend ReadOnly Property FirstRow() As Integer
        Get
            Return mFirstRow
        End Get
    End Property

    Friend ReadOnly Property FirstColumn() As Integer
        Get
            Return mFirstColumn
        End Get
    End Property

    Friend Function Contains(ByVal pRow As Integer, ByVal pColumn As Integer) As Boolean
        Return pRow >= mFirstRow AndAlso pRow <= mLastRow AndAlso pColumn >= mFirstColumn AndAlso pColumn <= mLastColumn
    End Function
End Class

''' <summary>
''' The font of a range; only Bold.
''' </summary>
Public Class Font
    Private ReadOnly moRange As Range

    Friend Sub New(ByVal pRange As Range)
        moRange = pRange
    End Sub

    ''' <summary>
    ''' Reading gives the first cell's flag. Setting marks every set cell of the range, and a
    ''' single cell even when it holds no value yet.
    ''' </summary>
    Public Property Bold() As Object
        Get
            Dim oCell As Worksheet.Cell = moRange.Sheet.GetCell(moRange.FirstRow, moRange.FirstColumn, False)
            Return oCell IsNot Nothing AndAlso oCell.Bold
        End Get
        Set(ByVal value As Object)
            If moRange.IsSingleCell Then
                moRange.Sheet.GetCell(moRange.FirstRow, moRange.FirstColumn, True)
            End If
            For Each oEntry As KeyValuePair(Of Tuple(Of Integer, Integer), Worksheet.Cell) In moRange.Sheet.Cells_
                If moRange.Contains(oEntry.Key.Item1, oEntry.Key.Item2) Then
                    oEntry.Value.Bold = CBool(value)
                End If
            Next
        End Set
    End Property
End Class
