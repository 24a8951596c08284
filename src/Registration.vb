''' <summary>
''' Dialog that exchanges registration name, company and code with Main's fields, then has Main
''' check them and About refresh.
''' </summary>
Public Class Registration
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Main.RegName = RegNameTextBox.Text
        Main.RegCompany = RegCompanyTextBox.Text
        Main.RegCode = RegCodeTextBox.Text
        ' Runs after all three fields are stored, so it checks the new entries.
        Main.Check_Reg(True)
        About.UpdateText()
        Me.Visible = False
    End Sub
    Private Sub Registration_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Refilled on each activation, so cancelled edits give way to the stored values the next
        ' time the form is shown.
        RegNameTextBox.Text = Main.RegName
        RegCompanyTextBox.Text = Main.RegCompany
        RegCodeTextBox.Text = Main.RegCode
    End Sub
    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        Me.Visible = False
    End Sub
    Private Sub Registration_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
