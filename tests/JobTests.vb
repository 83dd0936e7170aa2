Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading
Imports Xunit

' The jobs of the program, each through the form as the program runs it, with the Spotify and
' Skype stand-ins as processes. All tests share the display and the process table, so none run
' in parallel (xunit.runner.json).
Public Class JobTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a fresh instance of this class, so every test has its own form and its own
    ''' handle on the mood file that the form writes.
    ''' </summary>
    Private ReadOnly Skype As New SKYPE4COMLib.Skype
    Private ReadOnly Window As New Spotify2Skype

    <DllImport("user32", CharSet:=CharSet.Auto)>
    Private Shared Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    End Function

    Public Sub New()
        EndStandIns()
        ' Writing "stale" means that any later assertion on the mood can only pass if the form
        ' itself wrote the mood during the test.
        Skype.CurrentUserProfile.RichMoodText = "stale"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The closing and Exit tests leave the form disposed already, so it is disposed here only
        ' if it is still open.
        If Not Window.IsDisposed Then Window.Dispose()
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
    Private Shared Function StartSpotify(Optional ByVal track As String = Nothing) As Process
        Dim p = Process.Start(Path.Combine(Environment.GetEnvironmentVariable("SPOTIFY_DIR"), "spotify.exe"),
                              If(track Is Nothing, "", """" & track & """"))
        Dim title = If(track Is Nothing, "Spotify", "Spotify - " & track)
        Assert.True(Pump(Function() FindWindow("SpotifyMainWindow", title) <> IntPtr.Zero), "no window " & title)
        Return p
    End Function

    Private Sub StartSkype()
        Skype.Client.Start()
        Assert.True(Pump(Function() Process.GetProcessesByName("Skype").Length <> 0))
    End Sub

    ' Runs the form's messages until the condition holds or the seconds pass.
    Private Shared Function Pump(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Double = 5) As Boolean
        ' Application.DoEvents runs pending form messages and timer ticks on the test thread, and
        ' the condition is checked every 20 ms until the deadline passes.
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
        Window.Show()
        Assert.Equal("Spotify2Skype", Window.Text)
        Assert.Equal("Start Spotify", Window.StartSpotify.Text)
        Assert.True(Window.StartSpotify.Enabled)
        Assert.Equal("Start Skype", Window.StartSkype.Text)
        Assert.True(Window.StartSkype.Enabled)
        ' With no Spotify window, the form shows its default text and the template %playing%
        ' unchanged.
        Assert.Equal("No Song Playing", Window.CurrentSongInfo.Text)
        Assert.Equal("%playing%", Window.SkypeMoodMessage.Text)
        Assert.Same(Window.ContextMenuStrip1, Window.NotifyIcon1.ContextMenuStrip)
        Assert.Equal("Exit", Window.NotifyIcon1.ContextMenuStrip.Items(0).Text)
        ' The timer stays off while Skype is not running.
        Assert.False(Window.CheckTimer.Enabled)
    End Sub

    <Fact>
    Public Sub SpotifyPlayingShowsItsTrack()
        StartSpotify("Daft Punk – One More Time")
        Window.Show()
        Assert.Equal("Spotify is running", Window.StartSpotify.Text)
        Assert.False(Window.StartSpotify.Enabled)
        Assert.Equal("Daft Punk – One More Time", Window.CurrentSongInfo.Text)
    End Sub

    <Fact>
    Public Sub SkypeRunningGetsTheTemplateWithTheTrack()
        StartSpotify("Air – La femme d'argent")
        StartSkype()
        ' The template is set before Show so that the form's first update replaces %playing% with
        ' the track.
        Window.SkypeMoodMessage.Text = "Listening to %playing%"
        Window.Show()
        Assert.Equal("Skype is running", Window.StartSkype.Text)
        Assert.False(Window.StartSkype.Enabled)
        Assert.Equal("Listening to Air – La femme d'argent", Skype.CurrentUserProfile.RichMoodText)
        Assert.True(Window.CheckTimer.Enabled)
    End Sub

    <Fact>
    Public Sub StartSpotifyStartsItFromTheRegistryFolder()
        ' With no install folder, the button leaves Spotify to be started later.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Spotify", "", "")
        Window.Show()
        Window.StartSpotify.PerformClick()
        ' With an empty install folder, the button keeps its text and stays enabled.
        Assert.Equal("Start Spotify", Window.StartSpotify.Text)
        Assert.True(Window.StartSpotify.Enabled)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Spotify", "", Environment.GetEnvironmentVariable("SPOTIFY_DIR"))
        Window.StartSpotify.PerformClick()
        Assert.NotEmpty(Process.GetProcessesByName("Spotify"))
        Assert.Equal("Spotify is running", Window.StartSpotify.Text)
    End Sub

    <Fact>
    Public Sub StartSkypeStartsTheClientAndWaits()
        Window.Show()
        Window.StartSkype.PerformClick()
        Assert.NotEmpty(Process.GetProcessesByName("Skype"))
        Assert.Equal("Skype is running", Window.StartSkype.Text)
    End Sub

    <Fact>
    Public Sub PollingFollowsTheTrackAndStopsWithoutSpotify()
        Dim first = StartSpotify("First")
        StartSkype()
        Window.Show()
        ' The second window opens before the first is killed, so the test waits for the timer's
        ' poll to find only "Second".
        StartSpotify("Second")
        first.Kill()
        Assert.True(Pump(Function() Window.CurrentSongInfo.Text = "Second"))
        Assert.Equal("Second", Skype.CurrentUserProfile.RichMoodText)
        ' With Spotify gone, the next poll resets the button and stops the timer.
        EndStandIns()
        Assert.True(Pump(Function() Window.StartSpotify.Text = "Start Spotify"))
        Assert.False(Window.CheckTimer.Enabled)
    End Sub

    <Fact>
    Public Sub ClosingWithSkypeRunningEmptiesTheMood()
        StartSpotify("Moby – Porcelain")
        StartSkype()
        Window.Show()
        Assert.Equal("Moby – Porcelain", Skype.CurrentUserProfile.RichMoodText)
        Window.Close()
        ' Closing the form while Skype runs writes an empty mood over the track.
        Assert.Equal("", Skype.CurrentUserProfile.RichMoodText)
    End Sub

    <Fact>
    Public Sub MinimizingHidesAndTrayDoubleClicksToggleTheWindow()
        Window.Show()
        Window.WindowState = FormWindowState.Minimized
        Assert.True(Pump(Function() Not Window.Visible))
        ' OnMouseDoubleClick is protected, so it is called by reflection to simulate a tray
        ' double-click.
        Dim doubleClick = GetType(NotifyIcon).GetMethod("OnMouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' Starting from hidden, each double-click toggles visibility: shown, then hidden, then
        ' shown again.
        For Each shown In {True, False, True}
            doubleClick.Invoke(Window.NotifyIcon1, {New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)})
            Assert.Equal(shown, Window.Visible)
        Next
        ' Being shown from the tray restores the window from Minimized to Normal.
        Assert.Equal(FormWindowState.Normal, Window.WindowState)
    End Sub

    <Fact>
    Public Sub TrayMenuExitClosesTheProgram()
        Window.Show()
        Window.ExitToolStripMenuItem.PerformClick()
        Assert.True(Window.IsDisposed)
    End Sub

    ' Spotify's window titled "Spotify" alone: nothing plays, so no song and an empty mood.
    <Fact>
    Public Sub NothingPlayingGivesNoSongAndAnEmptyMood()
        StartSpotify()
        StartSkype()
        Window.SkypeMoodMessage.Text = "Listening to %playing%"
        Window.Show()
        Assert.Equal("No Song Playing", Window.CurrentSongInfo.Text)
        ' The title "Spotify" has no track, so the mood becomes empty even with a template,
        ' replacing "stale".
        Assert.Equal("", Skype.CurrentUserProfile.RichMoodText)
    End Sub
End Class
