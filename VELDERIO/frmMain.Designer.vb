<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.lblFromDate = New System.Windows.Forms.Label
        Me.dtpFrom = New System.Windows.Forms.DateTimePicker
        Me.lblToDate = New System.Windows.Forms.Label
        Me.dtpTo = New System.Windows.Forms.DateTimePicker
        Me.btnExit = New System.Windows.Forms.Button
        Me.btnExportToQB = New System.Windows.Forms.Button
        Me.btnViewLog = New System.Windows.Forms.Button
        Me.dgInv = New System.Windows.Forms.DataGridView
        Me.Sel = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.btnShowInvoices = New System.Windows.Forms.Button
        Me.chkAll = New System.Windows.Forms.CheckBox
        Me.btnQBCustList = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.btnMarkAsExported = New System.Windows.Forms.Button
        Me.btnPaymentLog = New System.Windows.Forms.Button
        Me.btnOpenReportFile = New System.Windows.Forms.Button
        Me.btnSetting = New System.Windows.Forms.Button
        Me.lbl = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pnDate = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.cmbLatestInvoices = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmbFilter = New System.Windows.Forms.ComboBox
        Me.lblFilter = New System.Windows.Forms.Label
        Me.gbInvoice = New System.Windows.Forms.GroupBox
        Me.lblInvoiceType = New System.Windows.Forms.Label
        Me.cmbType = New System.Windows.Forms.ComboBox
        CType(Me.dgInv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.pnDate.SuspendLayout()
        Me.gbInvoice.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblFromDate
        '
        Me.lblFromDate.AutoSize = True
        Me.lblFromDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromDate.Location = New System.Drawing.Point(24, 5)
        Me.lblFromDate.Name = "lblFromDate"
        Me.lblFromDate.Size = New System.Drawing.Size(39, 15)
        Me.lblFromDate.TabIndex = 0
        Me.lblFromDate.Tag = "&From "
        Me.lblFromDate.Text = "&From "
        Me.lblFromDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dtpFrom
        '
        Me.dtpFrom.Location = New System.Drawing.Point(63, 3)
        Me.dtpFrom.Name = "dtpFrom"
        Me.dtpFrom.Size = New System.Drawing.Size(152, 20)
        Me.dtpFrom.TabIndex = 1
        '
        'lblToDate
        '
        Me.lblToDate.AutoSize = True
        Me.lblToDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToDate.Location = New System.Drawing.Point(254, 5)
        Me.lblToDate.Name = "lblToDate"
        Me.lblToDate.Size = New System.Drawing.Size(24, 15)
        Me.lblToDate.TabIndex = 2
        Me.lblToDate.Tag = "&To "
        Me.lblToDate.Text = "&To "
        Me.lblToDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dtpTo
        '
        Me.dtpTo.Location = New System.Drawing.Point(284, 4)
        Me.dtpTo.Name = "dtpTo"
        Me.dtpTo.Size = New System.Drawing.Size(152, 20)
        Me.dtpTo.TabIndex = 3
        '
        'btnExit
        '
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.Location = New System.Drawing.Point(847, 10)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(32, 23)
        Me.btnExit.TabIndex = 10
        Me.btnExit.Text = "E&xit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'btnExportToQB
        '
        Me.btnExportToQB.AutoSize = True
        Me.btnExportToQB.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnExportToQB.Location = New System.Drawing.Point(1, 10)
        Me.btnExportToQB.Name = "btnExportToQB"
        Me.btnExportToQB.Size = New System.Drawing.Size(120, 23)
        Me.btnExportToQB.TabIndex = 6
        Me.btnExportToQB.Text = "&Export Selected Items"
        Me.ToolTip1.SetToolTip(Me.btnExportToQB, "Export selected invoices to QuickBooks")
        Me.btnExportToQB.UseVisualStyleBackColor = True
        '
        'btnViewLog
        '
        Me.btnViewLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnViewLog.Location = New System.Drawing.Point(773, 10)
        Me.btnViewLog.Name = "btnViewLog"
        Me.btnViewLog.Size = New System.Drawing.Size(73, 23)
        Me.btnViewLog.TabIndex = 9
        Me.btnViewLog.Text = "Support &Log"
        Me.ToolTip1.SetToolTip(Me.btnViewLog, "If you are experiencing any problems with the QB tool, please view the Support Lo" & _
                "g and copy/paste its contents into an email delivered to support@vendor.example")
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
        Me.dgInv.Location = New System.Drawing.Point(6, 140)
        Me.dgInv.Name = "dgInv"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgInv.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgInv.Size = New System.Drawing.Size(871, 565)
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
        'btnShowInvoices
        '
        Me.btnShowInvoices.Location = New System.Drawing.Point(727, 2)
        Me.btnShowInvoices.Name = "btnShowInvoices"
        Me.btnShowInvoices.Size = New System.Drawing.Size(85, 23)
        Me.btnShowInvoices.TabIndex = 4
        Me.btnShowInvoices.Text = "&Show Invoices"
        Me.btnShowInvoices.UseVisualStyleBackColor = True
        '
        'chkAll
        '
        Me.chkAll.Location = New System.Drawing.Point(57, 147)
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Size = New System.Drawing.Size(13, 13)
        Me.chkAll.TabIndex = 10
        Me.chkAll.Text = "&All"
        Me.chkAll.UseVisualStyleBackColor = True
        '
        'btnQBCustList
        '
        Me.btnQBCustList.Location = New System.Drawing.Point(68, 10)
        Me.btnQBCustList.Name = "btnQBCustList"
        Me.btnQBCustList.Size = New System.Drawing.Size(75, 23)
        Me.btnQBCustList.TabIndex = 7
        Me.btnQBCustList.Text = "&Customers"
        Me.ToolTip1.SetToolTip(Me.btnQBCustList, "QuickBooks - Customer List")
        Me.btnQBCustList.UseVisualStyleBackColor = True
        Me.btnQBCustList.Visible = False
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(127, 10)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(109, 23)
        Me.btnRefresh.TabIndex = 8
        Me.btnRefresh.Text = "&Refresh Invoice List"
        Me.ToolTip1.SetToolTip(Me.btnRefresh, "Refresh FileTrac Invoice List")
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'btnMarkAsExported
        '
        Me.btnMarkAsExported.Location = New System.Drawing.Point(237, 10)
        Me.btnMarkAsExported.Name = "btnMarkAsExported"
        Me.btnMarkAsExported.Size = New System.Drawing.Size(201, 23)
        Me.btnMarkAsExported.TabIndex = 14
        Me.btnMarkAsExported.Text = "Re&move selected items from export list"
        Me.ToolTip1.SetToolTip(Me.btnMarkAsExported, "Mark selected invoices as exported to QuickBooks")
        Me.btnMarkAsExported.UseVisualStyleBackColor = True
        '
        'btnPaymentLog
        '
        Me.btnPaymentLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPaymentLog.Location = New System.Drawing.Point(684, 10)
        Me.btnPaymentLog.Name = "btnPaymentLog"
        Me.btnPaymentLog.Size = New System.Drawing.Size(87, 23)
        Me.btnPaymentLog.TabIndex = 15
        Me.btnPaymentLog.Text = "&Payment Failed"
        Me.ToolTip1.SetToolTip(Me.btnPaymentLog, "View Failed Payment Export Details")
        Me.btnPaymentLog.UseVisualStyleBackColor = True
        '
        'btnOpenReportFile
        '
        Me.btnOpenReportFile.Location = New System.Drawing.Point(518, 10)
        Me.btnOpenReportFile.Name = "btnOpenReportFile"
        Me.btnOpenReportFile.Size = New System.Drawing.Size(158, 23)
        Me.btnOpenReportFile.TabIndex = 16
        Me.btnOpenReportFile.Text = "&View Export Summary Report"
        Me.ToolTip1.SetToolTip(Me.btnOpenReportFile, "View Export Summary Report")
        Me.btnOpenReportFile.UseVisualStyleBackColor = True
        '
        'btnSetting
        '
        Me.btnSetting.Location = New System.Drawing.Point(468, 10)
        Me.btnSetting.Name = "btnSetting"
        Me.btnSetting.Size = New System.Drawing.Size(53, 23)
        Me.btnSetting.TabIndex = 17
        Me.btnSetting.Text = "Se&ttings"
        Me.ToolTip1.SetToolTip(Me.btnSetting, "Settings")
        Me.btnSetting.UseVisualStyleBackColor = True
        '
        'lbl
        '
        Me.lbl.BackColor = System.Drawing.Color.White
        Me.lbl.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl.Location = New System.Drawing.Point(0, 0)
        Me.lbl.Name = "lbl"
        Me.lbl.Size = New System.Drawing.Size(883, 60)
        Me.lbl.TabIndex = 13
        Me.lbl.Text = "             FileTrac - Invoice List"
        Me.lbl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = My.Resources.Resources.ori_logo_sm
        Me.PictureBox1.Location = New System.Drawing.Point(731, -1)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(150, 60)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 12
        Me.PictureBox1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnSetting)
        Me.Panel1.Controls.Add(Me.btnOpenReportFile)
        Me.Panel1.Controls.Add(Me.btnPaymentLog)
        Me.Panel1.Controls.Add(Me.btnMarkAsExported)
        Me.Panel1.Controls.Add(Me.btnRefresh)
        Me.Panel1.Controls.Add(Me.btnQBCustList)
        Me.Panel1.Controls.Add(Me.btnViewLog)
        Me.Panel1.Controls.Add(Me.btnExportToQB)
        Me.Panel1.Controls.Add(Me.btnExit)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 710)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(883, 43)
        Me.Panel1.TabIndex = 16
        '
        'pnDate
        '
        Me.pnDate.Controls.Add(Me.btnShowInvoices)
        Me.pnDate.Controls.Add(Me.Label5)
        Me.pnDate.Controls.Add(Me.lblFromDate)
        Me.pnDate.Controls.Add(Me.cmbLatestInvoices)
        Me.pnDate.Controls.Add(Me.Label3)
        Me.pnDate.Controls.Add(Me.dtpFrom)
        Me.pnDate.Controls.Add(Me.dtpTo)
        Me.pnDate.Controls.Add(Me.lblToDate)
        Me.pnDate.Location = New System.Drawing.Point(4, 11)
        Me.pnDate.Name = "pnDate"
        Me.pnDate.Size = New System.Drawing.Size(866, 27)
        Me.pnDate.TabIndex = 22
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(577, 7)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(47, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Invoices"
        '
        'cmbLatestInvoices
        '
        Me.cmbLatestInvoices.FormattingEnabled = True
        Me.cmbLatestInvoices.Items.AddRange(New Object() {"25", "50", "100"})
        Me.cmbLatestInvoices.Location = New System.Drawing.Point(512, 3)
        Me.cmbLatestInvoices.Name = "cmbLatestInvoices"
        Me.cmbLatestInvoices.Size = New System.Drawing.Size(65, 21)
        Me.cmbLatestInvoices.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(477, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(34, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Show"
        '
        'cmbFilter
        '
        Me.cmbFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFilter.FormattingEnabled = True
        Me.cmbFilter.Items.AddRange(New Object() {"Invoice Date", "Invoice Due Date"})
        Me.cmbFilter.Location = New System.Drawing.Point(516, 113)
        Me.cmbFilter.Name = "cmbFilter"
        Me.cmbFilter.Size = New System.Drawing.Size(144, 21)
        Me.cmbFilter.TabIndex = 6
        Me.cmbFilter.Visible = False
        '
        'lblFilter
        '
        Me.lblFilter.AutoSize = True
        Me.lblFilter.Location = New System.Drawing.Point(471, 117)
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.Size = New System.Drawing.Size(46, 13)
        Me.lblFilter.TabIndex = 5
        Me.lblFilter.Text = "Filter On"
        Me.lblFilter.Visible = False
        '
        'gbInvoice
        '
        Me.gbInvoice.Controls.Add(Me.pnDate)
        Me.gbInvoice.Location = New System.Drawing.Point(1, 62)
        Me.gbInvoice.Name = "gbInvoice"
        Me.gbInvoice.Size = New System.Drawing.Size(876, 44)
        Me.gbInvoice.TabIndex = 26
        Me.gbInvoice.TabStop = False
        Me.gbInvoice.Text = "Invoice Selection Criteria"
        '
        'lblInvoiceType
        '
        Me.lblInvoiceType.AutoSize = True
        Me.lblInvoiceType.Location = New System.Drawing.Point(8, 116)
        Me.lblInvoiceType.Name = "lblInvoiceType"
        Me.lblInvoiceType.Size = New System.Drawing.Size(102, 13)
        Me.lblInvoiceType.TabIndex = 23
        Me.lblInvoiceType.Text = "Show Invoice Type:"
        '
        'cmbType
        '
        Me.cmbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbType.FormattingEnabled = True
        Me.cmbType.Location = New System.Drawing.Point(112, 113)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New System.Drawing.Size(144, 21)
        Me.cmbType.TabIndex = 22
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(883, 753)
        Me.Controls.Add(Me.cmbFilter)
        Me.Controls.Add(Me.lblFilter)
        Me.Controls.Add(Me.lblInvoiceType)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.cmbType)
        Me.Controls.Add(Me.chkAll)
        Me.Controls.Add(Me.dgInv)
        Me.Controls.Add(Me.lbl)
        Me.Controls.Add(Me.gbInvoice)
        Me.Name = "frmMain"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Invoice"
        CType(Me.dgInv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnDate.ResumeLayout(False)
        Me.pnDate.PerformLayout()
        Me.gbInvoice.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblFromDate As System.Windows.Forms.Label
    Friend WithEvents dtpFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblToDate As System.Windows.Forms.Label
    Friend WithEvents dtpTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnExportToQB As System.Windows.Forms.Button
    Friend WithEvents btnViewLog As System.Windows.Forms.Button
    Friend WithEvents dgInv As System.Windows.Forms.DataGridView
    Friend WithEvents btnShowInvoices As System.Windows.Forms.Button
    Friend WithEvents Sel As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents chkAll As System.Windows.Forms.CheckBox
    Friend WithEvents btnQBCustList As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lbl As System.Windows.Forms.Label
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents btnMarkAsExported As System.Windows.Forms.Button
    Friend WithEvents btnPaymentLog As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnOpenReportFile As System.Windows.Forms.Button
    Friend WithEvents btnSetting As System.Windows.Forms.Button
    Friend WithEvents pnDate As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbLatestInvoices As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents gbInvoice As System.Windows.Forms.GroupBox
    Friend WithEvents lblInvoiceType As System.Windows.Forms.Label
    Friend WithEvents cmbType As System.Windows.Forms.ComboBox
    Friend WithEvents cmbFilter As System.Windows.Forms.ComboBox
    Friend WithEvents lblFilter As System.Windows.Forms.Label

End Class
