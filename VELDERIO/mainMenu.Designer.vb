<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mainMenu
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
        Me.lbl = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.btnInvoices = New System.Windows.Forms.Button
        Me.btnBills = New System.Windows.Forms.Button
        Me.btnPayoutBills = New System.Windows.Forms.Button
        Me.btnChecks = New System.Windows.Forms.Button
        Me.btnExportReport = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl
        '
        Me.lbl.BackColor = System.Drawing.Color.White
        Me.lbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl.Location = New System.Drawing.Point(0, 0)
        Me.lbl.Name = "lbl"
        Me.lbl.Size = New System.Drawing.Size(360, 60)
        Me.lbl.TabIndex = 0
        Me.lbl.Text = "  Main Menu"
        Me.lbl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.ori_logo_sm
        Me.PictureBox1.Location = New System.Drawing.Point(210, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(150, 60)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 20
        Me.PictureBox1.TabStop = False
        '
        'btnInvoices
        '
        Me.btnInvoices.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInvoices.Location = New System.Drawing.Point(80, 75)
        Me.btnInvoices.Name = "btnInvoices"
        Me.btnInvoices.Size = New System.Drawing.Size(200, 30)
        Me.btnInvoices.TabIndex = 1
        Me.btnInvoices.Text = "&Invoices"
        Me.btnInvoices.UseVisualStyleBackColor = True
        '
        'btnBills
        '
        Me.btnBills.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBills.Location = New System.Drawing.Point(80, 111)
        Me.btnBills.Name = "btnBills"
        Me.btnBills.Size = New System.Drawing.Size(200, 30)
        Me.btnBills.TabIndex = 2
        Me.btnBills.Text = "&Bills"
        Me.btnBills.UseVisualStyleBackColor = True
        '
        'btnPayoutBills
        '
        Me.btnPayoutBills.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPayoutBills.Location = New System.Drawing.Point(80, 147)
        Me.btnPayoutBills.Name = "btnPayoutBills"
        Me.btnPayoutBills.Size = New System.Drawing.Size(200, 30)
        Me.btnPayoutBills.TabIndex = 3
        Me.btnPayoutBills.Text = "&Payout Bills"
        Me.btnPayoutBills.UseVisualStyleBackColor = True
        '
        'btnChecks
        '
        Me.btnChecks.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChecks.Location = New System.Drawing.Point(80, 183)
        Me.btnChecks.Name = "btnChecks"
        Me.btnChecks.Size = New System.Drawing.Size(200, 30)
        Me.btnChecks.TabIndex = 4
        Me.btnChecks.Text = "&Checks"
        Me.btnChecks.UseVisualStyleBackColor = True
        '
        'btnExportReport
        '
        Me.btnExportReport.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExportReport.Location = New System.Drawing.Point(80, 219)
        Me.btnExportReport.Name = "btnExportReport"
        Me.btnExportReport.Size = New System.Drawing.Size(200, 30)
        Me.btnExportReport.TabIndex = 5
        Me.btnExportReport.Text = "Export &Report"
        Me.btnExportReport.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnExit.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.Location = New System.Drawing.Point(80, 265)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(200, 30)
        Me.btnExit.TabIndex = 6
        Me.btnExit.Text = "E&xit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'mainMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnExit
        Me.ClientSize = New System.Drawing.Size(360, 310)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnExportReport)
        Me.Controls.Add(Me.btnChecks)
        Me.Controls.Add(Me.btnPayoutBills)
        Me.Controls.Add(Me.btnBills)
        Me.Controls.Add(Me.btnInvoices)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lbl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "mainMenu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Main Menu"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbl As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnInvoices As System.Windows.Forms.Button
    Friend WithEvents btnBills As System.Windows.Forms.Button
    Friend WithEvents btnPayoutBills As System.Windows.Forms.Button
    Friend WithEvents btnChecks As System.Windows.Forms.Button
    Friend WithEvents btnExportReport As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
End Class
