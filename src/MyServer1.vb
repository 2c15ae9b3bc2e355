' Publishes cells of the main form's grid over DDE, where a client names a grid column as the
' topic and a first-column row key as the item. OnRequest answers one-off reads and OnAdvise feeds
' hot links, both with the same case-insensitive row scan, and both reply only for format 1 with
' null-terminated ASCII text. A one-second timer, started by Register and stopped by Unregister,
' calls Advise so that advise clients get the current cell value again each second. Connections,
' executes and pokes are accepted and only logged.
Imports NDde.Server
Imports System.Timers

Public Class MyServer1
    Inherits DdeServer
    ''' <summary>
    ''' The grid is read from ObjMain in the constructor, so ObjMain must already exist when the
    ''' server is created.
    ''' </summary>
    Public WithEvents dgvodin As DataGridView
    Private WithEvents theTimer As System.Timers.Timer

    Public Sub New(ByVal service As String)
        MyBase.New(service)

        dgvodin = ObjMain.dgvodin
        Me.theTimer = New System.Timers.Timer()

        Me.theTimer.Interval = 1000
        ' Raises Elapsed on the DDE context's thread, so Advise runs on the thread NDde uses for
        ' this server.
        Me.theTimer.SynchronizingObject = Me.Context
    End Sub

    Private Sub theTimer_Elapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs) Handles theTimer.Elapsed
        Try
            ' The wildcards ask NDde to update every active advise loop, and each loop calls
            ' OnAdvise for fresh data.
            Me.Advise("*", "*")


        Catch ex As Exception

        End Try
    End Sub

    Public Overrides Sub Register()
        Try
            MyBase.Register()
            ' The timer starts only after registration succeeds. If registration throws, the
            ' message box is shown and no updates are scheduled.
            Me.theTimer.Start()
        Catch ex As Exception
            MsgBox(ex.Message + ex.StackTrace)
        End Try
    End Sub

    Public Overrides Sub Unregister()
        ' Stopping the timer first keeps a late tick from calling Advise on a server that is no
        ' longer registered.
        Me.theTimer.Stop()
        MyBase.Unregister()
    End Sub

    Protected Overrides Function OnBeforeConnect(ByVal topic As String) As Boolean
        ' Accept all connection requests.
        Console.WriteLine("OnBeforeConnect:".PadRight(16) + " Service='" + Me.Service + "'" + " Topic='" + topic + "'")
        Return True
    End Function

    Protected Overrides Sub OnAfterConnect(ByVal conversation As DdeConversation)
        Console.WriteLine("OnAfterConnect:".PadRight(16) + " Service='" + conversation.Service + "' Topic='" + conversation.Topic + "' Handle=" + conversation.Handle.ToString())
    End Sub

    Protected Overrides Sub OnDisconnect(ByVal conversation As DdeConversation)
        Console.WriteLine("OnDisconnect:".PadRight(16) + " Service='" + conversation.Service + "' Topic='" + conversation.Topic + "' Handle=" + conversation.Handle.ToString())
    End Sub

    Protected Overrides Function OnStartAdvise(ByVal conversation As DdeConversation, ByVal item As String, ByVal format As Integer) As Boolean
        Console.WriteLine("OnStartAdvise:".PadRight(16) + " Service='" + conversation.Service + "' Topic='" + conversation.Topic + "' Handle=" + conversation.Handle.ToString() + " Item='" + item + "' Format=" + format.ToString())
        ' Only format 1 (CF_TEXT) gets an advise loop, which matches the text-only replies from
        ' OnAdvise.
        Return (format = 1)
    End Function

    Protected Overrides Sub OnStopAdvise(ByVal conversation As DdeConversation, ByVal item As String)
        Console.WriteLine("OnStopAdvise:".PadRight(16) + " Service='" + conversation.Service + "' Topic='" + conversation.Topic + "' Handle=" + conversation.Handle.ToString() + " Item='" + item + "'")
    End Sub


    Protected Overrides Function OnExecute(ByVal conversation As DdeConversation, ByVal command As String) As DdeServer.ExecuteResult
        Console.WriteLine("OnExecute:".PadRight(16) + " Service='" + conversation.Service + "' Topic='" + conversation.Topic + "' Handle=" + conversation.Handle.ToString() + " Command='" + command + "'")
        Return DdeServer.ExecuteResult.Processed
    End Function

    Protected Overrides Function OnPoke(ByVal conversation As DdeConversation, ByVal item As String, ByVal data() As Byte, ByVal format As Integer) As PokeResult
        Console.WriteLine("OnPoke:".PadRight(16) + " Service='" + conversation.Service + "' Topic='" + conversation.Topic + "' Handle=" + conversation.Handle.ToString() + " Item='" + item + "' Data=" + data.Length.ToString() + " Format=" + format.ToString())
        Return PokeResult.Processed
    End Function

    Protected Overrides Function OnRequest(ByVal conversation As DdeConversation, ByVal item As String, ByVal format As Integer) As DdeServer.RequestResult
        Console.WriteLine("OnRequest:".PadRight(16) + " Service='" + conversation.Service + "' Topic='" + conversation.Topic + "' Handle=" + conversation.Handle.ToString() + " Item='" + item + "' Format=" + format.ToString())

        Try
            Dim value As String = ""

            For i As Integer = 0 To dgvodin.Rows.Count - 1
                ' The first column is compared to the item ignoring case, and the first matching
                ' row wins. For example, item "ABC" matches a row keyed "abc", and the cell under
                ' the column named by the topic becomes the value.
                If LCase(dgvodin.Rows(i).Cells(0).Value) = item.ToLower Then
                    value = dgvodin.Rows(i).Cells(conversation.Topic).Value
                    Exit For
                End If

            Next

            If format = 1 Then
                ' If no row matched, the value stays empty, so the reply is just the single
                ' terminating zero byte.
                Return New DdeServer.RequestResult(System.Text.Encoding.ASCII.GetBytes(value & Convert.ToChar(0)))

            End If
        Catch ex As Exception
        End Try
        ' Reached for any non-text format, or when the lookup throws, for example when the topic
        ' names no grid column.
        Return DdeServer.RequestResult.NotProcessed

    End Function

    Protected Overrides Function OnAdvise(ByVal topic As String, ByVal item As String, ByVal format As Integer) As Byte()
        Console.WriteLine("OnAdvise:".PadRight(16) + " Service='" + Me.Service + "' Topic='" + topic + "' Item='" + item + "' Format=" + format.ToString())

        Try
            Dim value As String = ""

            For i As Integer = 0 To dgvodin.Rows.Count - 1
                If LCase(dgvodin.Rows(i).Cells(0).Value) = item.ToLower Then
                    ' Same lookup as in OnRequest, except that the topic arrives as a string
                    ' rather than through a conversation.
                    value = dgvodin.Rows(i).Cells(topic).Value
                    Exit For
                End If

            Next

            If (format = 1) Then
                Return System.Text.Encoding.ASCII.GetBytes(value & Convert.ToChar(0))
            End If
        Catch ex As Exception

        End Try
        ' Returned for non-text formats or when the lookup throws.
        Return Nothing
    End Function

End Class
