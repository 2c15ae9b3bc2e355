''' <summary>Opened from the main window's Unregister menu; says what the licence control reports.</summary>
Public Class Dialog2
    Private Sub Dialog2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Label1.Text = If(AxActiveLock1.RegisteredUser, "This copy is registered.", "This copy is not registered.")
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Me.Close()
    End Sub

    Private Sub Dialog2_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' The menu hid the main window.
        ObjMain.Show()
    End Sub
End Class
