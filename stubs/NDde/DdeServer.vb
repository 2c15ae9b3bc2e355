' Stand-in for the NDde library's server side (Windows DDE is not here, and the registry does not
' serve NDde). Conversations run inside this process: a DdeClient finds a registered DdeServer by its
' service name and calls it directly.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Threading

Namespace NDde.Server

    Public Class DdeConversation
        Private Shared lastHandle As Integer

        Friend ReadOnly Server As DdeServer
        Public ReadOnly Property Service As String
        Public ReadOnly Property Topic As String
        Public ReadOnly Property Handle As IntPtr

        Friend Sub New(server As DdeServer, topic As String)
            Me.Server = server
            Me.Service = server.Service
            Me.Topic = topic
            ' Handle here counts up from 1 within the process instead of being a DDEML
            ' conversation handle from Windows.
            Me.Handle = New IntPtr(Interlocked.Increment(lastHandle))
        End Sub
    End Class

    ''' <summary>Runs calls on the thread that created the server, through its message loop.</summary>
    Friend Class DdeContext
        Implements ISynchronizeInvoke

        Private ReadOnly owner As Thread = Thread.CurrentThread
        Private ReadOnly messageLoop As SynchronizationContext = SynchronizationContext.Current

        Public ReadOnly Property InvokeRequired As Boolean Implements ISynchronizeInvoke.InvokeRequired
            Get
                Return messageLoop IsNot Nothing AndAlso Thread.CurrentThread IsNot owner
            End Get
        End Property

        ''' <summary>
        ''' Here BeginInvoke posts without waiting and returns Nothing, and EndInvoke returns
        ''' Nothing, unlike an ISynchronizeInvoke that gives an IAsyncResult whose EndInvoke yields
        ''' the call's result.
        ''' </summary>
        Public Function BeginInvoke(method As [Delegate], args() As Object) As IAsyncResult Implements ISynchronizeInvoke.BeginInvoke
            messageLoop.Post(Sub(state) method.DynamicInvoke(args), Nothing)
            Return Nothing
        End Function

        Public Function EndInvoke(result As IAsyncResult) As Object Implements ISynchronizeInvoke.EndInvoke
            Return Nothing
        End Function

        Public Function Invoke(method As [Delegate], args() As Object) As Object Implements ISynchronizeInvoke.Invoke
            Dim value As Object = Nothing
            If InvokeRequired Then
                messageLoop.Send(Sub(state) value = method.DynamicInvoke(args), Nothing)
            Else
                value = method.DynamicInvoke(args)
            End If
            Return value
        End Function
    End Class

    Public MustInherit Class DdeServer

        Public Enum ExecuteResult
            Processed
            NotProcessed
        End Enum

        Public Enum PokeResult
            Processed
            NotProcessed
        End Enum

        Public Class RequestResult
            Public Shared ReadOnly NotProcessed As New RequestResult(Nothing)
            Public ReadOnly Property Data As Byte()

            Public Sub New(data() As Byte)
                Me.Data = data
            End Sub
        End Class

        Friend Class AdviseLoop
            Public Conversation As DdeConversation
            Public Item As String
            Public Format As Integer
            Public Client As NDde.Client.DdeClient
        End Class

        ''' <summary>Registered servers, newest first: a client connects to the newest that accepts.</summary>
        Friend Shared ReadOnly Registered As New List(Of DdeServer)
        Private ReadOnly loops As New List(Of AdviseLoop)

        Public ReadOnly Property Service As String
        Public ReadOnly Property Context As ISynchronizeInvoke = New DdeContext()

        Public Sub New(service As String)
            Me.Service = service
        End Sub

        ''' <summary>
        ''' Register here only adds the server to an in-process list, newest first; NDde registers
        ''' the service name with Windows DDE so that other processes can connect.
        ''' </summary>
        Public Overridable Sub Register()
            SyncLock Registered
                If Not Registered.Contains(Me) Then Registered.Insert(0, Me)
            End SyncLock
        End Sub

        Public Overridable Sub Unregister()
            SyncLock Registered
                Registered.Remove(Me)
            End SyncLock
        End Sub

        Friend ReadOnly Property IsRegistered As Boolean
            Get
                SyncLock Registered
                    Return Registered.Contains(Me)
                End SyncLock
            End Get
        End Property

        ''' <summary>
        ''' Sends fresh data to every advise loop on the topic and item; "*" matches all of them.
        ''' </summary>
        Public Sub Advise(topic As String, item As String)
            Dim matching As New List(Of AdviseLoop)
            SyncLock loops
                For Each adviseLoop In loops
                    If (topic = "*" OrElse String.Equals(topic, adviseLoop.Conversation.Topic, StringComparison.OrdinalIgnoreCase)) AndAlso
                       (item = "*" OrElse String.Equals(item, adviseLoop.Item, StringComparison.OrdinalIgnoreCase)) Then
                        matching.Add(adviseLoop)
                    End If
                Next
            End SyncLock
            For Each adviseLoop In matching
                Dim data = OnAdvise(adviseLoop.Conversation.Topic, adviseLoop.Item, adviseLoop.Format)
                If data IsNot Nothing Then adviseLoop.Client.RaiseAdvise(adviseLoop.Item, data)
            Next
        End Sub

        Friend Function Connect(topic As String) As DdeConversation
            If Not OnBeforeConnect(topic) Then Return Nothing
            Dim conversation As New DdeConversation(Me, topic)
            OnAfterConnect(conversation)
            Return conversation
        End Function

        Friend Function StartAdvise(conversation As DdeConversation, item As String, format As Integer, client As NDde.Client.DdeClient) As Boolean
            If Not OnStartAdvise(conversation, item, format) Then Return False
            SyncLock loops
                loops.Add(New AdviseLoop With {.Conversation = conversation, .Item = item, .Format = format, .Client = client})
            End SyncLock
            Return True
        End Function

        Friend Function Poke(conversation As DdeConversation, item As String, data() As Byte, format As Integer) As PokeResult
            Return OnPoke(conversation, item, data, format)
        End Function

        Friend Function Request(conversation As DdeConversation, item As String, format As Integer) As RequestResult
            Return OnRequest(conversation, item, format)
        End Function

        Protected Overridable Function OnBeforeConnect(topic As String) As Boolean
            Return True
        End Function

        Protected Overridable Sub OnAfterConnect(conversation As DdeConversation)
        End Sub

        ''' <summary>
        ''' Nothing in this stub calls OnDisconnect, OnStopAdvise or OnExecute; NDde calls them when
        ''' a client disconnects, stops an advise loop or sends an Execute command.
        ''' </summary>
        Protected Overridable Sub OnDisconnect(conversation As DdeConversation)
        End Sub

        Protected Overridable Function OnStartAdvise(conversation As DdeConversation, item As String, format As Integer) As Boolean
            Return True
        End Function

        Protected Overridable Sub OnStopAdvise(conversation As DdeConversation, item As String)
        End Sub

        Protected Overridable Function OnExecute(conversation As DdeConversation, command As String) As ExecuteResult
            Return ExecuteResult.NotProcessed
        End Function

        Protected Overridable Function OnPoke(conversation As DdeConversation, item As String, data() As Byte, format As Integer) As PokeResult
            Return PokeResult.NotProcessed
        End Function

        Protected Overridable Function OnRequest(conversation As DdeConversation, item As String, format As Integer) As RequestResult
            Return RequestResult.NotProcessed
        End Function

        Protected Overridable Function OnAdvise(topic As String, item As String, format As Integer) As Byte()
            Return Nothing
        End Function
    End Class
End Namespace
