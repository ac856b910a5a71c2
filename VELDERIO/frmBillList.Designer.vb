<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBillList
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dtpFrom = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dtpTo = New System.Windows.Forms.DateTimePicker()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.btnExportToQB = New System.Windows.Forms.Button()
        Me.btnViewLog = New System.Windows.Forms.Button()
        Me.dgInv = New System.Windows.Forms.DataGridView()
        Me.Sel = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.btnShowBills = New System.Windows.Forms.Button()
        Me.chkAll = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lbl = New System.Windows.Forms.Label()
        Me.cmbAcc = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbBankAcct = New System.Windows.Forms.ComboBox()
        Me.rbPaid = New System.Windows.Forms.RadioButton()
        Me.rbUnpaid = New System.Windows.Forms.RadioButton()
        Me.rbBoth = New System.Windows.Forms.RadioButton()
        Me.btnMarkAsExported = New System.Windows.Forms.Button()
        CType(Me.dgInv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "&From"
        Me.Label1.Visible = False
        '
        'dtpFrom
        '
        Me.dtpFrom.Location = New System.Drawing.Point(63, 9)
        Me.dtpFrom.Name = "dtpFrom"
        Me.dtpFrom.Size = New System.Drawing.Size(144, 20)
        Me.dtpFrom.TabIndex = 1
        Me.dtpFrom.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(271, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 15)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "&To"
        Me.Label2.Visible = False
        '
        'dtpTo
        '
        Me.dtpTo.Location = New System.Drawing.Point(300, 9)
        Me.dtpTo.Name = "dtpTo"
        Me.dtpTo.Size = New System.Drawing.Size(144, 20)
        Me.dtpTo.TabIndex = 3
        Me.dtpTo.Visible = False
        '
        'btnExit
        '
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.Location = New System.Drawing.Point(488, 444)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(75, 23)
        Me.btnExit.TabIndex = 10
        Me.btnExit.Text = "E&xit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'btnExportToQB
        '
        Me.btnExportToQB.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnExportToQB.Location = New System.Drawing.Point(12, 444)
        Me.btnExportToQB.Name = "btnExportToQB"
        Me.btnExportToQB.Size = New System.Drawing.Size(75, 23)
        Me.btnExportToQB.TabIndex = 6
        Me.btnExportToQB.Text = "&Export"
        Me.ToolTip1.SetToolTip(Me.btnExportToQB, "Export selected bills to QuickBooks")
        Me.btnExportToQB.UseVisualStyleBackColor = True
        '
        'btnViewLog
        '
        Me.btnViewLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnViewLog.Location = New System.Drawing.Point(407, 444)
        Me.btnViewLog.Name = "btnViewLog"
        Me.btnViewLog.Size = New System.Drawing.Size(75, 23)
        Me.btnViewLog.TabIndex = 9
        Me.btnViewLog.Text = "&View Log"
        Me.btnViewLog.UseVisualStyleBackColor = True
        '
        'dgInv
        '
        Me.dgInv.AllowUserToAddRows = False
        Me.dgInv.AllowUserToDeleteRows = False
        Me.dgInv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgInv.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgInv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgInv.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Sel})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgInv.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgInv.Location = New System.Drawing.Point(12, 138)
        Me.dgInv.Name = "dgInv"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgInv.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgInv.Size = New System.Drawing.Size(551, 297)
        Me.dgInv.TabIndex = 5
        '
        'Sel
        '
        Me.Sel.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Sel.Frozen = True
        Me.Sel.HeaderText = ""
        Me.Sel.Name = "Sel"
        Me.Sel.Width = 30
        '
        'btnShowBills
        '
        Me.btnShowBills.Location = New System.Drawing.Point(463, 8)
        Me.btnShowBills.Name = "btnShowBills"
        Me.btnShowBills.Size = New System.Drawing.Size(100, 23)
        Me.btnShowBills.TabIndex = 4
        Me.btnShowBills.Text = "&Show Bills"
        Me.btnShowBills.UseVisualStyleBackColor = True
        Me.btnShowBills.Visible = False
        '
        'chkAll
        '
        Me.chkAll.Location = New System.Drawing.Point(63, 141)
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Size = New System.Drawing.Size(13, 13)
        Me.chkAll.TabIndex = 10
        Me.chkAll.Text = "&All"
        Me.chkAll.UseVisualStyleBackColor = True
        '
        'btnRefresh
        '
        Me.btnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRefresh.Location = New System.Drawing.Point(326, 444)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(75, 23)
        Me.btnRefresh.TabIndex = 8
        Me.btnRefresh.Text = "&Refresh"
        Me.ToolTip1.SetToolTip(Me.btnRefresh, "Refresh FileTrac Invoice List")
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = My.Resources.Resources.ori_logo_sm
        Me.PictureBox1.Location = New System.Drawing.Point(417, -1)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(157, 73)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 12
        Me.PictureBox1.TabStop = False
        '
        'lbl
        '
        Me.lbl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl.BackColor = System.Drawing.Color.White
        Me.lbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl.Location = New System.Drawing.Point(-1, -1)
        Me.lbl.Name = "lbl"
        Me.lbl.Size = New System.Drawing.Size(575, 73)
        Me.lbl.TabIndex = 13
        Me.lbl.Text = "             FileTrac - Bill List"
        Me.lbl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbAcc
        '
        Me.cmbAcc.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cmbAcc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAcc.FormattingEnabled = True
        Me.cmbAcc.Location = New System.Drawing.Point(162, 78)
        Me.cmbAcc.Name = "cmbAcc"
        Me.cmbAcc.Size = New System.Drawing.Size(177, 21)
        Me.cmbAcc.TabIndex = 14
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(65, 81)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(91, 13)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Expense Account"
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(65, 108)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(75, 13)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Bank Account"
        '
        'cmbBankAcct
        '
        Me.cmbBankAcct.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cmbBankAcct.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBankAcct.FormattingEnabled = True
        Me.cmbBankAcct.Location = New System.Drawing.Point(162, 105)
        Me.cmbBankAcct.Name = "cmbBankAcct"
        Me.cmbBankAcct.Size = New System.Drawing.Size(177, 21)
        Me.cmbBankAcct.TabIndex = 14
        '
        'rbPaid
        '
        Me.rbPaid.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.rbPaid.AutoSize = True
        Me.rbPaid.Location = New System.Drawing.Point(385, 78)
        Me.rbPaid.Name = "rbPaid"
        Me.rbPaid.Size = New System.Drawing.Size(46, 17)
        Me.rbPaid.TabIndex = 16
        Me.rbPaid.Text = "Paid"
        Me.rbPaid.UseVisualStyleBackColor = True
        '
        'rbUnpaid
        '
        Me.rbUnpaid.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.rbUnpaid.AutoSize = True
        Me.rbUnpaid.Location = New System.Drawing.Point(385, 98)
        Me.rbUnpaid.Name = "rbUnpaid"
        Me.rbUnpaid.Size = New System.Drawing.Size(59, 17)
        Me.rbUnpaid.TabIndex = 16
        Me.rbUnpaid.Text = "Unpaid"
        Me.rbUnpaid.UseVisualStyleBackColor = True
        '
        'rbBoth
        '
        Me.rbBoth.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.rbBoth.AutoSize = True
        Me.rbBoth.Checked = True
        Me.rbBoth.Location = New System.Drawing.Point(385, 118)
        Me.rbBoth.Name = "rbBoth"
        Me.rbBoth.Size = New System.Drawing.Size(47, 17)
        Me.rbBoth.TabIndex = 16
        Me.rbBoth.TabStop = True
        Me.rbBoth.Text = "Both"
        Me.rbBoth.UseVisualStyleBackColor = True
        '
        'btnMarkAsExported
        '
        Me.btnMarkAsExported.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnMarkAsExported.Location = New System.Drawing.Point(93, 444)
        Me.btnMarkAsExported.Name = "btnMarkAsExported"
        Me.btnMarkAsExported.Size = New System.Drawing.Size(201, 23)
        Me.btnMarkAsExported.TabIndex = 17
        Me.btnMarkAsExported.Text = "Re&move selected items from export list"
        Me.ToolTip1.SetToolTip(Me.btnMarkAsExported, "Mark selected invoices as exported to QuickBooks")
        Me.btnMarkAsExported.UseVisualStyleBackColor = True
        '
        'frmBillList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(573, 472)
        Me.Controls.Add(Me.btnMarkAsExported)
        Me.Controls.Add(Me.rbBoth)
        Me.Controls.Add(Me.rbUnpaid)
        Me.Controls.Add(Me.rbPaid)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbBankAcct)
        Me.Controls.Add(Me.cmbAcc)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lbl)
        Me.Controls.Add(Me.chkAll)
        Me.Controls.Add(Me.btnShowBills)
        Me.Controls.Add(Me.dgInv)
        Me.Controls.Add(Me.btnViewLog)
        Me.Controls.Add(Me.btnExportToQB)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.dtpTo)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dtpFrom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBillList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FileTrac QuickBooks Export"
        CType(Me.dgInv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dtpFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dtpTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnExportToQB As System.Windows.Forms.Button
    Friend WithEvents btnViewLog As System.Windows.Forms.Button
    Friend WithEvents dgInv As System.Windows.Forms.DataGridView
    Friend WithEvents btnShowBills As System.Windows.Forms.Button
    Friend WithEvents Sel As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents chkAll As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lbl As System.Windows.Forms.Label
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents cmbAcc As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbBankAcct As System.Windows.Forms.ComboBox
    Friend WithEvents rbPaid As System.Windows.Forms.RadioButton
    Friend WithEvents rbUnpaid As System.Windows.Forms.RadioButton
    Friend WithEvents rbBoth As System.Windows.Forms.RadioButton
    Friend WithEvents btnMarkAsExported As System.Windows.Forms.Button
End Class
