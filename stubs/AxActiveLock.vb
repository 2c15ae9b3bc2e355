' Stand-in for the ActiveLock licence control (an ActiveX control; there is no COM here).
' It never reports a registered copy: no key, setting or call makes RegisteredUser True.
Public Class AxActiveLock
    Inherits System.Windows.Forms.Control

    Public ReadOnly Property RegisteredUser As Boolean
        Get
            Return False
        End Get
    End Property
End Class
