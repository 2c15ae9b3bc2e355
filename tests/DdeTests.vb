Imports System.Reflection
Imports System.Text
Imports NDde.Client
Imports NDde.Server

Public Class DdeTests
    Implements IDisposable

    ''' <summary>Plays Excel's Sheet1 and keeps what the program pokes into it.</summary>
    Private Class ExcelSheet
        Inherits DdeServer
        ''' <summary>
        ''' Filled by OnPoke and keyed by item as the program names cells, so R2C1 is row 2, column
        ''' 1; a later poke of the same cell replaces its text.
        ''' </summary>
        Public ReadOnly Pokes As New Dictionary(Of String, String)

        Public Sub New()
            MyBase.New("Excel")
        End Sub

        ''' <summary>
        ''' Only Sheet1 is accepted, so a client asking for any other topic gets no conversation
        ''' from this server.
        ''' </summary>
        Protected Overrides Function OnBeforeConnect(topic As String) As Boolean
            Return topic = "Sheet1"
        End Function

        Protected Overrides Function OnPoke(conversation As DdeConversation, item As String, data() As Byte, format As Integer) As PokeResult
            ' The NUL that ends CF_TEXT is trimmed, so the test compares plain text such as 62000.
            Pokes(item) = Encoding.ASCII.GetString(data).TrimEnd(ChrW(0))
            Return PokeResult.Processed
        End Function
    End Class

    Private ReadOnly main As frmOdinExtract
    ''' <summary>
    ''' Registered only by the push test, so until then no Excel service exists in the process.
    ''' </summary>
    Private ReadOnly excel As New ExcelSheet

    ''' <summary>The main window with GOLD and NIFTYMAR in its grid, refreshing as while extracting.</summary>
    Public Sub New()
        ' With settings saved, the main window opens without the Select Odin window.
        SaveSettings("Diet", "FT-Engines", "1")
        main = OpenMain()
        Query("delete from itemdata")
        ' The rows are inserted out of order; the grid sorts by item, so GOLD is its first row and
        ' NIFTYMAR its second.
        Query("insert into itemdata (item, symbol, ltp) values ('NIFTYMAR', 'NIFTY', 101.5), ('GOLD', 'GOLD', 62000)")
        main.Timer2.Interval = 100
        ' The grid refreshes only while Stop is enabled, as during extraction, and the 100 ms
        ' interval makes the first refresh come quickly.
        main.cmdstopodin.Enabled = True
        Assert.True(WaitFor(Function() main.lblcount.Text = "2 Records"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Removing a server that was never registered does nothing, so this also suits tests that
        ' never register it.
        excel.Unregister()
    End Sub

    Private Shared Function AsText(data() As Byte) As String
        Return Encoding.ASCII.GetString(data)
    End Function

    <Fact>
    Sub ServerAnswersRequestsAndAdvisesFromTheGrid()
        ' With no synchronizing object, advice is raised on the thread that sends it.
        Dim client As New DdeClient("OdinExcel", "Ltp", Nothing)
        client.Connect()
        ' The item is matched without regard to case, and the answer is CF_TEXT ending in NUL.
        Assert.Equal("101.5" & ChrW(0), AsText(client.Request("niftymar", 1, 1000)))
        ' An item that is not in the grid gives empty text rather than a failure; only a format
        ' other than CF_TEXT (1) is refused.
        Assert.Equal(ChrW(0).ToString(), AsText(client.Request("UNKNOWN", 1, 1000)))
        Assert.Throws(Of InvalidOperationException)(Function() client.Request("GOLD", 2, 1000))

        Dim advised As String = Nothing
        AddHandler client.Advise, Sub(sender, e) advised = AsText(e.Data)
        Assert.Throws(Of InvalidOperationException)(Sub() client.StartAdvise("GOLD", 2, True, 1000))
        client.StartAdvise("GOLD", 1, True, 1000)
        ' Advice arrives without any further call from the test, within three seconds.
        Assert.True(WaitFor(Function() advised = "62000" & ChrW(0), 3))

        ' The server accepts any topic on connect, and only the request shows that no column has
        ' this name.
        Dim unknownColumn As New DdeClient("OdinExcel", "NoSuchColumn", Nothing)
        unknownColumn.Connect()
        Assert.Throws(Of InvalidOperationException)(Function() unknownColumn.Request("GOLD", 1, 1000))
    End Sub

    <Fact>
    Sub DdePushPokesGridIntoSheet1OnlyWhenChosen()
        ' Push with no Sheet1 server registered pokes nothing.
        main.rdoddepush.Checked = True
        Assert.False(WaitFor(Function() excel.Pokes.Count > 0, 1))

        ' Registering Excel while the other choice is ticked still pokes nothing; push has to be
        ' chosen again.
        main.rdodde.Checked = True
        excel.Register()
        Assert.False(WaitFor(Function() excel.Pokes.Count > 0, 1))

        main.rdoddepush.Checked = True
        Assert.True(WaitFor(Function() excel.Pokes.ContainsKey("R3C4")))
        ' Rows are poked in grid order starting at row 2, GOLD in row 2 and NIFTYMAR in row 3,
        ' with the item in column 1, the symbol in column 2 and the price in column 4.
        Assert.Equal("GOLD", excel.Pokes("R2C1"))
        Assert.Equal("62000", excel.Pokes("R2C4"))
        Assert.Equal("NIFTY", excel.Pokes("R3C2"))
        Assert.Equal("101.5", excel.Pokes("R3C4"))
    End Sub

    <Fact>
    Sub CopyDdeLinkPutsFormulasOnClipboard()
        ' Before the mouse enters any cell, the link is to the item column of the first row.
        main.mnucopydde.PerformClick()
        Assert.Equal("=OdinExcel|item!'GOLD'", Clipboard.GetText())

        ' What the grid's CellMouseEnter hands the window; on Windows a header is row or column -1.
        Dim enter = Sub(column As Integer, rowIndex As Integer) GetType(frmOdinExtract).GetMethod("dgvodin_CellMouseEnter", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main, {main.dgvodin, New DataGridViewCellEventArgs(column, rowIndex)})
        ' Column 3 of row 1 is NIFTYMAR's ltp cell, and the link's topic is that column's name.
        enter(3, 1)
        main.mnucopydde.PerformClick()
        Assert.Equal("=OdinExcel|ltp!'NIFTYMAR'", Clipboard.GetText())

        ' The row copy has 16 fields: the item, then one link for each of the 15 columns from
        ' SerExp to LTTime, leaving out the symbol.
        main.mnucopydde1.PerformClick()
        Dim row = Clipboard.GetText().Split(vbTab)
        Assert.Equal(16, row.Length)
        Assert.Equal({"NIFTYMAR", "=OdinExcel|SerExp!'NIFTYMAR'", "=OdinExcel|Ltp!'NIFTYMAR'"}, row.Take(3))
        Assert.Equal("=OdinExcel|LTTime!'NIFTYMAR'", row(15))

        ' The all-rows copy writes one line per grid row, in grid order.
        main.mnucopydde2.PerformClick()
        Dim lines = Clipboard.GetText().Split({vbNewLine}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal(2, lines.Length)
        Assert.StartsWith("GOLD" & vbTab & "=OdinExcel|SerExp!'GOLD'", lines(0))
        Assert.StartsWith("NIFTYMAR" & vbTab, lines(1))

        ' Over a header there is no cell or row to link, so nothing is copied.
        enter(3, -1)
        ' Over a header these copies leave the clipboard as it was, so it still holds the all-rows
        ' text.
        main.mnucopydde.PerformClick()
        main.mnucopydde1.PerformClick()
        enter(-1, 1)
        main.mnucopydde.PerformClick()
        Assert.StartsWith("GOLD" & vbTab, Clipboard.GetText())
    End Sub
End Class
