''' <summary>
''' Checks start-up and the small windows through the Module1 fields that hold each open form and
''' setting. Each test opens its forms with Ui's helpers, which dispose whatever an earlier test
''' left open, and most of them save settings first because the main window reads these as it opens.
''' The licence control never reports a registered copy, so the splash opens Dia rather than the
''' main window and the dialogs say not registered.
''' </summary>
Public Class StartTests
    <Fact>
    Sub StartShowsNotRegisteredDialogAndClosingItEnds()
        CloseForms()
        ' Cleared so the test can show that the splash does not open the main window for an
        ' unregistered copy.
        ObjMain = Nothing
        Dim splash As New frmSplash
        splash.Show()
        ' The splash hides itself and opens Dia within six seconds.
        Assert.True(WaitFor(Function() Dia IsNot Nothing AndAlso Dia.Visible, 6))
        Assert.False(splash.Visible)
        Assert.Null(ObjMain)
        Assert.Contains("not registered", Dia.Label1.Text)
        Dia.OK_Button.PerformClick()
        ' Closing Dia ends the program, and that disposes the hidden splash.
        Assert.True(WaitFor(Function() splash.IsDisposed))
    End Sub

    <Fact>
    Sub MainWindowWithNothingSavedUsesDefaultsAndOpensSelectOdin()
        ' With nothing saved, the main window falls back to the FT-Engines title and a delay of
        ' 10, and it opens Select Odin.
        SaveSettings(Nothing, Nothing, Nothing)
        SelOdin = Nothing
        Dim main = OpenMain()
        Assert.Equal("FT-Engines", Title)
        Assert.Equal("10", Find(Of TextBox)(main, "txtdelay").Text)
        Assert.True(SelOdin.Visible)
        ' Connect throws unless the main window has registered the OdinExcel service.
        Dim client As New NDde.Client.DdeClient("OdinExcel", "Ltp", Nothing)
        client.Connect()
    End Sub

    <Fact>
    Sub MainWindowReadsSavedOdinTitleAndDelay()
        SaveSettings("Client", "My Terminal", "7")
        SelOdin = Nothing
        Dim main = OpenMain()
        ' Client's copy command id is 33442.
        Assert.Equal(33442, W_PARA)
        Assert.Equal("My Terminal", Title)
        Assert.Equal("7", Find(Of TextBox)(main, "txtdelay").Text)
        Assert.Null(SelOdin)
    End Sub

    <Fact>
    Sub SelectOdinSavesChoiceAndReadsItBack()
        ' Client comes first and Diet second, so the second choice overwrites the first and each
        ' read-back shows the choice just saved.
        For Each choice In {("Client", 33442), ("Diet", 33259)}
            Dim form As New frmSelectOdin
            form.Show()
            form.rbclient.Checked = (choice.Item1 = "Client")
            form.rbdiet.Checked = (choice.Item1 = "Diet")
            Find(Of TextBox)(form, "txttitle").Text = "Title " & choice.Item1
            form.cmdok.PerformClick()
            Assert.Equal(choice.Item2, W_PARA)
            Assert.Equal(choice.Item1, Application.CommonAppDataRegistry.GetValue("Odin"))

            Dim again As New frmSelectOdin
            again.Show()
            Assert.Equal(choice.Item1 = "Client", again.rbclient.Checked)
            Assert.Equal("Title " & choice.Item1, Find(Of TextBox)(again, "txttitle").Text)
            again.Close()
        Next
    End Sub

    <Fact>
    Sub ExitAsksAndSavesDelayAndNoKeepsWindow()
        SaveSettings("Diet", "FT-Engines", "10")
        Dim main = OpenMain()
        ' Answering No to the quit question cancels the close and keeps the window open.
        Dim closeBox = AnswerMessageBox("No")
        main.Close()
        Assert.Contains("Quit", closeBox())
        Assert.True(main.Visible)

        Find(Of TextBox)(main, "txtdelay").Text = "4"
        Dim question = AnswerMessageBox("No")
        main.mnuexit.PerformClick()
        Assert.Contains("Quit", question())
        ' The delay box is saved when quitting is asked, even when the answer is No.
        Assert.Equal("4", Application.CommonAppDataRegistry.GetValue("Delay"))
        Assert.True(main.Visible)

        AnswerMessageBox("Yes")
        main.mnuexit.PerformClick()
        ' Yes closes the main window and disposes it.
        Assert.True(WaitFor(Function() main.IsDisposed))
    End Sub

    <Fact>
    Sub RegisterAndUnregisterBringMainWindowBack()
        SaveSettings("Diet", "FT-Engines", "10")
        Dim main = OpenMain()
        main.mnuregister.PerformClick()
        Assert.True(Dia1.Visible)
        Assert.False(main.Visible)
        Assert.Contains("not registered", Dia1.Label1.Text)
        Dia1.OK_Button.PerformClick()
        Assert.True(WaitFor(Function() main.Visible))

        ' Unregister asks a question first, and Yes opens Dia2.
        AnswerMessageBox("Yes")
        main.mnuunregister.PerformClick()
        Assert.True(Dia2.Visible)
        Assert.False(main.Visible)
        Dia2.OK_Button.PerformClick()
        Assert.True(WaitFor(Function() main.Visible))
    End Sub

    <Fact>
    Sub AboutUsShowsNameAndVersion()
        SaveSettings("Diet", "FT-Engines", "10")
        OpenMain().mnuabountus.PerformClick()
        Assert.True(AboutUs.Visible)
        Assert.Contains("Odin To Excel", AboutUs.Label1.Text)
        Assert.StartsWith("Version ", AboutUs.Label2.Text)
    End Sub
End Class
