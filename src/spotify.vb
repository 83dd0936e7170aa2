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
            Dim title As New StringBuilder(256)
            GetWindowText(hWnd, title, title.Capacity)
            If title.ToString().StartsWith("Spotify - ") Then Return title.ToString().Substring(10)
            Return ""
        End Get
    End Property
End Class
