''' <summary>
''' Shows a dialog for pairing the account name in FileTracAcctName with a QuickBooks bank account
''' chosen from a combo box. The caller passes a clsQuickBooks object to the constructor and sets
''' FileTracAcctName before the form loads. On load, that object fills a two-column table, which is
''' then bound to the combo box. After the form closes, the caller reads IsAccountMapped,
''' IsAccountCanelled and QBAccountId to learn the outcome.
''' </summary>
Public Class frmAccountMapping
    Private dt_acctdetail As DataTable
    Private ftracacctname As String
    Private qbacctid As String
    Private qbacctname As String
    Private bAcctMap As Boolean
    ''' <summary>
    ''' Closing through the window's own close box runs neither button handler, so both flags keep
    ''' their prior values (False unless the caller set them).
    ''' </summary>
    Private bAcctCancel As Boolean
    Public Property FileTracAcctName() As String
        Get
            Return Me.ftracacctname
        End Get
        Set(ByVal value As String)
            Me.ftracacctname = value
        End Set
    End Property
    Public Property QBAccountId() As String
        Get
            Return Me.qbacctid
        End Get
        Set(ByVal value As String)
            Me.qbacctid = value
        End Set
    End Property
    Public Property QBAccountname() As String
        Get
            Return Me.qbacctname
        End Get
        Set(ByVal value As String)
            Me.qbacctname = value
        End Set
    End Property
    Public Property IsAccountMapped() As Boolean
        Get
            Return Me.bAcctMap
        End Get
        Set(ByVal value As Boolean)
            Me.bAcctMap = value
        End Set
    End Property

    Public Property IsAccountCanelled() As Boolean
        Get
            Return Me.bAcctCancel
        End Get
        Set(ByVal value As Boolean)
            Me.bAcctCancel = value
        End Set
    End Property
    Private moQuickBooks As clsQuickBooks


    Public Sub New(ByVal pObjQB As clsQuickBooks)
        MyBase.new()
        InitializeComponent()
        moQuickBooks = pObjQB
    End Sub

    Private Sub frmAccountMapping_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        dt_acctdetail = New DataTable
        Dim acctid As New Data.DataColumn("Accountid")
        Dim acctnm As New Data.DataColumn("Accountname")
        dt_acctdetail.Columns.Add(acctid)
        dt_acctdetail.Columns.Add(acctnm)
        dt_acctdetail.AcceptChanges()
        Try
            ' The table is filled before binding, so the combo sees the rows. If filling throws,
            ' only the message is shown and the combo stays unbound.
            moQuickBooks.FillBankAccountList(dt_acctdetail)
            Me.txtFileTracAcctName.Text = ftracacctname
            cmbQBAcctName.DataSource = dt_acctdetail
            cmbQBAcctName.DisplayMember = "Accountname"
            ' Setting ValueMember makes SelectedValue return the Accountid column, which
            ' btnMap_Click reads.
            cmbQBAcctName.ValueMember = "Accountid"
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        bAcctMap = False
        bAcctCancel = True
        Me.Close()
    End Sub

    Private Sub btnMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMap.Click
        ' There is no selection when the list is empty or unbound, and the form then stays open.
        If cmbQBAcctName.SelectedValue Is Nothing Then
            MessageBox.Show("Please, select QuickBooks account", Me.Text)
            Exit Sub
        End If
        ' Only the id is stored; qbacctname keeps whatever value it already had.
        Me.qbacctid = CStr(cmbQBAcctName.SelectedValue)
        bAcctMap = True
        bAcctCancel = False
        Me.Close()
    End Sub
End Class
