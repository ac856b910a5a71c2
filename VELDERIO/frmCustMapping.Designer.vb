<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCustMapping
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
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnAddNew = New System.Windows.Forms.Button
        Me.cmbQBCustName = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtFileTracCustName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnMap = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtMatchCriteria = New System.Windows.Forms.TextBox
        Me.cmbMatchCriteria = New System.Windows.Forms.ComboBox
        Me.btnGetCustomers = New System.Windows.Forms.Button
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl
        '
        Me.lbl.BackColor = System.Drawing.Color.White
        Me.lbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl.Location = New System.Drawing.Point(0, 0)
        Me.lbl.Name = "lbl"
        Me.lbl.Size = New System.Drawing.Size(507, 60)
        Me.lbl.TabIndex = 0
        Me.lbl.Text = "                   Customer Details"
        Me.lbl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.ori_logo_sm
        Me.PictureBox1.Location = New System.Drawing.Point(350, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(150, 60)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 20
        Me.PictureBox1.TabStop = False
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(297, 173)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "&Cancel"
        '
        'btnAddNew
        '
        Me.btnAddNew.Location = New System.Drawing.Point(216, 173)
        Me.btnAddNew.Name = "btnAddNew"
        Me.btnAddNew.Size = New System.Drawing.Size(75, 23)
        Me.btnAddNew.TabIndex = 10
        Me.btnAddNew.Text = "&Add New"
        '
        'cmbQBCustName
        '
        Me.cmbQBCustName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbQBCustName.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbQBCustName.Location = New System.Drawing.Point(160, 138)
        Me.cmbQBCustName.Name = "cmbQBCustName"
        Me.cmbQBCustName.Size = New System.Drawing.Size(332, 23)
        Me.cmbQBCustName.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(10, 142)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(119, 15)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "QB Customer Name"
        '
        'txtFileTracCustName
        '
        Me.txtFileTracCustName.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileTracCustName.Location = New System.Drawing.Point(160, 72)
        Me.txtFileTracCustName.MaxLength = 50
        Me.txtFileTracCustName.Name = "txtFileTracCustName"
        Me.txtFileTracCustName.ReadOnly = True
        Me.txtFileTracCustName.Size = New System.Drawing.Size(332, 21)
        Me.txtFileTracCustName.TabIndex = 2
        Me.txtFileTracCustName.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(10, 75)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(146, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "FileTrac Customer Name"
        '
        'btnMap
        '
        Me.btnMap.Location = New System.Drawing.Point(135, 173)
        Me.btnMap.Name = "btnMap"
        Me.btnMap.Size = New System.Drawing.Size(75, 23)
        Me.btnMap.TabIndex = 9
        Me.btnMap.Text = "&Map"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(10, 108)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(149, 15)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Filter QB Customer Name"
        '
        'txtMatchCriteria
        '
        Me.txtMatchCriteria.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMatchCriteria.Location = New System.Drawing.Point(245, 105)
        Me.txtMatchCriteria.MaxLength = 50
        Me.txtMatchCriteria.Name = "txtMatchCriteria"
        Me.txtMatchCriteria.Size = New System.Drawing.Size(215, 21)
        Me.txtMatchCriteria.TabIndex = 5
        '
        'cmbMatchCriteria
        '
        Me.cmbMatchCriteria.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMatchCriteria.FormattingEnabled = True
        Me.cmbMatchCriteria.Location = New System.Drawing.Point(160, 105)
        Me.cmbMatchCriteria.Name = "cmbMatchCriteria"
        Me.cmbMatchCriteria.Size = New System.Drawing.Size(82, 21)
        Me.cmbMatchCriteria.TabIndex = 4
        '
        'btnGetCustomers
        '
        Me.btnGetCustomers.Location = New System.Drawing.Point(461, 104)
        Me.btnGetCustomers.Name = "btnGetCustomers"
        Me.btnGetCustomers.Size = New System.Drawing.Size(31, 23)
        Me.btnGetCustomers.TabIndex = 6
        Me.btnGetCustomers.Text = "Go"
        Me.btnGetCustomers.UseVisualStyleBackColor = True
        '
        'frmCustMapping
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(506, 208)
        Me.Controls.Add(Me.btnGetCustomers)
        Me.Controls.Add(Me.cmbMatchCriteria)
        Me.Controls.Add(Me.txtMatchCriteria)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnMap)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnAddNew)
        Me.Controls.Add(Me.cmbQBCustName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtFileTracCustName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lbl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCustMapping"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Customer Details"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbl As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnAddNew As System.Windows.Forms.Button
    Friend WithEvents cmbQBCustName As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtFileTracCustName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnMap As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtMatchCriteria As System.Windows.Forms.TextBox
    Friend WithEvents cmbMatchCriteria As System.Windows.Forms.ComboBox
    Friend WithEvents btnGetCustomers As System.Windows.Forms.Button
End Class
