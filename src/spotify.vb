Imports System.Runtime.InteropServices
Imports System.Text
Public Class spotify
    <DllImport("user32", CharSet:=CharSet.Auto)> _
    Private Shared Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    End Function
    <DllImport("user32", CharSet:=CharSet.Auto)> _
    Private Shared Function GetWindowText(ByVal hWnd As IntPtr, ByVal lpString As StringBuilder, ByVal nMaxCount As Integer) As Integer
    End Function

    ' The track from Spotify's window title, "Spotify - <artist> – <track>" while a song plays,
    ' "Spotify" when nothing plays: the part after "Spotify - ", else "".
    Public ReadOnly Property Nowplaying() As String
        Get
            Dim hWnd As IntPtr = FindWindow("SpotifyMainWindow", Nothing)
            If hWnd = IntPtr.Zero Then Return ""
            Dim buffer As New StringBuilder(256)
            GetWindowText(hWnd, buffer, buffer.Capacity)
            Dim title As String = buffer.ToString()
            If title.StartsWith("Spotify - ") Then Return title.Substring("Spotify - ".Length)
            Return ""
        End Get
    End Property
End Class
