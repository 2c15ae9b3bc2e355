''' <summary>
''' Opened from the main window's Register menu: Dialog's layout, saying what the licence control
''' reports, and bringing the main window back when it closes.
''' </summary>
Public Class Dialog1
    Inherits Dialog

    Public Sub New()
        Text = "Register - Odin To Excel"
    End Sub

    Private Sub Dialog1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Label1.Text = If(AxActiveLock1.RegisteredUser, "This copy is registered.", "This copy is not registered.")
    End Sub

    ''' <summary>The menu hid the main window.</summary>
    Protected Overrides Sub AfterClose()
        ObjMain.Show()
    End Sub
End Class
