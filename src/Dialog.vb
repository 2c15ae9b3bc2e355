''' <summary>Opened by the splash when the licence control does not report a registered copy.</summary>
Public Class Dialog
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Me.Close()
    End Sub

    Private Sub Dialog_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        AfterClose()
    End Sub

    ''' <summary>The hidden splash is the main form, so nothing else would end the program.</summary>
    Protected Overridable Sub AfterClose()
        Application.Exit()
    End Sub
End Class
