Imports System.Data.SQLite
Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' What the forms share: the open windows, the terminal settings, the extraction state, the
''' database and the Windows functions that read the terminal's windows.
''' </summary>
Module Module1
    Public ObjMain As frmOdinExtract
    Public Dia As Dialog
    Public Dia1 As Dialog1
    Public Dia2 As Dialog2
    Public AboutUs As frmAboutUs1
    Public SelOdin As frmSelectOdin
    Public isRegisteredUser As Boolean

    ''' <summary>The terminal's copy command id: Diet 33259, Client 33442.</summary>
    Public W_PARA As Integer
    ''' <summary>Part of the terminal's main window title.</summary>
    Public Title As String
    ''' <summary>The copied market-watch lines that ScriptUpdate stores.</summary>
    Public StrData As String = ""
    Public OdinGlobal As String
    ''' <summary>Set to stop the extraction thread.</summary>
    Public gStopExtract As Boolean
    ''' <summary>Pause between extraction passes, in milliseconds.</summary>
    Public gDelay As Integer
    Public C_Extract As ScriptUpdate

    Public scon As SQLiteConnection
    Public scom1, scom2 As SQLiteCommand
    Public sdr1 As SQLiteDataReader
    Public sda As SQLiteDataAdapter

    ''' <summary>Opens the database beside the program and creates itemdata when it is missing.</summary>
    Public Sub Connect()
        scon = New SQLiteConnection("Data Source=" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "OdinToExcel.db"))
        scon.Open()
        Using create As New SQLiteCommand("create table if not exists itemdata (item text, symbol text, serexp text, ltp real, change real, [open] real, high real, low real, close real, volume real, buyqty real, buyprice real, sellqty real, sellprice real, totalbuyqty real, totalsellqty real, lttime text)", scon)
            create.ExecuteNonQuery()
        End Using
    End Sub

    Public Declare Function FindWindow Lib "user32" Alias "FindWindowA" (<MarshalAs(UnmanagedType.LPStr)> ByVal lpClassName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpWindowName As String) As IntPtr
    Public Declare Function FindWindowEx Lib "user32" Alias "FindWindowExA" (ByVal hWndParent As IntPtr, ByVal hWndChildAfter As IntPtr, <MarshalAs(UnmanagedType.LPStr)> ByVal lpszClass As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpszWindow As String) As IntPtr
    Public Declare Function GetWindow Lib "user32" (ByVal hWnd As IntPtr, ByVal uCmd As Integer) As IntPtr
    Public Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer
    Public Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As StringBuilder) As Integer
    Public Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As Integer
End Module
