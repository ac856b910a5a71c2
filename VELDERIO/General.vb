''' <summary>
''' Date the invoice list and the export report are filtered on. The value is kept in
''' My.Settings.DataFilterOn and sent as is to the web service.
''' </summary>
Public Enum DateFilters
    InvoiceUpdatedDate = 1
    InvoiceDate = 2
    InvoiceDueDate = 3
    ClaimClosedDate = 4
    None = 5
End Enum

''' <summary>
''' Values shared by all the screens: the logged-in company and user, the settings read at run
''' time, the log and report files and the status window.
''' </summary>
Public Module General

#Region "Public Variables"
    Public Const ApplicationName As String = "VELDERIO"

    ''' <summary>
    ''' Set by frmLogin after a successful login. UserName and Password hold the encrypted values
    ''' the web service expects.
    ''' </summary>
    Public CompanyID As String = ""
    Public UserName As String = ""
    Public Password As String = ""

    ''' <summary>
    ''' Set by GetACID after login.
    ''' </summary>
    Public ACID As Integer

    ''' <summary>
    ''' The class code mapping of the company, loaded by GetClassDataset.
    ''' </summary>
    Public DSClass As DataSet

    ''' <summary>
    ''' Set by frmSetting when its settings are saved.
    ''' </summary>
    Public FilterChange As Boolean
#End Region

#Region "Private Variables"
    Private objStatus As frmStatus
#End Region

#Region "Properties"
    ''' <summary>
    ''' "QBOE" makes the screens use clsQuickBooksOE.
    ''' </summary>
    Public ReadOnly Property QBEdition() As String
        Get
            Return My.Settings.QBEdition
        End Get
    End Property

    Public ReadOnly Property WebServiceURL() As String
        Get
            Return My.Settings.WebServiceURL
        End Get
    End Property

    Public ReadOnly Property DateFilter() As DateFilters
        Get
            Return CType(My.Settings.DataFilterOn, DateFilters)
        End Get
    End Property

    ''' <summary>
    ''' Caption for the date group of the invoice list and the export report; empty for None.
    ''' </summary>
    Public ReadOnly Property DateFilterName() As String
        Get
            Select Case DateFilter
                Case DateFilters.InvoiceUpdatedDate
                    Return "Filter on Invoice Updated Date"
                Case DateFilters.InvoiceDate
                    Return "Filter on Invoice Date"
                Case DateFilters.InvoiceDueDate
                    Return "Filter on Invoice Due Date"
                Case DateFilters.ClaimClosedDate
                    Return "Filter on Claim Closed Date"
                Case Else
                    Return ""
            End Select
        End Get
    End Property

    Public ReadOnly Property Tab() As String
        Get
            Return ControlChars.Tab
        End Get
    End Property

    ''' <summary>
    ''' Log files are kept in the Logs folder beside the program.
    ''' </summary>
    Public ReadOnly Property LogFolder() As String
        Get
            Return Path.Combine(Application.StartupPath, "Logs")
        End Get
    End Property

    ''' <summary>
    ''' The log written by WriteLog and shown by the log viewer.
    ''' </summary>
    Public ReadOnly Property LogFileName() As String
        Get
            Return Path.Combine(LogFolder, ApplicationName & ".log")
        End Get
    End Property

    ''' <summary>
    ''' The export summary report written by WriteReportFile.
    ''' </summary>
    Public ReadOnly Property ReportFileName() As String
        Get
            Return Path.Combine(LogFolder, "ExportReport.txt")
        End Get
    End Property

    ''' <summary>
    ''' Invoice payments that could not be exported, written by WriteFailedPaymentLog.
    ''' </summary>
    Public ReadOnly Property PaymentDetailsFailedLogFile() As String
        Get
            Return Path.Combine(LogFolder, "PaymentDetailsFailed.log")
        End Get
    End Property
#End Region

#Region "Methods"
    Public Function NewLine() As String
        Return ControlChars.NewLine
    End Function

    Public Function NewLineWithTab() As String
        Return ControlChars.NewLine & ControlChars.Tab
    End Function

    ''' <summary>
    ''' Gets the ACID of the logged-in company from the web service.
    ''' </summary>
    Public Sub GetACID()
        Dim ws As New VELDERIOWebService.VELDERIOService
        Try
            ACID = ws.GetACIDID(CompanyID, UserName, Password)
        Catch ex As Exception
            WriteLog("Error: While getting ACID..." & NewLineWithTab() & ex.Message & ", Source: GetACID")
        Finally
            ws = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Loads the class code mapping of the logged-in company into DSClass.
    ''' </summary>
    Public Sub GetClassDataset()
        Dim ws As New VELDERIOWebService.VELDERIOService
        Try
            DSClass = ws.GetAdjQBClassCodeMapping(CompanyID, UserName, Password)
        Catch ex As Exception
            WriteLog("Error: While getting class code mapping..." & NewLineWithTab() & ex.Message & ", Source: GetClassDataset")
        Finally
            ws = Nothing
        End Try
    End Sub

    Public Sub WriteLog(ByVal Message As String)
        WriteToFile(LogFileName, Now.ToString("MM/dd/yyyy HH:mm:ss") & ControlChars.Tab & Message)
    End Sub

    Public Sub WriteReportFile(ByVal Message As String)
        WriteToFile(ReportFileName, Message)
    End Sub

    Public Sub WriteFailedPaymentLog(ByVal Message As String)
        WriteToFile(PaymentDetailsFailedLogFile, Message)
    End Sub

    Public Sub WelcomeMessage()
        WriteLog("***** " & ApplicationName & " started *****")
    End Sub

    Public Sub GoodByeMessage()
        WriteLog("***** " & ApplicationName & " closed *****")
    End Sub

    ''' <summary>
    ''' Shows the status window with the message; with a total, the progress bar shows current of
    ''' total.
    ''' </summary>
    Public Sub ShowStatus(ByVal Message As String, Optional ByVal Total As Integer = 0, Optional ByVal Current As Integer = 0)
        If objStatus Is Nothing OrElse objStatus.IsDisposed Then
            objStatus = New frmStatus
        End If
        objStatus.lblMessage.Text = Message
        If Total > 0 Then
            objStatus.pgBar.Maximum = Total
            objStatus.pgBar.Value = Current
            objStatus.lblPrgMsg.Text = Current & " of " & Total
        Else
            objStatus.pgBar.Value = 0
            objStatus.lblPrgMsg.Text = ""
        End If
        objStatus.Show()
        objStatus.Refresh()
        Application.DoEvents()
    End Sub

    Public Sub CloseStatus()
        If objStatus IsNot Nothing Then
            objStatus.Close()
            objStatus = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Appends one line to the file. Writing the log must never stop the program, so errors are
    ''' ignored.
    ''' </summary>
    Private Sub WriteToFile(ByVal FileName As String, ByVal Text As String)
        Try
            If Not Directory.Exists(LogFolder) Then
                Directory.CreateDirectory(LogFolder)
            End If
            File.AppendAllText(FileName, Text & NewLine())
        Catch ex As Exception
        End Try
    End Sub
#End Region

End Module
