' Stand-in for the NDde library's client side: talks to a DdeServer registered in this process.
Imports System.ComponentModel
Imports NDde.Server

Namespace NDde.Client

    Public Class DdeAdviseEventArgs
        Inherits EventArgs
        Public ReadOnly Property Item As String
        Public ReadOnly Property Data As Byte()

        Friend Sub New(item As String, data() As Byte)
            Me.Item = item
            Me.Data = data
        End Sub
    End Class

    Public Class DdeClient
        Private ReadOnly service As String
        Private ReadOnly topic As String
        Private ReadOnly synchronizingObject As ISynchronizeInvoke
        Private conversation As DdeConversation

        Public Event Advise As EventHandler(Of DdeAdviseEventArgs)

        Public Sub New(service As String, topic As String, synchronizingObject As ISynchronizeInvoke)
            Me.service = service
            Me.topic = topic
            Me.synchronizingObject = synchronizingObject
        End Sub

        ''' <summary>Connects to the newest registered server of the service that accepts the topic.</summary>
        Public Sub Connect()
            Dim servers As DdeServer()
            SyncLock DdeServer.Registered
                servers = DdeServer.Registered.ToArray()
            End SyncLock
            For Each candidate In servers
                If String.Equals(candidate.Service, service, StringComparison.OrdinalIgnoreCase) Then
                    conversation = candidate.Connect(topic)
                    If conversation IsNot Nothing Then Return
                End If
            Next
            ' Here a failed connect throws InvalidOperationException, where NDde's DdeClient
            ' throws DdeException.
            Throw New InvalidOperationException("The client failed to connect to " & service & "|" & topic & ".")
        End Sub

        Private Function Connected() As DdeConversation
            If conversation Is Nothing OrElse Not conversation.Server.IsRegistered Then
                Throw New InvalidOperationException("The client is not connected.")
            End If
            Return conversation
        End Function

        ''' <summary>
        ''' This stub ignores timeout and hot; NDde waits at most timeout milliseconds, and when hot
        ''' is False it raises Advise without the data.
        ''' </summary>
        Public Sub StartAdvise(item As String, format As Integer, hot As Boolean, timeout As Integer)
            Dim current = Connected()
            If Not current.Server.StartAdvise(current, item, format, Me) Then
                Throw New InvalidOperationException("The client failed to start advising " & item & ".")
            End If
        End Sub

        ''' <summary>Sends text as CF_TEXT (format 1), ending in NUL.</summary>
        Public Sub Poke(item As String, data As String, timeout As Integer)
            Dim current = Connected()
            Dim bytes = Text.Encoding.ASCII.GetBytes(data & ChrW(0))
            If current.Server.Poke(current, item, bytes, 1) <> DdeServer.PokeResult.Processed Then
                Throw New InvalidOperationException("The client failed to poke " & item & ".")
            End If
        End Sub

        ''' <summary>
        ''' A failed request throws InvalidOperationException here, where NDde throws DdeException,
        ''' and the timeout is ignored.
        ''' </summary>
        Public Function Request(item As String, format As Integer, timeout As Integer) As Byte()
            Dim current = Connected()
            Dim result = current.Server.Request(current, item, format)
            If result.Data Is Nothing Then
                Throw New InvalidOperationException("The client failed to request " & item & ".")
            End If
            Return result.Data
        End Function

        Friend Sub RaiseAdvise(item As String, data() As Byte)
            Dim args As New DdeAdviseEventArgs(item, data)
            If synchronizingObject IsNot Nothing AndAlso synchronizingObject.InvokeRequired Then
                synchronizingObject.Invoke(New Action(Sub() RaiseEvent Advise(Me, args)), Nothing)
            Else
                RaiseEvent Advise(Me, args)
            End If
        End Sub
    End Class
End Namespace
