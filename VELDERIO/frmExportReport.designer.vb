<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExportReport
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnReport = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.gbFilter = New System.Windows.Forms.GroupBox
        Me.dtpFromDate = New System.Windows.Forms.DateTimePicker
        Me.dtpToDate = New System.Windows.Forms.DateTimePicker
        Me.lblFromDate = New System.Windows.Forms.Label
        Me.lblToDate = New System.Windows.Forms.Label
        Me.pnDate = New System.Windows.Forms.Panel
        Me.gbFilter.SuspendLayout()
        Me.pnDate.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnReport
        '
        Me.btnReport.Location = New System.Drawing.Point(43, 120)
        Me.btnReport.Name = "btnReport"
        Me.btnReport.Size = New System.Drawing.Size(106, 23)
        Me.btnReport.TabIndex = 4
        Me.btnReport.Text = "&Generate Report"
        Me.btnReport.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(177, 120)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(106, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Exit"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'gbFilter
        '
        Me.gbFilter.Controls.Add(Me.pnDate)
        Me.gbFilter.Location = New System.Drawing.Point(23, 9)
        Me.gbFilter.Name = "gbFilter"
        Me.gbFilter.Size = New System.Drawing.Size(274, 100)
        Me.gbFilter.TabIndex = 7
        Me.gbFilter.TabStop = False
        Me.gbFilter.Text = "Invoice Selection Criteria"
        '
        'dtpFromDate
        '
        Me.dtpFromDate.Location = New System.Drawing.Point(67, 10)
        Me.dtpFromDate.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtpFromDate.Name = "dtpFromDate"
        Me.dtpFromDate.Size = New System.Drawing.Size(159, 20)
        Me.dtpFromDate.TabIndex = 0
        '
        'dtpToDate
        '
        Me.dtpToDate.Location = New System.Drawing.Point(67, 45)
        Me.dtpToDate.MinDate = New Date(1990, 1, 1, 0, 0, 0, 0)
        Me.dtpToDate.Name = "dtpToDate"
        Me.dtpToDate.Size = New System.Drawing.Size(159, 20)
        Me.dtpToDate.TabIndex = 1
        '
        'lblFromDate
        '
        Me.lblFromDate.AutoSize = True
        Me.lblFromDate.Location = New System.Drawing.Point(25, 14)
        Me.lblFromDate.Name = "lblFromDate"
        Me.lblFromDate.Size = New System.Drawing.Size(33, 13)
        Me.lblFromDate.TabIndex = 2
        Me.lblFromDate.Tag = "&From "
        Me.lblFromDate.Text = "&From "
        Me.lblFromDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblToDate
        '
        Me.lblToDate.AutoSize = True
        Me.lblToDate.Location = New System.Drawing.Point(25, 49)
        Me.lblToDate.Name = "lblToDate"
        Me.lblToDate.Size = New System.Drawing.Size(23, 13)
        Me.lblToDate.TabIndex = 3
        Me.lblToDate.Tag = "&To "
        Me.lblToDate.Text = "&To "
        Me.lblToDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnDate
        '
        Me.pnDate.Controls.Add(Me.lblToDate)
        Me.pnDate.Controls.Add(Me.lblFromDate)
        Me.pnDate.Controls.Add(Me.dtpToDate)
        Me.pnDate.Controls.Add(Me.dtpFromDate)
        Me.pnDate.Location = New System.Drawing.Point(9, 15)
        Me.pnDate.Name = "pnDate"
        Me.pnDate.Size = New System.Drawing.Size(257, 78)
        Me.pnDate.TabIndex = 6
        '
        'frmExportReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(322, 155)
        Me.Controls.Add(Me.gbFilter)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnReport)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExportReport"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Export Report"
        Me.gbFilter.ResumeLayout(False)
        Me.pnDate.ResumeLayout(False)
        Me.pnDate.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnReport As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents gbFilter As System.Windows.Forms.GroupBox
    Friend WithEvents pnDate As System.Windows.Forms.Panel
    Friend WithEvents lblToDate As System.Windows.Forms.Label
    Friend WithEvents lblFromDate As System.Windows.Forms.Label
    Friend WithEvents dtpToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpFromDate As System.Windows.Forms.DateTimePicker
End Class
