''' <summary>
''' Dialog that lets the user pair a vendor name with a QuickBooks vendor, or choose to add that
''' vendor instead. On load it builds a two-column table, fills it through
''' clsQuickBooks.FillVendorList and binds it to the combo box, which shows Vendname and returns
''' Vendid. Each button sets exactly one of the three outcome flags, stores the chosen id or the
''' edited name, and closes the form. The caller must set FTracVendorName before the form loads for
''' the text box to show it, and reads the flags with QBVendorId or FTracVendorName after the form
''' closes.
''' </summary>
Public Class frmVendorMapping
    Private ftracvendname As String
    Private qbvendid As String
    Private qbvendname As String
    Private bVendMap As Boolean
    Private bVendAdd As Boolean
    Private bVendCancel As Boolean
    Private dt_venddetail As DataTable

    'Get QuickBooks instances
    Dim moQuickBooks As clsQuickBooks

    Public Property FTracVendorName() As String
        Get
            Return ftracvendname
        End Get
        Set(ByVal value As String)
            ftracvendname = value
        End Set
    End Property
    Public Property QBVendorId() As String
        Get
            Return qbvendid
        End Get
        Set(ByVal value As String)
            qbvendid = value
        End Set
    End Property
    Public Property QBVendorName() As String
        Get
            Return qbvendname
        End Get
        Set(ByVal value As String)
            qbvendname = value
        End Set
    End Property

    Public Property IsVendorMapped() As Boolean
        Get
            Return bVendMap
        End Get
        Set(ByVal value As Boolean)
            bVendMap = value
        End Set
    End Property
    Public Property IsVendorAdded() As Boolean
        Get
            Return bVendAdd
        End Get
        Set(ByVal value As Boolean)
            bVendAdd = value
        End Set
    End Property
    Public Property IsVendorCancelled() As Boolean
        Get
            Return bVendCancel
        End Get
        Set(ByVal value As Boolean)
            bVendCancel = value
        End Set
    End Property
    Private Sub frmVendorMapping_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'create table for vendor list
        dt_venddetail = New DataTable
        Dim colvendid As New DataColumn("Vendid")
        Dim colvendname As New DataColumn("Vendname")

        dt_venddetail.Columns.Add(colvendid)
        dt_venddetail.Columns.Add(colvendname)
        dt_venddetail.AcceptChanges()

        Try
            ' If filling fails, the combo box stays unbound and the message is shown, but the
            ' flags below are still reset.
            moQuickBooks.FillVendorList(dt_venddetail)
            txtFileTracVendName.Text = ftracvendname

            cmbQBVendName.DataSource = dt_venddetail
            cmbQBVendName.DisplayMember = "Vendname"
            cmbQBVendName.ValueMember = "Vendid"
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally

        End Try
        ' Closing through the window's close box leaves all three flags False, so that outcome is
        ' not reported as cancelled.
        bVendMap = False
        bVendAdd = False
        bVendCancel = False

    End Sub
#Region "Constructors"

    Public Sub New(ByVal objQB As clsQuickBooks)
        InitializeComponent()

        moQuickBooks = objQB
    End Sub

#End Region
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        bVendMap = False
        bVendAdd = False
        bVendCancel = True
        Me.Close()
    End Sub

    Private Sub btnMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMap.Click
        ' SelectedValue is Nothing when the list is empty or nothing is chosen, and the form then
        ' stays open.
        If cmbQBVendName.SelectedValue Is Nothing Then
            MessageBox.Show("Please, select QuickBooks vendor", Me.Text)
            Exit Sub
        End If
        bVendMap = True
        bVendAdd = False
        bVendCancel = False
        ' Gives the Vendid of the chosen row.
        qbvendid = CType(cmbQBVendName.SelectedValue, String)
        Me.Close()
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        bVendMap = False
        bVendAdd = True
        bVendCancel = False
        ' Takes the text box contents, so any edit the user made becomes the FTracVendorName
        ' value.
        ftracvendname = txtFileTracVendName.Text
        Me.Close()
    End Sub
End Class
