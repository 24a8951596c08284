Partial Class Print
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents PrintDateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PrintTitleTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LabelPrintDate As System.Windows.Forms.Label
    Friend WithEvents LabelPrintTitle As System.Windows.Forms.Label
    Friend WithEvents PrintCompanyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PrintUserTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LabelPrintCompany As System.Windows.Forms.Label
    Friend WithEvents LabelPrintUser As System.Windows.Forms.Label
    Friend WithEvents LabelPrintHeader As System.Windows.Forms.Label
    Friend WithEvents PrintDocument1 As MonoPrintDocument
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnPreview As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.Container

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Print))
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.PrintDocument1 = New MonoPrintDocument()
        Me.btnPreview = New System.Windows.Forms.Button()
        Me.PrintDateTextBox = New System.Windows.Forms.TextBox()
        Me.PrintTitleTextBox = New System.Windows.Forms.TextBox()
        Me.LabelPrintDate = New System.Windows.Forms.Label()
        Me.LabelPrintTitle = New System.Windows.Forms.Label()
        Me.PrintCompanyTextBox = New System.Windows.Forms.TextBox()
        Me.PrintUserTextBox = New System.Windows.Forms.TextBox()
        Me.LabelPrintCompany = New System.Windows.Forms.Label()
        Me.LabelPrintUser = New System.Windows.Forms.Label()
        Me.LabelPrintHeader = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(32, 144)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(80, 28)
        Me.btnPrint.TabIndex = 0
        Me.btnPrint.Text = "Print"
        '
        'PrintDocument1
        '
        '
        'btnPreview
        '
        Me.btnPreview.Location = New System.Drawing.Point(118, 144)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(80, 28)
        Me.btnPreview.TabIndex = 2
        Me.btnPreview.Text = "Print Preview"
        '
        'PrintDateTextBox
        '
        Me.PrintDateTextBox.Location = New System.Drawing.Point(66, 109)
        Me.PrintDateTextBox.Name = "PrintDateTextBox"
        Me.PrintDateTextBox.Size = New System.Drawing.Size(145, 20)
        Me.PrintDateTextBox.TabIndex = 8
        '
        'PrintTitleTextBox
        '
        Me.PrintTitleTextBox.Location = New System.Drawing.Point(66, 31)
        Me.PrintTitleTextBox.Name = "PrintTitleTextBox"
        Me.PrintTitleTextBox.Size = New System.Drawing.Size(145, 20)
        Me.PrintTitleTextBox.TabIndex = 7
        '
        'LabelPrintDate
        '
        Me.LabelPrintDate.AutoSize = True
        Me.LabelPrintDate.Location = New System.Drawing.Point(14, 112)
        Me.LabelPrintDate.Name = "LabelPrintDate"
        Me.LabelPrintDate.Size = New System.Drawing.Size(33, 13)
        Me.LabelPrintDate.TabIndex = 6
        Me.LabelPrintDate.Text = "Date:"
        '
        'LabelPrintTitle
        '
        Me.LabelPrintTitle.AutoSize = True
        Me.LabelPrintTitle.Location = New System.Drawing.Point(14, 34)
        Me.LabelPrintTitle.Name = "LabelPrintTitle"
        Me.LabelPrintTitle.Size = New System.Drawing.Size(30, 13)
        Me.LabelPrintTitle.TabIndex = 5
        Me.LabelPrintTitle.Text = "Title:"
        '
        'PrintCompanyTextBox
        '
        Me.PrintCompanyTextBox.Location = New System.Drawing.Point(66, 83)
        Me.PrintCompanyTextBox.Name = "PrintCompanyTextBox"
        Me.PrintCompanyTextBox.Size = New System.Drawing.Size(145, 20)
        Me.PrintCompanyTextBox.TabIndex = 12
        '
        'PrintUserTextBox
        '
        Me.PrintUserTextBox.Location = New System.Drawing.Point(66, 57)
        Me.PrintUserTextBox.Name = "PrintUserTextBox"
        Me.PrintUserTextBox.Size = New System.Drawing.Size(145, 20)
        Me.PrintUserTextBox.TabIndex = 11
        '
        'LabelPrintCompany
        '
        Me.LabelPrintCompany.AutoSize = True
        Me.LabelPrintCompany.Location = New System.Drawing.Point(14, 86)
        Me.LabelPrintCompany.Name = "LabelPrintCompany"
        Me.LabelPrintCompany.Size = New System.Drawing.Size(54, 13)
        Me.LabelPrintCompany.TabIndex = 10
        Me.LabelPrintCompany.Text = "Company:"
        '
        'LabelPrintUser
        '
        Me.LabelPrintUser.AutoSize = True
        Me.LabelPrintUser.Location = New System.Drawing.Point(14, 60)
        Me.LabelPrintUser.Name = "LabelPrintUser"
        Me.LabelPrintUser.Size = New System.Drawing.Size(32, 13)
        Me.LabelPrintUser.TabIndex = 9
        Me.LabelPrintUser.Text = "User:"
        '
        'LabelPrintHeader
        '
        Me.LabelPrintHeader.AutoSize = True
        Me.LabelPrintHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPrintHeader.Location = New System.Drawing.Point(14, 9)
        Me.LabelPrintHeader.Name = "LabelPrintHeader"
        Me.LabelPrintHeader.Size = New System.Drawing.Size(165, 15)
        Me.LabelPrintHeader.TabIndex = 13
        Me.LabelPrintHeader.Text = "Print Header Information"
        '
        'Print
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(232, 184)
        Me.Controls.Add(Me.LabelPrintHeader)
        Me.Controls.Add(Me.PrintCompanyTextBox)
        Me.Controls.Add(Me.PrintUserTextBox)
        Me.Controls.Add(Me.LabelPrintCompany)
        Me.Controls.Add(Me.LabelPrintUser)
        Me.Controls.Add(Me.PrintDateTextBox)
        Me.Controls.Add(Me.PrintTitleTextBox)
        Me.Controls.Add(Me.LabelPrintDate)
        Me.Controls.Add(Me.LabelPrintTitle)
        Me.Controls.Add(Me.btnPreview)
        Me.Controls.Add(Me.btnPrint)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Print"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Print"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
