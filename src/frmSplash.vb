''' <summary>
''' On the first timer tick, opens the main frmOdinExtract form if the dialog reports a registered
''' user, otherwise shows that dialog. It then disables the timer and hides the splash.
''' </summary>
Public NotInheritable Class frmSplash
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dia = New Dialog

        isRegisteredUser = False
        If Dia.AxActiveLock1.RegisteredUser = True Then
            ObjMain = New frmOdinExtract
            isRegisteredUser = True
            ObjMain.Show()
        Else
            Dia.Show()
        End If
        Timer1.Enabled = False
        Me.Hide()
    End Sub
End Class
