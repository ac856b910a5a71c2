' Windows Forms dialog that exports report data to a CSV file. On load it sets up two date pickers
' and an optional filter group. The report button fetches a DataSet from the web service using the
' user's credentials, the chosen dates and the date filter. It then asks for a save path, writes
' the CSV and exposes that path through OutputFile. The service object and DataSet are kept in
' fields between the click and FormClosed.
Option Explicit On 
Option Strict On
Public Class frmExportReport

#Region "Member Variables"

    ''' <summary>
    ''' Created anew on each report click and released in FormClosed.
    ''' </summary>
    Private objWebService As VELDERIOWebService.VELDERIOService
    Private ds As DataSet
    ''' <summary>
    ''' Stays Nothing until an export succeeds, so callers should read OutputFile only after the
    ''' dialog returns OK.
    ''' </summary>
    Private sOutputFile As String

#End Region

#Region "Property procedures"
    Public ReadOnly Property OutputFile() As String
        Get
            Return sOutputFile
        End Get
    End Property
#End Region

#Region "Form Events"
    Private Sub frmExportReport_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        objWebService = Nothing
        ds = Nothing
    End Sub

    Private Sub frmExportReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim sFilterName As String = ""
        Try
            dtpFromDate.Format = DateTimePickerFormat.Custom
            dtpFromDate.CustomFormat = "dd-MMM-yyyy"
            dtpFromDate.Value = Date.Now

            dtpToDate.Format = DateTimePickerFormat.Custom
            dtpToDate.CustomFormat = "dd-MMM-yyyy"
            dtpToDate.Value = Date.Now

            ' The filter group appears only when a date filter is active, and its caption is
            ' replaced only by a non-empty filter name.
            If General.DateFilter = DateFilters.None Then
                gbFilter.Visible = False
            Else
                gbFilter.Visible = True
                sFilterName = General.DateFilterName
                If sFilterName <> "" Then
                    gbFilter.Text = sFilterName
                End If
            End If

        Catch ex As Exception
            MessageBox.Show("Error in loading export report details..." & ex.Message, Me.Text)
        Finally
        End Try
    End Sub
#End Region

#Region "Button Events"
    Private Sub btnReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReport.Click
        Dim sFilePath As String = ""
        Dim dtReport As DataTable = Nothing

        Try
            Me.Cursor = Cursors.WaitCursor()

            objWebService = New VELDERIOWebService.VELDERIOService
            ' Date.Now was assigned to the pickers, so the values sent here carry the time of day
            ' as well as the date.
            ds = objWebService.GetExportReportData(General.CompanyID, General.UserName, General.Password, dtpFromDate.Value, dtpToDate.Value, General.DateFilter)
            ' When the service returns Nothing, no message is shown and the dialog stays open.
            If Not ds Is Nothing Then
                sFilePath = OpenDialogBox()
                ' Indexing table 0 throws if the DataSet has no tables, and that error is logged
                ' and shown by the catch below.
                dtReport = ds.Tables(0).Copy
                If sFilePath <> "" Then


                    CreateCSVFile(dtReport, sFilePath)
                    sOutputFile = sFilePath
                    ' For a modally shown form, setting DialogResult closes it and returns OK to
                    ' the caller.
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                Else
                    MessageBox.Show("Please select the path to save the report file", "Export Report", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            End If
        Catch ex As Exception
            General.WriteLog("Error: While exporting report..." & General.NewLineWithTab & ex.Message & ", Source: ExportToExcel")
            MessageBox.Show("Error: While exporting report..." & General.NewLineWithTab & ex.Message, Me.Text, MessageBoxButtons.OK)
        Finally
            Me.Cursor = Cursors.Default()
        End Try
    End Sub

    ' Output the Data grid to csv format
    Private Sub CreateCSVFile(ByVal dt As DataTable, _
                              ByVal strFilePath As String)

        ' Opened before the Try with append False, so any existing content at the path is
        ' overwritten.
        Dim sw As New System.IO.StreamWriter(strFilePath, False)
        Dim iColCount As Integer = dt.Columns.Count
        Dim NetAmout As Decimal = 0D
        Try


            ' The first line is "Export report ," followed by the current timestamp, then a blank
            ' line.
            sw.Write("Export report ")
            sw.Write(",")
            sw.Write(Date.Now)
            sw.Write(sw.NewLine)
            sw.Write(sw.NewLine)


            ' First we will write the headers.

            For iColumnCount As Integer = 0 To iColCount - 1
                ' DataColumn.ToString yields the column name, so this line holds the column names
                ' joined by commas.
                sw.Write(dt.Columns(iColumnCount))
                If iColumnCount < iColCount - 1 Then
                    sw.Write(",")
                End If
            Next iColumnCount
            sw.Write(sw.NewLine)

            ' Now write all the rows.

            For Each dr As DataRow In dt.Rows
                For iColumnCount As Integer = 0 To iColCount - 1
                    ' A DBNull cell leaves an empty field, but its separating comma is still
                    ' written.
                    If Not Convert.IsDBNull(dr(iColumnCount)) Then

                        ' Column 2 is parsed with CDec under the current culture and written with
                        ' a "$" prefix. Cells "12.50" and "7.5" are written as "$12.50" and
                        ' "$7.5", and the running total becomes 20.00. A non-numeric cell throws
                        ' here.
                        If iColumnCount = 2 Then ' Amount column
                            sw.Write("$" & CDec(dr(iColumnCount).ToString()).ToString)
                            NetAmout += CDec(dr(iColumnCount).ToString())
                        ElseIf iColumnCount = 1 Then
                            ' Remove ',' from the field text
                            Dim sClientName As String = dr(iColumnCount).ToString
                            If sClientName.Contains(",") Then
                                ' Commas are replaced so the name cannot split into extra CSV
                                ' fields; "Smith, J" becomes "Smith  J".
                                sClientName = sClientName.Replace(",", " ")

                            End If
                            sw.Write(sClientName)

                        Else
                            sw.Write(dr(iColumnCount).ToString())

                        End If

                    End If
                    If iColumnCount < iColCount - 1 Then
                        sw.Write(",")
                    End If
                Next iColumnCount
                sw.Write(sw.NewLine)
            Next

            sw.Write(sw.NewLine)
            ' The footer line reads, for example, "Quantity  3,Total Amount ,$20.00", counting
            ' every row including those with a null amount.
            sw.Write("Quantity  " & dt.Rows.Count)
            sw.Write(",")
            sw.Write("Total Amount ")
            sw.Write(",")
            sw.Write("$" & NetAmout)

            sw.Write(sw.NewLine)

            sw.Close()

        Catch ex As Exception
            Throw
        Finally
            sw.Close()
        End Try
    End Sub

    Private Function OpenDialogBox() As String
        Dim sCSVFilePath As String = ""
        ' The pattern gives month, day, two-digit year, 12-hour hour and minutes, then the first
        ' letter of the AM/PM designator.
        Dim sCurrentDate As String = Format(Now(), "MMddyyhhmmt")
        Dim sFileName As String = "ExportedInvoices_" & sCurrentDate
        Try
            Dim dlgFolder As SaveFileDialog
            Try
                dlgFolder = New SaveFileDialog()
                With dlgFolder
                    .InitialDirectory = Application.StartupPath()

                    .Filter = "CSV files (*.csv)|*.csv|txt Files (*.txt)|*.txt"
                    .OverwritePrompt = True
                    .CheckPathExists = True
                    .DefaultExt = "csv"
                    .FileName = sFileName + ".csv"

                    ' A cancelled dialog leaves the path empty, which btnReport_Click treats as
                    ' "no path chosen".
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        sCSVFilePath = .FileName

                        If IO.File.Exists(sCSVFilePath) = True Then
                            ' The user has already confirmed the overwrite prompt, so the old file
                            ' is removed before CreateCSVFile writes a new one.
                            IO.File.Delete(sCSVFilePath)
                        End If
                    End If
                End With
            Catch ex As Exception
                Throw ex
            Finally
            End Try
        Finally
        End Try
        Return sCSVFilePath
    End Function

    Private Sub ShowReport(ByVal pds As DataSet)
        ' The file is always temp.csv in the startup folder, and each call overwrites it.
        Dim sTempFilePath As String = System.IO.Path.Combine(Application.StartupPath(), "temp.csv")
        Dim sCSVWriter As New System.IO.StreamWriter(sTempFilePath)
        Try
            ' Only table 0 is written, with rows joined by commas and no header line, no quoting
            ' and no totals.
            For Each dr As DataRow In pds.Tables(0).Rows
                Dim oSB As New System.Text.StringBuilder
                For i As Integer = 0 To pds.Tables(0).Columns.Count - 1
                    oSB.Append(dr.Item(i))
                    If i < pds.Tables(0).Columns.Count - 1 Then
                        oSB.Append(",")
                    End If
                Next
                sCSVWriter.WriteLine(oSB.ToString)
            Next
            sCSVWriter.Close()

        Catch ex As Exception
            Throw ex
        Finally

            sCSVWriter.Close()
        End Try
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            ' Closing here leaves DialogResult unset to OK, so OutputFile is not set by this path.
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub
#End Region


End Class
