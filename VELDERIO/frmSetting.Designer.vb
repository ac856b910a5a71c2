<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetting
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
        Me.gbItem = New System.Windows.Forms.GroupBox
        Me.rbtnItem = New System.Windows.Forms.RadioButton
        Me.rbtnService = New System.Windows.Forms.RadioButton
        Me.gbMemo = New System.Windows.Forms.GroupBox
        Me.chkClientCompany = New System.Windows.Forms.CheckBox
        Me.chkClient = New System.Windows.Forms.CheckBox
        Me.chkLossAddress = New System.Windows.Forms.CheckBox
        Me.chkAdjuster = New System.Windows.Forms.CheckBox
        Me.chkInsured = New System.Windows.Forms.CheckBox
        Me.chkFile = New System.Windows.Forms.CheckBox
        Me.chkClaim = New System.Windows.Forms.CheckBox
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.gbMisc = New System.Windows.Forms.GroupBox
        Me.chkCustomerJob = New System.Windows.Forms.CheckBox
        Me.chkExportPaymentTransactions = New System.Windows.Forms.CheckBox
        Me.chkFileCode = New System.Windows.Forms.CheckBox
        Me.gbSetting = New System.Windows.Forms.GroupBox
        Me.rbtnManual = New System.Windows.Forms.RadioButton
        Me.rbtnAutomatic = New System.Windows.Forms.RadioButton
        Me.gbFilter = New System.Windows.Forms.GroupBox
        Me.rbtnNone = New System.Windows.Forms.RadioButton
        Me.rbtnInvoiceDueDate = New System.Windows.Forms.RadioButton
        Me.rbtnInvoiceDate = New System.Windows.Forms.RadioButton
        Me.rbtnClaimClosedDate = New System.Windows.Forms.RadioButton
        Me.rbtnInvoiceUpdatedDate = New System.Windows.Forms.RadioButton
        Me.gbClassCode = New System.Windows.Forms.GroupBox
        Me.rbtnClassCodeMapping = New System.Windows.Forms.RadioButton
        Me.lblFileCode = New System.Windows.Forms.Label
        Me.cmbFileCode = New System.Windows.Forms.ComboBox
        Me.rbtnFileCodeWithout = New System.Windows.Forms.RadioButton
        Me.rbtnFileCodeWith = New System.Windows.Forms.RadioButton
        Me.gbItem.SuspendLayout()
        Me.gbMemo.SuspendLayout()
        Me.gbMisc.SuspendLayout()
        Me.gbSetting.SuspendLayout()
        Me.gbFilter.SuspendLayout()
        Me.gbClassCode.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbItem
        '
        Me.gbItem.Controls.Add(Me.rbtnItem)
        Me.gbItem.Controls.Add(Me.rbtnService)
        Me.gbItem.Location = New System.Drawing.Point(18, 60)
        Me.gbItem.Name = "gbItem"
        Me.gbItem.Size = New System.Drawing.Size(414, 49)
        Me.gbItem.TabIndex = 0
        Me.gbItem.TabStop = False
        Me.gbItem.Text = "Item Name"
        '
        'rbtnItem
        '
        Me.rbtnItem.AutoSize = True
        Me.rbtnItem.Location = New System.Drawing.Point(239, 19)
        Me.rbtnItem.Name = "rbtnItem"
        Me.rbtnItem.Size = New System.Drawing.Size(73, 17)
        Me.rbtnItem.TabIndex = 1
        Me.rbtnItem.TabStop = True
        Me.rbtnItem.Text = "Use Label"
        Me.rbtnItem.UseVisualStyleBackColor = True
        '
        'rbtnService
        '
        Me.rbtnService.AutoSize = True
        Me.rbtnService.Location = New System.Drawing.Point(22, 19)
        Me.rbtnService.Name = "rbtnService"
        Me.rbtnService.Size = New System.Drawing.Size(114, 17)
        Me.rbtnService.TabIndex = 0
        Me.rbtnService.TabStop = True
        Me.rbtnService.Text = "Use Service Name"
        Me.rbtnService.UseVisualStyleBackColor = True
        '
        'gbMemo
        '
        Me.gbMemo.Controls.Add(Me.chkClientCompany)
        Me.gbMemo.Controls.Add(Me.chkClient)
        Me.gbMemo.Controls.Add(Me.chkLossAddress)
        Me.gbMemo.Controls.Add(Me.chkAdjuster)
        Me.gbMemo.Controls.Add(Me.chkInsured)
        Me.gbMemo.Controls.Add(Me.chkFile)
        Me.gbMemo.Controls.Add(Me.chkClaim)
        Me.gbMemo.Location = New System.Drawing.Point(18, 112)
        Me.gbMemo.Name = "gbMemo"
        Me.gbMemo.Size = New System.Drawing.Size(414, 122)
        Me.gbMemo.TabIndex = 1
        Me.gbMemo.TabStop = False
        Me.gbMemo.Text = "Include in Memo field"
        '
        'chkClientCompany
        '
        Me.chkClientCompany.AutoSize = True
        Me.chkClientCompany.Location = New System.Drawing.Point(21, 93)
        Me.chkClientCompany.Name = "chkClientCompany"
        Me.chkClientCompany.Size = New System.Drawing.Size(99, 17)
        Me.chkClientCompany.TabIndex = 6
        Me.chkClientCompany.Text = "Client Company"
        Me.chkClientCompany.UseVisualStyleBackColor = True
        '
        'chkClient
        '
        Me.chkClient.AutoSize = True
        Me.chkClient.Location = New System.Drawing.Point(239, 70)
        Me.chkClient.Name = "chkClient"
        Me.chkClient.Size = New System.Drawing.Size(52, 17)
        Me.chkClient.TabIndex = 5
        Me.chkClient.Text = "Client"
        Me.chkClient.UseVisualStyleBackColor = True
        '
        'chkLossAddress
        '
        Me.chkLossAddress.AutoSize = True
        Me.chkLossAddress.Location = New System.Drawing.Point(21, 70)
        Me.chkLossAddress.Name = "chkLossAddress"
        Me.chkLossAddress.Size = New System.Drawing.Size(89, 17)
        Me.chkLossAddress.TabIndex = 4
        Me.chkLossAddress.Text = "Loss Address"
        Me.chkLossAddress.UseVisualStyleBackColor = True
        '
        'chkAdjuster
        '
        Me.chkAdjuster.AutoSize = True
        Me.chkAdjuster.Location = New System.Drawing.Point(239, 47)
        Me.chkAdjuster.Name = "chkAdjuster"
        Me.chkAdjuster.Size = New System.Drawing.Size(64, 17)
        Me.chkAdjuster.TabIndex = 3
        Me.chkAdjuster.Text = "Adjuster"
        Me.chkAdjuster.UseVisualStyleBackColor = True
        '
        'chkInsured
        '
        Me.chkInsured.AutoSize = True
        Me.chkInsured.Location = New System.Drawing.Point(21, 47)
        Me.chkInsured.Name = "chkInsured"
        Me.chkInsured.Size = New System.Drawing.Size(61, 17)
        Me.chkInsured.TabIndex = 2
        Me.chkInsured.Text = "Insured"
        Me.chkInsured.UseVisualStyleBackColor = True
        '
        'chkFile
        '
        Me.chkFile.AutoSize = True
        Me.chkFile.Location = New System.Drawing.Point(239, 24)
        Me.chkFile.Name = "chkFile"
        Me.chkFile.Size = New System.Drawing.Size(62, 17)
        Me.chkFile.TabIndex = 1
        Me.chkFile.Text = "File No."
        Me.chkFile.UseVisualStyleBackColor = True
        '
        'chkClaim
        '
        Me.chkClaim.AutoSize = True
        Me.chkClaim.Location = New System.Drawing.Point(21, 24)
        Me.chkClaim.Name = "chkClaim"
        Me.chkClaim.Size = New System.Drawing.Size(71, 17)
        Me.chkClaim.TabIndex = 0
        Me.chkClaim.Text = "Claim No."
        Me.chkClaim.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(120, 488)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 3
        Me.btnOk.Text = "&OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(217, 488)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'gbMisc
        '
        Me.gbMisc.Controls.Add(Me.chkCustomerJob)
        Me.gbMisc.Controls.Add(Me.chkExportPaymentTransactions)
        Me.gbMisc.Controls.Add(Me.chkFileCode)
        Me.gbMisc.Location = New System.Drawing.Point(17, 331)
        Me.gbMisc.Name = "gbMisc"
        Me.gbMisc.Size = New System.Drawing.Size(414, 74)
        Me.gbMisc.TabIndex = 2
        Me.gbMisc.TabStop = False
        Me.gbMisc.Text = "Misc"
        '
        'chkCustomerJob
        '
        Me.chkCustomerJob.AutoSize = True
        Me.chkCustomerJob.Location = New System.Drawing.Point(21, 47)
        Me.chkCustomerJob.Name = "chkCustomerJob"
        Me.chkCustomerJob.Size = New System.Drawing.Size(378, 17)
        Me.chkCustomerJob.TabIndex = 2
        Me.chkCustomerJob.Text = "Make each of my invoice numbers a separate job in QB, grouped per client"
        Me.chkCustomerJob.UseVisualStyleBackColor = True
        '
        'chkExportPaymentTransactions
        '
        Me.chkExportPaymentTransactions.AutoSize = True
        Me.chkExportPaymentTransactions.Location = New System.Drawing.Point(21, 22)
        Me.chkExportPaymentTransactions.Name = "chkExportPaymentTransactions"
        Me.chkExportPaymentTransactions.Size = New System.Drawing.Size(305, 17)
        Me.chkExportPaymentTransactions.TabIndex = 1
        Me.chkExportPaymentTransactions.Text = "Export invoice receive payments details along with invoices"
        Me.chkExportPaymentTransactions.UseVisualStyleBackColor = True
        '
        'chkFileCode
        '
        Me.chkFileCode.AutoSize = True
        Me.chkFileCode.Location = New System.Drawing.Point(194, 9)
        Me.chkFileCode.Name = "chkFileCode"
        Me.chkFileCode.Size = New System.Drawing.Size(214, 17)
        Me.chkFileCode.TabIndex = 0
        Me.chkFileCode.Text = "Use first two digits of file# as class code"
        Me.chkFileCode.UseVisualStyleBackColor = True
        Me.chkFileCode.Visible = False
        '
        'gbSetting
        '
        Me.gbSetting.Controls.Add(Me.rbtnManual)
        Me.gbSetting.Controls.Add(Me.rbtnAutomatic)
        Me.gbSetting.Location = New System.Drawing.Point(18, 8)
        Me.gbSetting.Name = "gbSetting"
        Me.gbSetting.Size = New System.Drawing.Size(414, 49)
        Me.gbSetting.TabIndex = 5
        Me.gbSetting.TabStop = False
        Me.gbSetting.Text = "Refresh Invoice list "
        '
        'rbtnManual
        '
        Me.rbtnManual.AutoSize = True
        Me.rbtnManual.Location = New System.Drawing.Point(241, 19)
        Me.rbtnManual.Name = "rbtnManual"
        Me.rbtnManual.Size = New System.Drawing.Size(60, 17)
        Me.rbtnManual.TabIndex = 1
        Me.rbtnManual.TabStop = True
        Me.rbtnManual.Text = "Manual"
        Me.rbtnManual.UseVisualStyleBackColor = True
        '
        'rbtnAutomatic
        '
        Me.rbtnAutomatic.AutoSize = True
        Me.rbtnAutomatic.Location = New System.Drawing.Point(23, 19)
        Me.rbtnAutomatic.Name = "rbtnAutomatic"
        Me.rbtnAutomatic.Size = New System.Drawing.Size(72, 17)
        Me.rbtnAutomatic.TabIndex = 0
        Me.rbtnAutomatic.TabStop = True
        Me.rbtnAutomatic.Text = "Automatic"
        Me.rbtnAutomatic.UseVisualStyleBackColor = True
        '
        'gbFilter
        '
        Me.gbFilter.Controls.Add(Me.rbtnNone)
        Me.gbFilter.Controls.Add(Me.rbtnInvoiceDueDate)
        Me.gbFilter.Controls.Add(Me.rbtnInvoiceDate)
        Me.gbFilter.Controls.Add(Me.rbtnClaimClosedDate)
        Me.gbFilter.Controls.Add(Me.rbtnInvoiceUpdatedDate)
        Me.gbFilter.Location = New System.Drawing.Point(18, 410)
        Me.gbFilter.Name = "gbFilter"
        Me.gbFilter.Size = New System.Drawing.Size(414, 65)
        Me.gbFilter.TabIndex = 6
        Me.gbFilter.TabStop = False
        Me.gbFilter.Text = "Date Filter On"
        '
        'rbtnNone
        '
        Me.rbtnNone.AutoSize = True
        Me.rbtnNone.Location = New System.Drawing.Point(175, 39)
        Me.rbtnNone.Name = "rbtnNone"
        Me.rbtnNone.Size = New System.Drawing.Size(51, 17)
        Me.rbtnNone.TabIndex = 4
        Me.rbtnNone.TabStop = True
        Me.rbtnNone.Text = "None"
        Me.rbtnNone.UseVisualStyleBackColor = True
        '
        'rbtnInvoiceDueDate
        '
        Me.rbtnInvoiceDueDate.AutoSize = True
        Me.rbtnInvoiceDueDate.Location = New System.Drawing.Point(283, 19)
        Me.rbtnInvoiceDueDate.Name = "rbtnInvoiceDueDate"
        Me.rbtnInvoiceDueDate.Size = New System.Drawing.Size(109, 17)
        Me.rbtnInvoiceDueDate.TabIndex = 3
        Me.rbtnInvoiceDueDate.TabStop = True
        Me.rbtnInvoiceDueDate.Text = "Invoice Due Date"
        Me.rbtnInvoiceDueDate.UseVisualStyleBackColor = True
        '
        'rbtnInvoiceDate
        '
        Me.rbtnInvoiceDate.AutoSize = True
        Me.rbtnInvoiceDate.Location = New System.Drawing.Point(175, 17)
        Me.rbtnInvoiceDate.Name = "rbtnInvoiceDate"
        Me.rbtnInvoiceDate.Size = New System.Drawing.Size(86, 17)
        Me.rbtnInvoiceDate.TabIndex = 2
        Me.rbtnInvoiceDate.TabStop = True
        Me.rbtnInvoiceDate.Text = "Invoice Date"
        Me.rbtnInvoiceDate.UseVisualStyleBackColor = True
        '
        'rbtnClaimClosedDate
        '
        Me.rbtnClaimClosedDate.AutoSize = True
        Me.rbtnClaimClosedDate.Location = New System.Drawing.Point(21, 39)
        Me.rbtnClaimClosedDate.Name = "rbtnClaimClosedDate"
        Me.rbtnClaimClosedDate.Size = New System.Drawing.Size(111, 17)
        Me.rbtnClaimClosedDate.TabIndex = 1
        Me.rbtnClaimClosedDate.TabStop = True
        Me.rbtnClaimClosedDate.Text = "Claim Closed Date"
        Me.rbtnClaimClosedDate.UseVisualStyleBackColor = True
        '
        'rbtnInvoiceUpdatedDate
        '
        Me.rbtnInvoiceUpdatedDate.AutoSize = True
        Me.rbtnInvoiceUpdatedDate.Location = New System.Drawing.Point(21, 17)
        Me.rbtnInvoiceUpdatedDate.Name = "rbtnInvoiceUpdatedDate"
        Me.rbtnInvoiceUpdatedDate.Size = New System.Drawing.Size(130, 17)
        Me.rbtnInvoiceUpdatedDate.TabIndex = 0
        Me.rbtnInvoiceUpdatedDate.TabStop = True
        Me.rbtnInvoiceUpdatedDate.Text = "Invoice Updated Date"
        Me.rbtnInvoiceUpdatedDate.UseVisualStyleBackColor = True
        '
        'gbClassCode
        '
        Me.gbClassCode.Controls.Add(Me.rbtnClassCodeMapping)
        Me.gbClassCode.Controls.Add(Me.cmbFileCode)
        Me.gbClassCode.Controls.Add(Me.rbtnFileCodeWithout)
        Me.gbClassCode.Controls.Add(Me.rbtnFileCodeWith)
        Me.gbClassCode.Controls.Add(Me.lblFileCode)
        Me.gbClassCode.Location = New System.Drawing.Point(18, 238)
        Me.gbClassCode.Name = "gbClassCode"
        Me.gbClassCode.Size = New System.Drawing.Size(413, 90)
        Me.gbClassCode.TabIndex = 7
        Me.gbClassCode.TabStop = False
        Me.gbClassCode.Text = "Class Code"
        '
        'rbtnClassCodeMapping
        '
        Me.rbtnClassCodeMapping.AutoSize = True
        Me.rbtnClassCodeMapping.Location = New System.Drawing.Point(21, 66)
        Me.rbtnClassCodeMapping.Name = "rbtnClassCodeMapping"
        Me.rbtnClassCodeMapping.Size = New System.Drawing.Size(51, 17)
        Me.rbtnClassCodeMapping.TabIndex = 10
        Me.rbtnClassCodeMapping.TabStop = True
        Me.rbtnClassCodeMapping.Text = "None"
        Me.rbtnClassCodeMapping.UseVisualStyleBackColor = True
        '
        'lblFileCode
        '
        Me.lblFileCode.AutoSize = True
        Me.lblFileCode.Location = New System.Drawing.Point(115, 44)
        Me.lblFileCode.Name = "lblFileCode"
        Me.lblFileCode.Size = New System.Drawing.Size(297, 13)
        Me.lblFileCode.TabIndex = 8
        Me.lblFileCode.Text = "unique characters of your File# to map to existing class codes"
        '
        'cmbFileCode
        '
        Me.cmbFileCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFileCode.FormattingEnabled = True
        Me.cmbFileCode.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.cmbFileCode.Location = New System.Drawing.Point(65, 39)
        Me.cmbFileCode.Name = "cmbFileCode"
        Me.cmbFileCode.Size = New System.Drawing.Size(51, 21)
        Me.cmbFileCode.TabIndex = 9
        '
        'rbtnFileCodeWithout
        '
        Me.rbtnFileCodeWithout.AutoSize = True
        Me.rbtnFileCodeWithout.Location = New System.Drawing.Point(21, 41)
        Me.rbtnFileCodeWithout.Name = "rbtnFileCodeWithout"
        Me.rbtnFileCodeWithout.Size = New System.Drawing.Size(44, 17)
        Me.rbtnFileCodeWithout.TabIndex = 7
        Me.rbtnFileCodeWithout.TabStop = True
        Me.rbtnFileCodeWithout.Text = "Use"
        Me.rbtnFileCodeWithout.UseVisualStyleBackColor = True
        '
        'rbtnFileCodeWith
        '
        Me.rbtnFileCodeWith.AutoSize = True
        Me.rbtnFileCodeWith.Location = New System.Drawing.Point(21, 16)
        Me.rbtnFileCodeWith.Name = "rbtnFileCodeWith"
        Me.rbtnFileCodeWith.Size = New System.Drawing.Size(311, 17)
        Me.rbtnFileCodeWith.TabIndex = 4
        Me.rbtnFileCodeWith.TabStop = True
        Me.rbtnFileCodeWith.Text = "Use the first two characters of your File# as your class codes"
        Me.rbtnFileCodeWith.UseVisualStyleBackColor = True
        '
        'frmSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(451, 517)
        Me.Controls.Add(Me.gbClassCode)
        Me.Controls.Add(Me.gbFilter)
        Me.Controls.Add(Me.gbSetting)
        Me.Controls.Add(Me.gbMisc)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.gbMemo)
        Me.Controls.Add(Me.gbItem)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Setting Details"
        Me.gbItem.ResumeLayout(False)
        Me.gbItem.PerformLayout()
        Me.gbMemo.ResumeLayout(False)
        Me.gbMemo.PerformLayout()
        Me.gbMisc.ResumeLayout(False)
        Me.gbMisc.PerformLayout()
        Me.gbSetting.ResumeLayout(False)
        Me.gbSetting.PerformLayout()
        Me.gbFilter.ResumeLayout(False)
        Me.gbFilter.PerformLayout()
        Me.gbClassCode.ResumeLayout(False)
        Me.gbClassCode.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbItem As System.Windows.Forms.GroupBox
    Friend WithEvents rbtnItem As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnService As System.Windows.Forms.RadioButton
    Friend WithEvents gbMemo As System.Windows.Forms.GroupBox
    Friend WithEvents chkClientCompany As System.Windows.Forms.CheckBox
    Friend WithEvents chkClient As System.Windows.Forms.CheckBox
    Friend WithEvents chkLossAddress As System.Windows.Forms.CheckBox
    Friend WithEvents chkAdjuster As System.Windows.Forms.CheckBox
    Friend WithEvents chkInsured As System.Windows.Forms.CheckBox
    Friend WithEvents chkFile As System.Windows.Forms.CheckBox
    Friend WithEvents chkClaim As System.Windows.Forms.CheckBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents gbMisc As System.Windows.Forms.GroupBox
    Friend WithEvents gbSetting As System.Windows.Forms.GroupBox
    Friend WithEvents rbtnManual As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnAutomatic As System.Windows.Forms.RadioButton
    Friend WithEvents gbFilter As System.Windows.Forms.GroupBox
    Friend WithEvents rbtnInvoiceDueDate As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnInvoiceDate As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnClaimClosedDate As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnInvoiceUpdatedDate As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnNone As System.Windows.Forms.RadioButton
    Friend WithEvents gbClassCode As System.Windows.Forms.GroupBox
    Friend WithEvents lblFileCode As System.Windows.Forms.Label
    Friend WithEvents cmbFileCode As System.Windows.Forms.ComboBox
    Friend WithEvents rbtnFileCodeWithout As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnFileCodeWith As System.Windows.Forms.RadioButton
    Friend WithEvents chkCustomerJob As System.Windows.Forms.CheckBox
    Friend WithEvents chkExportPaymentTransactions As System.Windows.Forms.CheckBox
    Friend WithEvents chkFileCode As System.Windows.Forms.CheckBox
    Friend WithEvents rbtnClassCodeMapping As System.Windows.Forms.RadioButton
End Class
