Imports System.Reflection

Public Class ExtractTests
    Implements IDisposable

    ''' <summary>
    ''' Handed to the program through ODIN_TERMINAL_FILE; the tests rewrite it to change what the
    ''' terminal shows, and delete it to take the terminal away.
    ''' </summary>
    Private ReadOnly terminalFile As String = IO.Path.GetTempFileName()

    Public Sub New()
        SaveSettings("Diet", "FT-Engines", "1")
        Environment.SetEnvironmentVariable("ODIN_TERMINAL_FILE", terminalFile)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stops any extraction thread a test started and undoes the comma culture, so that neither
        ' one reaches the next test.
        gStopExtract = True
        Globalization.CultureInfo.DefaultThreadCurrentCulture = Nothing
        Environment.SetEnvironmentVariable("ODIN_TERMINAL_FILE", Nothing)
        IO.File.Delete(terminalFile)
    End Sub

    ''' <summary>A terminal with another window before it and two watches, A and B.</summary>
    Private Sub WriteTerminal(niftyLtp As String)
        ' The title line contains the saved FT-Engines title and 33259 is Diet's copy command id;
        ' each watch line is followed by a header line and then its rows.
        IO.File.WriteAllLines(terminalFile, {"window=Calculator", "title=NSE FT-Engines Diet", "command=33259",
            "watch=Watch A", "Symbol" & vbTab & "Ser/Exp", Row("NIFTY", "28MAR2024", niftyLtp), Row("GOLD", "EQ", "62000"),
            "watch=Watch B", "Symbol" & vbTab & "Ser/Exp", Row("SILVER", "EQ", "75000")})
    End Sub

    Private Shared Function Row(symbol As String, serexp As String, ltp As String) As String
        ' Sixteen tab-separated fields, in the order of itemdata's columns after item, ending with
        ' the trade time.
        Return String.Join(vbTab, {symbol, serexp, ltp, "0.4", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "10:15:02"})
    End Function

    Private Function OpenMainWithWatches() As frmOdinExtract
        Dim main = OpenMain()
        Query("delete from itemdata")
        ' Refresh fills the check list with the terminal's watches; the table is emptied first so
        ' each test sees only what it stores itself.
        main.cmdrefresh.PerformClick()
        Return main
    End Function

    <Fact>
    Sub RefreshListsTheTerminalsWatches()
        WriteTerminal("100")
        Dim main = OpenMainWithWatches()
        Assert.Equal({"Watch A", "Watch B"}, main.chkListbox.Items.Cast(Of String)())

        ' All twelve watches under a bare FT-Engines title are listed.
        IO.File.WriteAllLines(terminalFile, {"title=FT-Engines"}.Concat(Enumerable.Range(1, 12).Select(Function(n) "watch=W" & n)))
        main.cmdrefresh.PerformClick()
        Assert.Equal(12, main.chkListbox.Items.Count)
    End Sub

    <Fact>
    Sub RefreshWithoutTerminalSaysApplicationNotFound()
        IO.File.Delete(terminalFile)
        ' The message box is modal, so its answer has to be armed before the click that opens it.
        Dim message = AnswerMessageBox("OK")
        Dim main = OpenMainWithWatches()
        Assert.Equal("Application not found!", message())
        Assert.Empty(main.chkListbox.Items)
    End Sub

    <Fact>
    Sub StartExtractStoresTickedWatchAndStopEndsIt()
        ' Prices are stored the same where the decimal separator is a comma.
        Globalization.CultureInfo.DefaultThreadCurrentCulture = New Globalization.CultureInfo("de-DE")
        WriteTerminal("100")
        Dim main = OpenMainWithWatches()
        main.chkListbox.SetItemChecked(0, True)
        main.cmdstartodin.PerformClick()
        ' NIFTY with expiry 28MAR2024 is stored as item NIFTYMAR, while GOLD with EQ keeps its
        ' symbol; @item passes the name as a parameter.
        Assert.True(WaitFor(Function() Query("select ltp from itemdata where item = @item", "NIFTYMAR") = 100))
        Assert.True(WaitFor(Function() Query("select count(*) from itemdata where item = 'GOLD'") = 1))
        ' Only Watch A is ticked, so Watch B's SILVER is never stored.
        Assert.Equal(0L, Query("select count(*) from itemdata where item = 'SILVER'"))

        WriteTerminal("101.5")
        Assert.True(WaitFor(Function() Query("select ltp from itemdata where item = @item", "NIFTYMAR") = 101.5))
        ' The new price updates the existing row instead of adding a second one.
        Assert.Equal(1L, Query("select count(*) from itemdata where item = @item", "NIFTYMAR"))

        main.cmdstopodin.PerformClick()
        Assert.False(main.Timer4.Enabled)
        Assert.True(main.cmdstartodin.Enabled)
        ' The pause lets a pass already under way finish; once the table is emptied, nothing is
        ' written to it again.
        Threading.Thread.Sleep(1500)
        Query("delete from itemdata")
        Assert.False(WaitFor(Function() Query("select count(*) from itemdata") > 0, 2.5))

        ' An empty delay does not keep extraction from starting.
        Find(Of TextBox)(main, "txtdelay").Text = ""
        main.cmdstartodin.PerformClick()
        Assert.True(main.cmdstopodin.Enabled)
        main.cmdstopodin.PerformClick()
    End Sub

    <Fact>
    Sub GridShowsItemdataSortedByItemWhileExtracting()
        Dim main = OpenMain()
        Query("delete from itemdata")
        Query("insert into itemdata (item, ltp) values ('ZINC', 1), ('ABB', 2)")
        main.Timer2.Interval = 100
        ' While Stop is disabled, as before extraction, the grid is not refreshed.
        Assert.False(WaitFor(Function() main.lblcount.Text <> "", 0.5))

        main.cmdstopodin.Enabled = True
        Assert.True(WaitFor(Function() main.lblcount.Text = "2 Records"))
        Assert.Equal("ABB", main.dgvodin.Rows(0).Cells(0).Value)
        Assert.Equal("ZINC", main.dgvodin.Rows(1).Cells(0).Value)
    End Sub

    <Fact>
    Sub ClickOnWatchListShowsColumnReminder()
        Dim main = OpenMain()
        Dim message = AnswerMessageBox("OK")
        ' OnClick is protected, so it is invoked by reflection, as a click on the list would call
        ' it.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main.chkListbox, {EventArgs.Empty})
        Assert.Contains("Symbol | Ser/Exp | Last Traded Price", message())
    End Sub
End Class
