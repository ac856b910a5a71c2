''' <summary>
''' Shows a log file as read-only text: by default the one General.WriteLog writes, or the file
''' given to the constructor. The caller may set Text before showing it.
''' </summary>
Public Class frmLogViewer
    Private msFileName As String

#Region "Constructors"

    Public Sub New()
        Me.New(General.LogFileName)
    End Sub

    Public Sub New(ByVal FileName As String)
        InitializeComponent()

        msFileName = FileName
    End Sub

#End Region

    Private Sub frmLogViewer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A log that has not been written yet shows as empty.
        Try
            If System.IO.File.Exists(msFileName) Then
                ' The file is shared for writing, so the program can go on logging while it is shown.
                Using oFs As New System.IO.FileStream(msFileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                    Using oReader As New System.IO.StreamReader(oFs)
                        txtLog.Text = oReader.ReadToEnd()
                    End Using
                End Using
            End If
            ' The newest lines are at the end.
            txtLog.SelectionStart = txtLog.TextLength
            txtLog.ScrollToCaret()
        Catch ex As Exception
            MessageBox.Show("Error in reading log file '" & msFileName & "'..." & ex.Message, Me.Text)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
