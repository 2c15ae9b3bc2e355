' Bridges a trading terminal's market-watch windows to Excel. A refresh finds the terminal's
' top-level window by a partial caption, lists the list-view panes inside its MDI children in a
' checked list, and starts Timer2. Start launches a background extract thread and Timer4, whose
' ticks send a command to each checked pane and collect the clipboard text into StrData. Timer2
' reloads the itemdata table from SQLite into the grid and, in push mode, connects to Excel's
' Sheet1 once and then pokes every grid cell into it. Context-menu items build
' =OdinExcel|topic!'symbol' links to the DDE service registered at load, and the close path asks
' once before exiting.
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports NDde.Client
Imports NDde.Server

Public Class frmOdinExtract

    ''' <summary>
    ''' Top-level window found by GetHandleFromPartialCaption; the search also uses it as its loop
    ''' cursor, so after a failed search it is zero.
    ''' </summary>
    Dim lhWndP As IntPtr
    Dim hWndMdiClient As IntPtr
    ''' <summary>
    ''' Scratch title length shared by both window walks.
    ''' </summary>
    Dim ln As Integer
    ''' <summary>
    ''' Handles from GetWindows, indexed by checked-list position in ReadData; Nothing until a
    ''' refresh succeeds.
    ''' </summary>
    Dim chldwnds() As IntPtr
    ''' <summary>
    ''' CloseApplication clears this before calling Me.Close, so the nested FormClosing does not ask
    ''' a second time.
    ''' </summary>
    Dim confirmClose As Boolean     'FOR CREATE OPEN CLOSE PROHIBIT DOUBLE INSTANCE
    ''' <summary>
    ''' Loop counter kept as a field and shared by GetWindows and mnucopydde2.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' Last pointer position over the grid, used to place the context menu.
    ''' </summary>
    Dim mouseX, mouseY As Integer
    Dim x, y As Integer
    ''' <summary>
    ''' row and col are the cell the pointer last entered, -1 over a header; rows is the record
    ''' count from the last Timer2 load and bounds the poke loop.
    ''' </summary>
    Dim row, col, rows As Integer
    Dim rowhead, colhead As String
    Dim copytext As String
    Dim script As String
    ''' <summary>
    ''' Stays False, which is push mode, until rdodde is checked.
    ''' </summary>
    Dim dde As Boolean      'DDE OR DDE PUSH
    ''' <summary>
    ''' True until the first Excel connect succeeds; a failed attempt sets it back so Timer2
    ''' retries.
    ''' </summary>
    Dim first As Boolean
    ''' <summary>
    ''' Connection to Excel's Sheet1 topic, made once by Timer2 and reused for every poke.
    ''' </summary>
    Dim ddeClient1 As DdeClient

    ''' <summary>
    ''' Start is wired here instead of by a Handles clause; adding a Handles clause as well would
    ''' start two extract threads per click.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        AddHandler cmdstartodin.Click, AddressOf cmdstartodin_Click
    End Sub

    ''' <summary>
    ''' On Yes, CloseApplication calls Me.Close, which re-enters this handler with confirmClose
    ''' already False and skips it; back here e.Cancel is False, so closing goes ahead.
    ''' </summary>
    Private Sub frmOdinExtract_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If confirmClose = True Then
            CloseApplication()    'START Application CLOSING FUNCTION
            ' A No answer sets confirmClose again, and the window stays open.
            e.Cancel = confirmClose
        End If
    End Sub


    Private Sub frmOdinExtract_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Registers the DDE service name OdinExcel, the name used in the links the copy menu
            ' items build.
            Dim server As DdeServer = New MyServer1("OdinExcel")
            server.Register()
            confirmClose = True
            first = True
            Connect()
            If isRegisteredUser = True Then
                mnuregister.Visible = False
                mnuunregister.Visible = True
            Else
                mnuregister.Visible = True
                mnuunregister.Visible = False
            End If
            cmdstartodin.Enabled = True
            cmdstopodin.Enabled = False

            Dim whichOdin As String
            ' The Odin value picks the command id CopyWatchRows sends: Diet and Client each have a
            ' fixed id, and anything else, including a missing value, opens the selection form and
            ' leaves W_PARA unchanged here.
            whichOdin = CStr(Application.CommonAppDataRegistry.GetValue("Odin"))

            ' Title is the partial caption the refresh searches for; a missing or empty value is
            ' replaced by the default and saved back.
            Title = CStr(Application.CommonAppDataRegistry.GetValue("Title"))
            If Title = "" Then
                Title = "FT-Engines"
                Application.CommonAppDataRegistry.SetValue("Title", Title)
            End If

            If whichOdin = "Diet" Then
                W_PARA = &H81EB
            ElseIf whichOdin = "Client" Then
                W_PARA = &H82A2
            Else
                SelOdin = New frmSelectOdin
                SelOdin.Show()
            End If
            ' Delay in seconds, saved by CloseApplication; 10 when absent.
            txtdelay.Text = CStr(Application.CommonAppDataRegistry.GetValue("Delay"))
            If txtdelay.Text = "" Then
                txtdelay.Text = "10"
            End If
        Catch ex As Exception
            ' A load error is only reported; the form still opens with whatever was set before the
            ' failure.
            MsgBox(ex.Message & ex.StackTrace, , "Error")
        End Try

    End Sub

    Private Sub cmdrefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdrefresh.Click
        FindHandlesAndDisplayWindows()
    End Sub
    ''' <summary>
    ''' Timer2 is stopped for the whole refresh; when the window is not found, the method returns
    ''' before restarting it, so the grid stays frozen until a later refresh succeeds.
    ''' </summary>
    Private Sub FindHandlesAndDisplayWindows()
        'Stop FetchData time to avoid conflict during refresh
        Timer2.Stop()

        'clear the list box
        chkListbox.Items.Clear()

        'find the parent window of the ODIN SP Trader
        If GetHandleFromPartialCaption(lhWndP, Title) = True Then

            'find the Child Mdiclient of the window
            hWndMdiClient = IntPtr.Zero
            ' Searches only the main window's direct children for class MDIClient, starting from
            ' the first because the after-handle is zero.
            hWndMdiClient = FindWindowEx(lhWndP, hWndMdiClient, "MDIClient", "")

            'find all the child windows
            chldwnds = GetWindows(hWndMdiClient)

        Else
            MsgBox("Application not found!", vbExclamation, "Odin To Excel")
            Exit Sub
        End If

        'enable Fetchdata timer
        Timer2.Start()

    End Sub
    ''' <summary>
    ''' Walks the top-level windows one by one with GetWindow and stops at the first whose title
    ''' contains sCaption; on success both lWnd and the field lhWndP hold that handle.
    ''' </summary>
    Private Function GetHandleFromPartialCaption(ByRef lWnd As Long, ByVal sCaption As String) As Boolean
        Dim result As Boolean = False

        'Get main window's handle
        lhWndP = FindWindow(vbNullString, vbNullString)

        Do While lhWndP <> 0

            'Get the window's title
            ln = SendMessage(lhWndP, 14, IntPtr.Zero, IntPtr.Zero)

            'no Need to check for titles with length 0
            If ln > 0 Then
                Dim windowTitle As StringBuilder
                ln = ln + 1
                windowTitle = New StringBuilder(ln)
                SendMessage(lhWndP, 13, ln, windowTitle)

                'compare model's title with passed string
                If InStr(1, windowTitle.ToString, sCaption) > 0 Then
                    result = True
                    lWnd = lhWndP
                    Exit Do
                End If
            End If

            'Get the next window
            lhWndP = GetWindow(lhWndP, 2)
        Loop

        Return result
    End Function
    ''' <summary>
    ''' Visits the first MDI child (5), then its siblings (2). whWnd starts with slots 0 to 10 and
    ''' grows for more children. ReadData uses checked-list positions as indexes into this array,
    ''' so the two line up only while every child has a non-empty title.
    ''' </summary>
    Function GetWindows(ByVal ParentWindowHandle As IntPtr) As IntPtr()
        Dim whWnd(10) As IntPtr
        Dim childWindow As IntPtr
        i = 0

        childWindow = GetWindow(ParentWindowHandle, 5)
        Do While Not childWindow.Equals(IntPtr.Zero)
            If i > UBound(whWnd) Then ReDim Preserve whWnd(i)
            ' The slot is still zero when read here, so FindWindowEx returns the first list view
            ' directly inside this child, or zero if there is none, and CopyWatchRows skips a zero
            ' handle.
            whWnd(i) = FindWindowEx(childWindow, whWnd(i), "SysListView32", "")

            ln = SendMessage(childWindow, 14, IntPtr.Zero, IntPtr.Zero)
            If ln > 0 Then
                ln = ln + 1
                Dim childTitle As StringBuilder = New StringBuilder(ln)
                SendMessage(childWindow, 13, ln, childTitle)
                chkListbox.Items.Add(childTitle.ToString())

            End If

            childWindow = GetWindow(childWindow, 2)
            i += 1
        Loop

        ' With fewer than 11 children, the trailing slots stay zero.
        Return whWnd
    End Function
    ''' <summary>
    ''' Sends WM_COMMAND (273) with W_PARA to the list view and then appends the clipboard text to
    ''' StrData. SendMessage returns only after the target has processed the message, so the
    ''' clipboard is read afterwards. Declared without a type, it returns Object: an empty string
    ''' for a zero handle and Nothing otherwise, and its callers ignore the value.
    ''' </summary>
    Public Function CopyWatchRows(ByVal hWnd As IntPtr)

        If hWnd.Equals(IntPtr.Zero) Then
            Return ""
        End If

        SendMessage(hWnd, 273, W_PARA, IntPtr.Zero)

        'get data from the clipboard
        StrData = StrData & Clipboard.GetText()

        SendMessage(hWnd, 775, IntPtr.Zero, IntPtr.Zero)

    End Function

    ''' <summary>
    ''' StrData is cleared first, so after each pass it holds only the checked panes' text, joined
    ''' in list order. Any error, such as a checked index before a refresh has filled chldwnds, is
    ''' shown in a box and ends that pass.
    ''' </summary>
    Private Sub ReadData()

        Dim checkedIndex As Object
        Try
            StrData = ""
            For Each checkedIndex In chkListbox.CheckedIndices
                CopyWatchRows(chldwnds(checkedIndex))
            Next
        Catch ex As Exception
            MsgBox(ex.Message & ex.StackTrace, , "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Empties OdinGlobal, which Timer2 appends Excel-not-open notes to.
    ''' </summary>
    Private Sub cmdclearodin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        OdinGlobal = ""
    End Sub


    ''' <summary>
    ''' Val reads the leading number of the delay box, and times 1000 gives milliseconds: 10 becomes
    ''' 10000, and non-numeric text becomes 0. The delay box and Start are disabled while extraction
    ''' runs.
    ''' </summary>
    Private Sub cmdstartodin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        gStopExtract = False
        gDelay = Val(txtdelay.Text) * 1000
        Timer4.Enabled = True
        txtdelay.Enabled = False
        cmdstartodin.Enabled = False
        cmdstopodin.Enabled = True
        C_Extract = New ScriptUpdate
        ' A new ScriptUpdate each start; as a background thread, it does not keep the process
        ' alive at exit.
        Dim extractThread As New Threading.Thread(AddressOf C_Extract.extract_rate)
        extractThread.IsBackground = True
        extractThread.Start()

    End Sub

    ''' <summary>
    ''' The thread is not joined or aborted here; setting C_Extract to Nothing does not stop a
    ''' thread already started on it, so only gStopExtract reaches it.
    ''' </summary>
    Private Sub cmdstopodin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdstopodin.Click

        gStopExtract = True
        Timer4.Enabled = False
        txtdelay.Enabled = True
        cmdstartodin.Enabled = True
        cmdstopodin.Enabled = False
        C_Extract = Nothing

    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' Runs only while extraction is active, judged by the Stop button being enabled.
        If cmdstopodin.Enabled = True Then

            Dim dt As DataTable = New DataTable()

            ' Builds a fresh table on each tick, so the grid always shows the whole itemdata table
            ' sorted by item.
            sda = New SQLiteDataAdapter("select * from itemdata order by item", scon)
            sda.Fill(dt)
            sda.Dispose()

            dgvodin.DataSource = dt
            rows = dt.Rows.Count
            lblcount.Text = rows & " Records"
            If dde = False Then
                If first = True Then
                    first = False
                    Try
                        ddeClient1 = New DdeClient("Excel", "Sheet1", dgvodin)
                        ddeClient1.Connect()
                        ' dgvodin is the synchronizing object for the client; the advise loop is
                        ' on cell R2C1 of Sheet1.
                        ddeClient1.StartAdvise("R2C1", 1, True, 150000)
                    Catch ex As Exception
                        ' Excel is not open: the next pass tries again.
                        first = True
                    End Try
                Else
                    ' Grid row x, column y goes to Excel row x+2, column y+1, leaving row 1 free:
                    ' grid row 0, column 0 becomes R2C1, and row 3, column 16 becomes R5C17. Each
                    ' row gets 17 pokes.
                    For x = 0 To rows - 1
                        For y = 0 To 16
                            Try
                                ddeClient1.Poke("R" & x + 2 & "C" & y + 1, dgvodin.Rows(x).Cells(y).Value, 20000)
                            Catch ex As Exception
                                ' A not-connected error adds one note per cell and the loop keeps
                                ' going; a failed poke exits only the column loop, abandoning the
                                ' rest of that row; other errors are ignored.
                                If ex.Message.Contains("not connected") Then
                                    OdinGlobal &= "Excel not Opened." & vbNewLine
                                ElseIf ex.Message.Contains("failed to poke") Then
                                    Exit For
                                End If
                            End Try
                        Next
                    Next
                End If
            End If
        End If
    End Sub

    Private Sub rdodde_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdodde.CheckedChanged
        ' "DDE" only answers Excel's requests; "DDE Push" also pokes the grid into Excel.
        dde = rdodde.Checked
    End Sub

    ''' <summary>
    ''' Timer4 is enabled by Start and disabled by Stop, so copying happens only during extraction.
    ''' </summary>
    Private Sub Timer4_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer4.Tick

        ReadData()

    End Sub

    ''' <summary>
    ''' This form is hidden, not closed, while the dialog is open.
    ''' </summary>
    Private Sub mnuregister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuregister.Click
        Dia1 = New Dialog1
        Dia1.Show()
        Me.Hide()
    End Sub

    Private Sub mnuunregister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuunregister.Click
        If MessageBox.Show("Are You Sure Want To Unregister This Application ?", "Unregister - Odin To Excel", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            Exit Sub
        End If
        Dia2 = New Dialog2
        Dia2.Show()
        Me.Hide()
    End Sub

    Private Sub mnuabountus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuabountus.Click
        AboutUs = New frmAboutUs1
        AboutUs.Show()
    End Sub

    Private Sub mnuexit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuexit.Click
        ' Arms the prompt before asking, so the Exit item always asks.
        confirmClose = True
        CloseApplication()    'START Application CLOSING FUNCTION
    End Sub

    ''' <summary>
    ''' The delay is saved first, even if the answer is then No. The flag is cleared before the
    ''' question so that Me.Close does not prompt again through FormClosing. Errors raised while
    ''' closing are dropped.
    ''' </summary>
    Private Sub CloseApplication()
        Application.CommonAppDataRegistry.SetValue("Delay", txtdelay.Text)
        Try
            If confirmClose = True Then
                confirmClose = False
                If MessageBox.Show("Are You Sure Want To Quit From This Application ?", "Odin To Excel", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    confirmClose = True
                    Exit Sub
                End If

                'CLOSING PROCEDURE
                gStopExtract = True
                C_Extract = Nothing
                Me.Close()
                Application.Exit()
                Application.ExitThread()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub mnuselectodin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuselectodin.Click
        SelOdin = New frmSelectOdin
        SelOdin.Show()
    End Sub


    Private Sub dgvodin_CellMouseEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvodin.CellMouseEnter
        ' Header cells report -1 here, which the copy items check.
        row = e.RowIndex
        col = e.ColumnIndex
    End Sub

    Private Sub dgvodin_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgvodin.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Uses the last MouseMove position, in grid coordinates, as the menu location.
            ContextMenuStrip1.Show(dgvodin, New Point(mouseX, mouseY))
        End If
    End Sub

    Private Sub dgvodin_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgvodin.MouseMove
        mouseX = e.X
        mouseY = e.Y
    End Sub

    ''' <summary>
    ''' Builds one link for the cell under the pointer: header Ltp on a row whose symbol is X gives
    ''' =OdinExcel|Ltp!'X'.
    ''' </summary>
    Private Sub mnucopydde_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnucopydde.Click
        ' -1 means the pointer was over a header, where there is no cell.
        If row < 0 Or col < 0 Then Exit Sub
        script = dgvodin.Rows(row).Cells(0).Value
        rowhead = "'" & script & "'"
        colhead = dgvodin.Columns(col).HeaderText
        Clipboard.SetText("=OdinExcel|" & colhead & "!" & rowhead)
    End Sub

    Private Sub mnucopydde1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnucopydde1.Click
        If row < 0 Then Exit Sub
        script = dgvodin.Rows(row).Cells(0).Value
        rowhead = "'" & script & "'"
        ' The symbol followed by 15 tab-separated links, in the column order the column-profile
        ' message lists, so a paste fills 16 adjacent Excel cells.
        Clipboard.SetText(script & vbTab & "=OdinExcel|SerExp!" & rowhead & vbTab & "=OdinExcel|Ltp!" & rowhead & vbTab & "=OdinExcel|Change!" & rowhead & vbTab & "=OdinExcel|Open!" & rowhead & vbTab & "=OdinExcel|High!" & rowhead & vbTab & "=OdinExcel|Low!" & rowhead & vbTab & "=OdinExcel|Close!" & rowhead & vbTab & "=OdinExcel|Volume!" & rowhead & vbTab & "=OdinExcel|BuyQty!" & rowhead & vbTab & "=OdinExcel|BuyPrice!" & rowhead & vbTab & "=OdinExcel|SellQty!" & rowhead & vbTab & "=OdinExcel|SellPrice!" & rowhead & vbTab & "=OdinExcel|TotalBuyQty!" & rowhead & vbTab & "=OdinExcel|TotalSellQty!" & rowhead & vbTab & "=OdinExcel|LTTime!" & rowhead)
    End Sub

    Private Sub mnucopydde2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnucopydde2.Click
        copytext = ""
        ' Same line for each row, one per line, so a paste fills one Excel row per symbol; the
        ' last grid row is skipped, which in a grid that allows adding rows is the blank new-row
        ' line.
        For i = 0 To dgvodin.Rows.Count - 2
            script = dgvodin.Rows(i).Cells(0).Value
            rowhead = "'" & script & "'"
            copytext &= script & vbTab & "=OdinExcel|SerExp!" & rowhead & vbTab & "=OdinExcel|Ltp!" & rowhead & vbTab & "=OdinExcel|Change!" & rowhead & vbTab & "=OdinExcel|Open!" & rowhead & vbTab & "=OdinExcel|High!" & rowhead & vbTab & "=OdinExcel|Low!" & rowhead & vbTab & "=OdinExcel|Close!" & rowhead & vbTab & "=OdinExcel|Volume!" & rowhead & vbTab & "=OdinExcel|BuyQty!" & rowhead & vbTab & "=OdinExcel|BuyPrice!" & rowhead & vbTab & "=OdinExcel|SellQty!" & rowhead & vbTab & "=OdinExcel|SellPrice!" & rowhead & vbTab & "=OdinExcel|TotalBuyQty!" & rowhead & vbTab & "=OdinExcel|TotalSellQty!" & rowhead & vbTab & "=OdinExcel|LTTime!" & rowhead & vbNewLine
        Next
        Clipboard.SetText(copytext)
    End Sub

    Private Sub chkListbox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkListbox.Click
        ' Appears on every click in the list, including clicks that check or uncheck an entry.
        MsgBox("Please include following columns to ODIN Market Watch " & vbNewLine & " Symbol | Ser/Exp | Last Traded Price | % Change | Open | High | Low | Close | Volume | Buy Qty | Buy Price | Sell Qty | Sell Price | Total Buy Qty | Total Sell Qty | Last Traded Time ", , "ODIN Column Profile")
    End Sub

    Private Sub dgvodin_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvodin.DataError
        ' Suppresses the grid's error dialog for cell values it cannot display.
        e.ThrowException = False
    End Sub
End Class
