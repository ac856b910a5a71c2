''' <summary>
''' Dialog for pairing one customer name with a QuickBooks customer. The caller sets
''' FileTracCustomerName and objQuickBooks before showing the form. The user then loads matching
''' QuickBooks customers into a combo box, using a filter text and a match mode, and picks one.
''' After the form closes, the caller reads IsCustomerMapped, IsCustomerAdded and IsCancelClicked to
''' learn which button ended it, and reads QBCustomerName and QBCustomerID for the chosen customer.
''' </summary>
Public Class frmCustMapping
#Region "properties"
    Private msFileTracCustName As String
    Public Property FileTracCustomerName() As String
        Get
            Return msFileTracCustName
        End Get
        Set(ByVal value As String)
            msFileTracCustName = value.Trim
        End Set
    End Property
    Private msQBCustName As String
    Public Property QBCustomerName() As String
        Get
            Return msQBCustName
        End Get
        Set(ByVal value As String)
            msQBCustName = value.Trim
        End Set
    End Property
    Private msQBCustID As String
    Public Property QBCustomerID() As String
        Get
            Return msQBCustID
        End Get
        Set(ByVal value As String)
            msQBCustID = value.Trim
        End Set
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
    Private bMapCust As Boolean = False
    Public ReadOnly Property IsCustomerMapped() As Boolean
        Get
            Return bMapCust
        End Get
    End Property
    Private bAddNew As Boolean = False
    Public ReadOnly Property IsCustomerAdded() As Boolean
        Get
            Return bAddNew
        End Get
    End Property
    ''' <summary>
    ''' Starts as True, so closing the form any way other than the three buttons reports a cancel.
    ''' </summary>
    Private bCancelClicked As Boolean = True
    Public ReadOnly Property IsCancelClicked() As Boolean
        Get
            Return bCancelClicked
        End Get
    End Property
#End Region

    Private Sub frmCustMapping_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = General.ApplicationName
        txtFileTracCustName.Text = msFileTracCustName
        cmbMatchCriteria.Items.Clear()
        cmbMatchCriteria.Items.Add("Starts With")
        cmbMatchCriteria.Items.Add("Contains")
        cmbMatchCriteria.Items.Add("Ends With")
        cmbMatchCriteria.SelectedIndex = 0
        ' A name longer than two characters pre-fills the filter with its first character, so
        ' "Acme" gives "A" with "Starts With". Names of one or two characters leave the filter
        ' empty.
        If msFileTracCustName.Length > 2 Then
            txtMatchCriteria.Text = msFileTracCustName.Substring(0, 1)
        End If
    End Sub

    Private Sub btnMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMap.Click
        If cmbQBCustName.Text.Trim = "" Then
            MessageBox.Show("Please, select QuickBooks customer", Me.Text)
            Exit Sub
        End If
        ' If the user typed text without picking an item, SelectedItem is Nothing, and the name
        ' and ID keep whatever values the caller set.
        If Not cmbQBCustName.SelectedItem Is Nothing Then
            Dim custquick As clsQBCustomer
            ' The combo items are converted to clsQBCustomer, so the combo must be filled with
            ' that type.
            custquick = cmbQBCustName.SelectedItem
            msQBCustName = custquick.Name
            msQBCustID = custquick.ListID
        End If
        bMapCust = True
        bAddNew = False
        bCancelClicked = False
        Me.Close()
    End Sub

    Private Sub btnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddNew.Click
        bMapCust = False
        bAddNew = True
        bCancelClicked = False
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        bMapCust = False
        bAddNew = False
        bCancelClicked = True
        Me.Close()
    End Sub

    Private Sub btnGetCustomers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetCustomers.Click
        ' An empty filter fetches every customer, so the user confirms first; answering No leaves
        ' the list unchanged.
        If txtMatchCriteria.Text.Trim = String.Empty Then
            If MessageBox.Show("You have not entered filter criteria." + vbNewLine + "It may take time to get all customers from QuickBooks." + vbNewLine + "Do you want to continue?", _
                                "Customer List", _
                                MessageBoxButtons.YesNo, _
                                MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
        End If
        Me.Cursor = Cursors.WaitCursor
        Try
            ' The selected index is the match mode: 0 is Starts With, 1 is Contains and 2 is Ends
            ' With, in the order Load adds them. Reordering those items changes the mode sent.
            objQuickBooks.FillCustomerList(cmbQBCustName, txtMatchCriteria.Text.Trim, cmbMatchCriteria.SelectedIndex)
            cmbQBCustName.Focus()
        Catch ex As Exception
            ' The wait cursor is cleared before the error box appears. The Finally block resets it
            ' again on both paths.
            Me.Cursor = Cursors.Default
            MessageBox.Show("Error in getting customer list..." + vbNewLine + ex.Message, "Error", MessageBoxButtons.OK)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub
End Class
