''' <summary>
''' Captures a password into the shared PasswordStock, which is cleared on load and set only by OK,
''' so Cancel leaves it empty.
''' </summary>
Public Class Password

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Me.Close()
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        PasswordStock = PasswordTextBox.Text

        Me.Close()
    End Sub

    Private Sub Password_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PasswordTextBox.Text = ""
        PasswordStock = ""
        PasswordTextBox.Select()
    End Sub

End Class
