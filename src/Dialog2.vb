''' <summary>
''' Opened from the main window's Unregister menu after its question; like Dialog1, it says what the
''' licence control reports and brings the main window back when it closes.
''' </summary>
Public Class Dialog2
    Inherits Dialog1

    Public Sub New()
        Text = "Unregister - Odin To Excel"
    End Sub
End Class
