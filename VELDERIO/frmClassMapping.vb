''' <summary>
''' Lets the user link a FileTrac class name to a QuickBooks class code, ask to add a new one
''' instead, or cancel. The caller sets FileTracClassList and objQuickBooks before showing the form,
''' and the load handler fills the combo box through objQuickBooks. Each button sets the three
''' outcome flags and closes the form. The caller then reads IsClassListMapped, IsClassListAdded,
''' IsCancelClicked and the chosen QBClassList and QBClassListID.
''' </summary>
Public Class frmClassMapping

#Region "Private Variables"
    Private msFileTracClassListName As String
    Private msQBClassListName As String
    Private msQBClassListID As String

    Private moQuickBooks As clsQuickBooks

    Private bMapClass As Boolean = False
    Private bAddNew As Boolean = False
    ''' <summary>
    ''' Starts True so that closing the window without pressing any button reports a cancel.
    ''' </summary>
    Private bCancelClicked As Boolean = True

#End Region

#Region "Public Properties"

    Public Property FileTracClassList() As String
        Get
            Return msFileTracClassListName
        End Get
        Set(ByVal Value As String)
            ' Value must not be Nothing, because Trim is called on it directly.
            msFileTracClassListName = Value.Trim
        End Set
    End Property

    Public Property QBClassList() As String
        Get
            Return msQBClassListName
        End Get
        Set(ByVal Value As String)
            msQBClassListName = Value.Trim
        End Set
    End Property

    Public Property QBClassListID() As String
        Get
            Return msQBClassListID
        End Get
        Set(ByVal Value As String)
            msQBClassListID = Value.Trim
        End Set
    End Property

    Public Property objQuickBooks() As clsQuickBooks
        Get
            Return moQuickBooks
        End Get
        Set(ByVal Value As clsQuickBooks)
            moQuickBooks = Value
        End Set
    End Property

    Public ReadOnly Property IsClassListMapped() As Boolean
        Get
            Return bMapClass
        End Get
    End Property

    Public ReadOnly Property IsClassListAdded() As Boolean
        Get
            Return bAddNew
        End Get
    End Property

    Public ReadOnly Property IsCancelClicked() As Boolean
        Get
            Return bCancelClicked
        End Get
    End Property

#End Region

#Region "Users Functions/Subroutines"

    Private Sub frmClassMapping_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = General.ApplicationName

        txtFileTracCustName.Text = msFileTracClassListName
        ' objQuickBooks must be assigned before the form loads, or this call fails on Nothing.
        Call objQuickBooks.FillClassCodeList(Me.cmbQBCustName)

    End Sub

    Private Sub btnMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMap.Click
        Dim oQBClass As clsQBCustomer

        ' Text made only of spaces counts as empty, so the form stays open.
        If cmbQBCustName.Text.Trim = "" Then
            MessageBox.Show("Please, select QuickBooks Class Code.", Me.Text)
            Exit Sub
        End If

        ' When the text was typed rather than picked, SelectedItem is Nothing and the earlier name
        ' and ListID stay unchanged, though the result is still flagged as mapped.
        If cmbQBCustName.SelectedItem IsNot Nothing Then
            oQBClass = CType(cmbQBCustName.SelectedItem, clsQBCustomer)
            msQBClassListName = oQBClass.Name
            msQBClassListID = oQBClass.ListID
        End If

        bMapClass = True
        bAddNew = False
        bCancelClicked = False

        Me.Close()

    End Sub

    Private Sub btnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddNew.Click

        bMapClass = False
        bAddNew = True
        bCancelClicked = False
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        bMapClass = False
        bAddNew = False
        bCancelClicked = True

        Me.Close()

    End Sub

#End Region

End Class
