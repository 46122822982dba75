Public Class F_About

    Private Sub F_About_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblProductName.Text = Application.ProductName
        lblVersion.Text = "Ver. " & Version()
    End Sub

End Class
