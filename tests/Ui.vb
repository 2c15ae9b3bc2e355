Imports System.Data.SQLite
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Drives the program's forms in the test's own thread.</summary>
Module Ui
    Sub New()
        ' An error in a form's handler fails the test instead of opening Mono's error dialog.
        Application.SetUnhandledExceptionMode(UnhandledExceptionMode.ThrowException)
    End Sub

    ''' <summary>Pumps the message loop until the condition holds or the seconds pass.</summary>
    Function WaitFor(condition As Func(Of Boolean), Optional seconds As Double = 5) As Boolean
        Dim deadline = DateTime.Now.AddSeconds(seconds)
        Do
            Application.DoEvents()
            If condition() Then Return True
            Threading.Thread.Sleep(20)
        Loop While DateTime.Now < deadline
        Return False
    End Function

    ''' <summary>Answers the next message box with the button; the function returned gives its text.</summary>
    Function AnswerMessageBox(answer As String) As Func(Of String)
        Dim text As String = Nothing
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                Dim box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                If box Is Nothing Then Return
                timer.Stop()
                text = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)
                box.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = answer).PerformClick()
            End Sub
        timer.Start()
        Return Function() text
    End Function

    ''' <summary>Saves the settings that the main window reads; Nothing removes one.</summary>
    Sub SaveSettings(odin As String, title As String, delay As String)
        Dim values = {"Odin", odin, "Title", title, "Delay", delay}
        For i = 0 To 4 Step 2
            If values(i + 1) Is Nothing Then
                Application.CommonAppDataRegistry.DeleteValue(values(i), False)
            Else
                Application.CommonAppDataRegistry.SetValue(values(i), values(i + 1))
            End If
        Next
    End Sub

    ''' <summary>Opens the main window as the splash does for a registered copy.</summary>
    Function OpenMain() As frmOdinExtract
        CloseForms()
        ObjMain = New frmOdinExtract
        ObjMain.Show()
        Return ObjMain
    End Function

    ''' <summary>Runs SQL on the program's database, with @item as its one parameter.</summary>
    Function Query(sql As String, Optional item As String = "") As Object
        Using command As New SQLiteCommand(sql, scon)
            command.Parameters.AddWithValue("@item", item)
            Return command.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Closes what an earlier test left open, without the quit prompt.</summary>
    Sub CloseForms()
        For Each form In Application.OpenForms.Cast(Of Form)().ToArray()
            form.Dispose()
        Next
    End Sub

    Function Find(Of T As Control)(form As Form, name As String) As T
        Return form.Controls.Find(name, True).Cast(Of T)().Single()
    End Function
End Module
