Imports System.Runtime.InteropServices
''' <summary>
''' Registers a font file that InstalaFonte has just copied into c:\windows\fonts, and tells the
''' running programs that the font list changed.
''' </summary>
Friend Module FontUtil

    Private Declare Auto Function AddFontResource Lib "gdi32.dll" (ByVal lpszFilename As String) As Integer
    Private Declare Auto Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr

    Private Const WM_FONTCHANGE As Integer = &H1D
    Private ReadOnly HWND_BROADCAST As New IntPtr(&HFFFF)

    Public Sub InstallFont(ByVal NomeFonte As String)
        AddFontResource("c:\windows\fonts\" & NomeFonte)
        SendMessage(HWND_BROADCAST, WM_FONTCHANGE, IntPtr.Zero, IntPtr.Zero)
    End Sub

End Module
