''' <summary>
''' Edits the registration name, company and code stored on Main: activating the form loads them
''' into the text boxes, and OK writes them back and rechecks registration before hiding.
''' </summary>
Public Class Registration

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Main.RegName = RegNameTextBox.Text
        Main.RegCompany = RegCompanyTextBox.Text
        Main.RegCode = RegCodeTextBox.Text
        ' Runs only after all three values are stored, so the check and the About refresh see the
        ' new entries.
        Main.Check_Reg(True)
        About.UpdateText()
        Me.Visible = False

    End Sub

    Private Sub Registration_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        RegNameTextBox.Text = Main.RegName
        RegCompanyTextBox.Text = Main.RegCompany
        RegCodeTextBox.Text = Main.RegCode
    End Sub

    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        ' Typed text is not saved here; the next activation overwrites the boxes with Main's
        ' values.
        Me.Visible = False
    End Sub

    Private Sub Registration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
