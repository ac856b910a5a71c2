''' <summary>
''' Asks the user which QuickBooks income account a new service item posts to. Set objQuickBooks
''' and ItemName, show it modally, then read IsCancelClicked and AccountID.
''' </summary>
Public Class frmServiceItem
#Region "properties"
    Private msItemName As String = ""
    Public Property ItemName() As String
        Get
            Return msItemName
        End Get
        Set(ByVal value As String)
            msItemName = value
        End Set
    End Property
    Private msAccountID As String
    ''' <summary>
    ''' The ListID of the account chosen with Add.
    ''' </summary>
    Public ReadOnly Property AccountID() As String
        Get
            Return msAccountID
        End Get
    End Property
    Private moQuickBooks As clsQuickBooks
    Public Property objQuickBooks() As clsQuickBooks
        Get
            Return moQuickBooks
        End Get
        Set(ByVal value As clsQuickBooks)
            moQuickBooks = value
        End Set
    End Property
    ''' <summary>
    ''' Starts True so that closing the form from the title bar reports a cancel.
    ''' </summary>
    Private bCancelClicked As Boolean = True
    Public ReadOnly Property IsCancelClicked() As Boolean
        Get
            Return bCancelClicked
        End Get
    End Property
#End Region

    Private Sub frmServiceItem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = General.ApplicationName
        txtItemName.Text = msItemName
        Me.Cursor = Cursors.WaitCursor
        Try
            ' Lists the Income and Other Income accounts as clsFullNameListID (FullName shown,
            ' ListID kept).
            moQuickBooks.FillIncomeAccountList(cmbQBAccount)
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("Error in getting account list..." + vbNewLine + ex.Message, "Error", MessageBoxButtons.OK)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        If cmbQBAccount.SelectedItem Is Nothing Then
            MessageBox.Show("Please, select QuickBooks income account", Me.Text)
            Exit Sub
        End If
        Dim objAccount As clsFullNameListID
        objAccount = cmbQBAccount.SelectedItem
        msAccountID = objAccount.ListID
        bCancelClicked = False
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        bCancelClicked = True
        Me.Close()
    End Sub
End Class
