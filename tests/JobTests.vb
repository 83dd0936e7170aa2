Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading
Imports Xunit

' The jobs of the program, each through the form as the program runs it, with the Spotify and
' Skype stand-ins as processes. All tests share the display and the process table: one class,
' so they never run in parallel.
Public Class JobTests
    Implements IDisposable

    Private ReadOnly Skype As New SKYPE4COMLib.Skype
    Private Form As New Spotify2Skype

    <DllImport("user32", CharSet:=CharSet.Auto)>
    Private Shared Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    End Function

    Public Sub New()
        EndStandIns()
        Skype.CurrentUserProfile.RichMoodText = "stale"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Form.IsDisposed Then Form.Dispose()
        EndStandIns()
    End Sub

    Private Shared Function StandIns() As Process()
        Return Process.GetProcessesByName("Spotify").Concat(Process.GetProcessesByName("Skype")).ToArray()
    End Function

    Private Shared Sub EndStandIns()
        For Each p In StandIns()
            p.Kill()
        Next
        Assert.True(Pump(Function() StandIns().Length = 0))
    End Sub

    ' Starts the Spotify stand-in and waits until its window shows.
    Private Shared Function StartSpotify(ByVal ParamArray track() As String) As Process
        Dim p = Process.Start(Path.Combine(Environment.GetEnvironmentVariable("SPOTIFY_DIR"), "spotify.exe"),
                              String.Join("", track.Select(Function(t) """" & t & """")))
        Dim title = "Spotify" & String.Join("", track.Select(Function(t) " - " & t))
        Assert.True(Pump(Function() FindWindow("SpotifyMainWindow", title) <> IntPtr.Zero), "no window " & title)
        Return p
    End Function

    Private Sub StartSkype()
        Skype.Client.Start()
        Assert.True(Pump(Function() Process.GetProcessesByName("Skype").Length <> 0))
    End Sub

    ' Runs the form's messages until the condition holds or the seconds pass.
    Private Shared Function Pump(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Double = 5) As Boolean
        Dim until = DateTime.Now.AddSeconds(seconds)
        Do
            Application.DoEvents()
            If condition() Then Return True
            Thread.Sleep(20)
        Loop While DateTime.Now < until
        Return False
    End Function

    <Fact>
    Public Sub StartShowsTheWindowWithNeitherProgramRunning()
        Form.Show()
        Assert.Equal("Spotify2Skype", Form.Text)
        Assert.Equal("Start Spotify", Form.StartSpotify.Text)
        Assert.True(Form.StartSpotify.Enabled)
        Assert.Equal("Start Skype", Form.StartSkype.Text)
        Assert.True(Form.StartSkype.Enabled)
        Assert.Equal("No Song Playing", Form.CurrentSongInfo.Text)
        Assert.Equal("%playing%", Form.SkypeMoodMessage.Text)
        Assert.Same(Form.ContextMenuStrip1, Form.NotifyIcon1.ContextMenuStrip)
        Assert.Equal("Exit", Form.NotifyIcon1.ContextMenuStrip.Items(0).Text)
        Assert.False(Form.CheckTimer.Enabled)
    End Sub

    <Fact>
    Public Sub SpotifyPlayingShowsItsTrack()
        StartSpotify("Daft Punk – One More Time")
        Form.Show()
        Assert.Equal("Spotify is running", Form.StartSpotify.Text)
        Assert.False(Form.StartSpotify.Enabled)
        Assert.Equal("Daft Punk – One More Time", Form.CurrentSongInfo.Text)
    End Sub

    <Fact>
    Public Sub SkypeRunningGetsTheTemplateWithTheTrack()
        StartSpotify("Air – La femme d'argent")
        StartSkype()
        Form.SkypeMoodMessage.Text = "Listening to %playing%"
        Form.Show()
        Assert.Equal("Skype is running", Form.StartSkype.Text)
        Assert.False(Form.StartSkype.Enabled)
        Assert.Equal("Listening to Air – La femme d'argent", Skype.CurrentUserProfile.RichMoodText)
        Assert.True(Form.CheckTimer.Enabled)
    End Sub

    <Fact>
    Public Sub StartSpotifyStartsItFromTheRegistryFolder()
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Spotify", "", Environment.GetEnvironmentVariable("SPOTIFY_DIR"))
        Form.Show()
        Form.StartSpotify.PerformClick()
        Assert.NotEmpty(Process.GetProcessesByName("Spotify"))
        Assert.Equal("Spotify is running", Form.StartSpotify.Text)
    End Sub

    <Fact>
    Public Sub StartSkypeStartsTheClientAndWaits()
        Form.Show()
        Form.StartSkype.PerformClick()
        Assert.NotEmpty(Process.GetProcessesByName("Skype"))
        Assert.Equal("Skype is running", Form.StartSkype.Text)
    End Sub

    <Fact>
    Public Sub PollingFollowsTheTrackAndStopsWithoutSpotify()
        Dim first = StartSpotify("First")
        StartSkype()
        Form.Show()
        StartSpotify("Second")
        first.Kill()
        Assert.True(Pump(Function() Form.CurrentSongInfo.Text = "Second"))
        Assert.Equal("Second", Skype.CurrentUserProfile.RichMoodText)
        EndStandIns()
        Assert.True(Pump(Function() Form.StartSpotify.Text = "Start Spotify"))
        Assert.False(Form.CheckTimer.Enabled)
    End Sub

    <Fact>
    Public Sub ClosingWithSkypeRunningEmptiesTheMood()
        StartSpotify("Moby – Porcelain")
        StartSkype()
        Form.Show()
        Assert.Equal("Moby – Porcelain", Skype.CurrentUserProfile.RichMoodText)
        Form.Close()
        Assert.Equal("", Skype.CurrentUserProfile.RichMoodText)
    End Sub

    <Fact>
    Public Sub MinimizingHidesAndTrayDoubleClicksToggleTheWindow()
        Form.Show()
        Form.WindowState = FormWindowState.Minimized
        Assert.True(Pump(Function() Not Form.Visible))
        Dim doubleClick = GetType(NotifyIcon).GetMethod("OnMouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        For Each shown In {True, False, True}
            doubleClick.Invoke(Form.NotifyIcon1, {New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)})
            Assert.Equal(shown, Form.Visible)
        Next
        Assert.Equal(FormWindowState.Normal, Form.WindowState)
    End Sub

    <Fact>
    Public Sub TrayMenuExitClosesTheProgram()
        Form.Show()
        Form.ExitToolStripMenuItem.PerformClick()
        Assert.True(Form.IsDisposed)
    End Sub

    ' Spotify's window titled "Spotify" alone: nothing plays, so no song and an empty mood.
    <Fact>
    Public Sub NothingPlayingGivesNoSongAndAnEmptyMood()
        StartSpotify()
        StartSkype()
        Form.SkypeMoodMessage.Text = "Listening to %playing%"
        Form.Show()
        Assert.Equal("No Song Playing", Form.CurrentSongInfo.Text)
        Assert.Equal("", Skype.CurrentUserProfile.RichMoodText)
    End Sub
End Class
