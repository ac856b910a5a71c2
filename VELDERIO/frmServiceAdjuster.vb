''' <summary>
''' Asks the user which QuickBooks service item an adjuster's invoice lines are billed to. Set
''' AdjName and objQuickBooks, show it modally, then read IsCancelClicked, IsServiceAdjMapped and
''' ListID.
''' </summary>
Public Class frmServiceAdjuster
#Region "properties"
    Private msAdjName As String = ""
    Public Property AdjName() As String
        Get
            Return msAdjName
        End Get
        Set(ByVal value As String)
            msAdjName = value.Trim
        End Set
    End Property
    Private msListID As String
    ''' <summary>
    ''' The ListID of the service item chosen with Map.
    ''' </summary>
    Public ReadOnly Property ListID() As String
        Get
            Return msListID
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
    Private bMapped As Boolean = False
    Public ReadOnly Property IsServiceAdjMapped() As Boolean
        Get
            Return bMapped
        End Get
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

    Private Sub frmServiceAdjuster_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = General.ApplicationName
        txtAdjName.Text = msAdjName
        Me.Cursor = Cursors.WaitCursor
        Try
            ' Lists the QuickBooks service items as clsFullNameListID (FullName shown, ListID kept).
            moQuickBooks.FillServiceItemListAccountList(cmbQBServiceItem)
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("Error in getting service item list..." + vbNewLine + ex.Message, "Error", MessageBoxButtons.OK)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMap.Click
        If cmbQBServiceItem.SelectedItem Is Nothing Then
            MessageBox.Show("Please, select QuickBooks service item", Me.Text)
            Exit Sub
        End If
        Dim objItem As clsFullNameListID
        objItem = cmbQBServiceItem.SelectedItem
        msListID = objItem.ListID
        bMapped = True
        bCancelClicked = False
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        bMapped = False
        bCancelClicked = True
        Me.Close()
    End Sub
End Class
