' Stands in for the Skype4COM library (only the members Spotify2Skype calls) and, run as
' Skype.exe, for the Skype client: a process named Skype that stays alive until it is ended.
Imports System.IO

Public Class Skype
    Public ReadOnly Property Client As New Client
    Public ReadOnly Property CurrentUserProfile As New Profile
End Class

Public Class Client
    Public ReadOnly Property IsRunning As Boolean
        Get
            Return Process.GetProcessesByName("Skype").Length <> 0
        End Get
    End Property

    Public Sub Start(Optional ByVal Minimized As Boolean = False, Optional ByVal Nosplash As Boolean = False)
        ' Mono names a process by its executable, so this assembly runs under the copy of the
        ' Mono runtime named Skype that the Makefile puts on the PATH.
        Process.Start("Skype", """" & GetType(Client).Assembly.Location & """")
    End Sub
End Class

' The mood is kept in a file in the user's application data folder, so another process reads it back.
Public Class Profile
    Private ReadOnly MoodFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
    Private ReadOnly MoodFile As String = Path.Combine(MoodFolder, "SkypeMood.txt")

    Public Property RichMoodText As String
        Get
            If Not File.Exists(MoodFile) Then Return ""
            Return File.ReadAllText(MoodFile)
        End Get
        Set(ByVal value As String)
            Directory.CreateDirectory(MoodFolder)
            File.WriteAllText(MoodFile, value)
        End Set
    End Property
End Class

Module SkypeClient
    Sub Main()
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
