<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCheckList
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
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.lbl = New System.Windows.Forms.Label
        Me.dgChkList = New System.Windows.Forms.DataGridView
        Me.selectone = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.btnExportToQB = New System.Windows.Forms.Button
        Me.chkselectall = New System.Windows.Forms.CheckBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.btnExit = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmbExpenseAcc = New System.Windows.Forms.ComboBox
        Me.btnviewlog = New System.Windows.Forms.Button
        Me.btnmark = New System.Windows.Forms.Button
        Me.btnRefresh = New System.Windows.Forms.Button
        CType(Me.dgChkList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl
        '
        Me.lbl.BackColor = System.Drawing.Color.White
        Me.lbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl.Location = New System.Drawing.Point(-2, 0)
        Me.lbl.Name = "lbl"
        Me.lbl.Size = New System.Drawing.Size(629, 60)
        Me.lbl.TabIndex = 14
        Me.lbl.Text = "             FileTrac - Check List"
        Me.lbl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dgChkList
        '
        Me.dgChkList.AllowUserToAddRows = False
        Me.dgChkList.AllowUserToDeleteRows = False
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgChkList.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgChkList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgChkList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.selectone})
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgChkList.DefaultCellStyle = DataGridViewCellStyle5
        Me.dgChkList.Location = New System.Drawing.Point(9, 91)
        Me.dgChkList.Name = "dgChkList"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgChkList.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.dgChkList.Size = New System.Drawing.Size(607, 343)
        Me.dgChkList.TabIndex = 16
        '
        'selectone
        '
        Me.selectone.Frozen = True
        Me.selectone.HeaderText = ""
        Me.selectone.Name = "selectone"
        Me.selectone.Width = 30
        '
        'btnExportToQB
        '
        Me.btnExportToQB.Location = New System.Drawing.Point(9, 441)
        Me.btnExportToQB.Name = "btnExportToQB"
        Me.btnExportToQB.Size = New System.Drawing.Size(75, 23)
        Me.btnExportToQB.TabIndex = 17
        Me.btnExportToQB.Text = "&Export"
        Me.btnExportToQB.UseVisualStyleBackColor = True
        '
        'chkselectall
        '
        Me.chkselectall.AutoSize = True
        Me.chkselectall.Location = New System.Drawing.Point(59, 94)
        Me.chkselectall.Name = "chkselectall"
        Me.chkselectall.Size = New System.Drawing.Size(15, 14)
        Me.chkselectall.TabIndex = 18
        Me.chkselectall.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.ori_logo_sm
        Me.PictureBox1.Location = New System.Drawing.Point(470, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(150, 60)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 15
        Me.PictureBox1.TabStop = False
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(371, 441)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(75, 23)
        Me.btnExit.TabIndex = 19
        Me.btnExit.Text = "E&xit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 68)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(91, 13)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "Expense Account"
        '
        'cmbExpenseAcc
        '
        Me.cmbExpenseAcc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbExpenseAcc.FormattingEnabled = True
        Me.cmbExpenseAcc.Location = New System.Drawing.Point(105, 65)
        Me.cmbExpenseAcc.Name = "cmbExpenseAcc"
        Me.cmbExpenseAcc.Size = New System.Drawing.Size(295, 21)
        Me.cmbExpenseAcc.TabIndex = 20
        '
        'btnviewlog
        '
        Me.btnviewlog.Location = New System.Drawing.Point(288, 441)
        Me.btnviewlog.Name = "btnviewlog"
        Me.btnviewlog.Size = New System.Drawing.Size(75, 23)
        Me.btnviewlog.TabIndex = 22
        Me.btnviewlog.Text = "&View Log"
        Me.btnviewlog.UseVisualStyleBackColor = True
        '
        'btnmark
        '
        Me.btnmark.Location = New System.Drawing.Point(90, 441)
        Me.btnmark.Name = "btnmark"
        Me.btnmark.Size = New System.Drawing.Size(109, 23)
        Me.btnmark.TabIndex = 23
        Me.btnmark.Text = "&Mark As Exported"
        Me.btnmark.UseVisualStyleBackColor = True
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(206, 441)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(75, 23)
        Me.btnRefresh.TabIndex = 24
        Me.btnRefresh.Text = "&Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'frmCheckList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(624, 470)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.btnmark)
        Me.Controls.Add(Me.btnviewlog)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbExpenseAcc)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.chkselectall)
        Me.Controls.Add(Me.btnExportToQB)
        Me.Controls.Add(Me.dgChkList)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lbl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(630, 502)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(630, 502)
        Me.Name = "frmCheckList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FileTrac QuickBooks Export"
        CType(Me.dgChkList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbl As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents dgChkList As System.Windows.Forms.DataGridView
    Friend WithEvents selectone As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents btnExportToQB As System.Windows.Forms.Button
    Friend WithEvents chkselectall As System.Windows.Forms.CheckBox
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbExpenseAcc As System.Windows.Forms.ComboBox
    Friend WithEvents btnviewlog As System.Windows.Forms.Button
    Friend WithEvents btnmark As System.Windows.Forms.Button
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
End Class
