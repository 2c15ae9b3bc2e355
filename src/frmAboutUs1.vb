''' <summary>
''' Shows the running program's version from Application.ProductVersion and closes when OK is
''' pressed.
''' </summary>
Public Class frmAboutUs1
    Private Sub frmAboutUs1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Label2.Text = "Version " & Application.ProductVersion
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Me.Close()
    End Sub
End Class
