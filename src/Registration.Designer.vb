<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Registration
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Registration))
        Me.LabelRegName = New System.Windows.Forms.Label()
        Me.LabelRegCompany = New System.Windows.Forms.Label()
        Me.LabelRegCode = New System.Windows.Forms.Label()
        Me.RegNameTextBox = New System.Windows.Forms.TextBox()
        Me.RegCompanyTextBox = New System.Windows.Forms.TextBox()
        Me.RegCodeTextBox = New System.Windows.Forms.TextBox()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelRegName
        '
        Me.LabelRegName.AutoSize = True
        Me.LabelRegName.Location = New System.Drawing.Point(15, 16)
        Me.LabelRegName.Name = "LabelRegName"
        Me.LabelRegName.Size = New System.Drawing.Size(35, 13)
        Me.LabelRegName.TabIndex = 0
        Me.LabelRegName.Text = "Name"
        '
        'LabelRegCompany
        '
        Me.LabelRegCompany.AutoSize = True
        Me.LabelRegCompany.Location = New System.Drawing.Point(15, 42)
        Me.LabelRegCompany.Name = "LabelRegCompany"
        Me.LabelRegCompany.Size = New System.Drawing.Size(51, 13)
        Me.LabelRegCompany.TabIndex = 1
        Me.LabelRegCompany.Text = "Company"
        '
        'LabelRegCode
        '
        Me.LabelRegCode.AutoSize = True
        Me.LabelRegCode.Location = New System.Drawing.Point(15, 68)
        Me.LabelRegCode.Name = "LabelRegCode"
        Me.LabelRegCode.Size = New System.Drawing.Size(91, 13)
        Me.LabelRegCode.TabIndex = 2
        Me.LabelRegCode.Text = "Registration Code"
        '
        'RegNameTextBox
        '
        Me.RegNameTextBox.Location = New System.Drawing.Point(77, 13)
        Me.RegNameTextBox.Name = "RegNameTextBox"
        Me.RegNameTextBox.Size = New System.Drawing.Size(135, 20)
        Me.RegNameTextBox.TabIndex = 3
        '
        'RegCompanyTextBox
        '
        Me.RegCompanyTextBox.Location = New System.Drawing.Point(77, 39)
        Me.RegCompanyTextBox.Name = "RegCompanyTextBox"
        Me.RegCompanyTextBox.Size = New System.Drawing.Size(135, 20)
        Me.RegCompanyTextBox.TabIndex = 4
        '
        'RegCodeTextBox
        '
        Me.RegCodeTextBox.Location = New System.Drawing.Point(112, 65)
        Me.RegCodeTextBox.Name = "RegCodeTextBox"
        Me.RegCodeTextBox.Size = New System.Drawing.Size(100, 20)
        Me.RegCodeTextBox.TabIndex = 5
        '
        'OKButton
        '
        Me.OKButton.BackColor = System.Drawing.SystemColors.Control
        Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.OKButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKButton.Location = New System.Drawing.Point(41, 89)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKButton.Size = New System.Drawing.Size(65, 33)
        Me.OKButton.TabIndex = 6
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = False
        '
        'CancelButton
        '
        Me.CancelButton.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelButton.Location = New System.Drawing.Point(112, 89)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelButton.Size = New System.Drawing.Size(65, 33)
        Me.CancelButton.TabIndex = 7
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = False
        '
        'Registration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange
        Me.ClientSize = New System.Drawing.Size(224, 132)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.RegCodeTextBox)
        Me.Controls.Add(Me.RegCompanyTextBox)
        Me.Controls.Add(Me.RegNameTextBox)
        Me.Controls.Add(Me.LabelRegCode)
        Me.Controls.Add(Me.LabelRegCompany)
        Me.Controls.Add(Me.LabelRegName)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(240, 168)
        Me.MinimumSize = New System.Drawing.Size(240, 168)
        Me.Name = "Registration"
        Me.Text = "Registration"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelRegName As System.Windows.Forms.Label
    Friend WithEvents LabelRegCompany As System.Windows.Forms.Label
    Friend WithEvents LabelRegCode As System.Windows.Forms.Label
    Friend WithEvents RegNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RegCompanyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RegCodeTextBox As System.Windows.Forms.TextBox
    Public WithEvents OKButton As System.Windows.Forms.Button
    Public WithEvents CancelButton As System.Windows.Forms.Button

End Class
