''' <summary>
''' Lets the user choose one of two modes and a title, and stores both in the common
''' application-data registry so the choice is kept between runs. On load it restores the saved
''' mode, falling back to the Diet option when the value is absent, unknown or unreadable.
''' Confirming sets the shared W_PARA and Title, then closes.
''' </summary>
Public Class frmSelectOdin

    Dim whichOdin As String
    Private Sub cmdok_Click(sender As Object, e As EventArgs) Handles cmdok.Click
        If rbdiet.Checked = True Then
            W_PARA = 33259
            whichOdin = "Diet"
        Else
            W_PARA = 33442
            whichOdin = "Client"
        End If
        Title = txttitle.Text
        Application.CommonAppDataRegistry.SetValue("Odin", whichOdin)
        Application.CommonAppDataRegistry.SetValue("Title", txttitle.Text)
        Me.Close()
    End Sub

    Private Sub frmSelectOdin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            whichOdin = Application.CommonAppDataRegistry.GetValue("Odin")
            txttitle.Text = Application.CommonAppDataRegistry.GetValue("Title")
            If whichOdin = "Diet" Then
                rbdiet.Checked = True
            ElseIf whichOdin = "Client" Then
                rbclient.Checked = True
            Else
                rbdiet.Checked = True
            End If
        Catch ex As Exception
            rbdiet.Checked = True
        End Try
    End Sub
End Class
