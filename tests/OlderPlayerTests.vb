Imports System.Reflection

''' <summary>
''' Runs the main form with WMP_VERSION below 12 or below 9, a value the player stub reports as
''' versionInfo. The tests check the outdated-player dialog, the layout without rate controls and
''' the Esc hotkey. Where a test changes PATH or WMP_VERSION, Dispose puts them back, and xUnit
''' calls Dispose after each test on that test's own instance.
''' </summary>
Public Class OlderPlayerTests
    Implements IDisposable

    Private ReadOnly savedPath As String = Environment.GetEnvironmentVariable("PATH")

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("WMP_VERSION", Nothing)
        Environment.SetEnvironmentVariable("PATH", savedPath)
    End Sub

    <Fact>
    Public Sub BelowNineTheDialogOpensItsLinkRunsExplorerAndOkClosesIt()
        ' An explorer.exe of the test's own records the address it is given.
        Dim folder As String = FormDriver.WorkingFolder()
        Dim opened As String = Path.Combine(folder, "opened.txt")
        ' A shell script named explorer.exe writes the argument it receives to opened.txt. It is
        ' made executable and put first on PATH, using ':' separators.
        File.WriteAllText(Path.Combine(folder, "explorer.exe"), "#!/bin/sh" & vbLf & "echo ""$1"" > '" & opened & "'" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(folder, "explorer.exe")).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", folder & ":" & savedPath)
        Environment.SetEnvironmentVariable("WMP_VERSION", "8.0.0.0")

        Dim dialogSeen As Boolean = False
        Using answer As Timer = FormDriver.WhenDialogOpens(
                Function(f) TypeOf f Is MediaPlayerOutDatedlg,
                Sub(f)
                    Dim dialog As MediaPlayerOutDatedlg = DirectCast(f, MediaPlayerOutDatedlg)
                    dialogSeen = True
                    ' LinkClicked is raised through the protected OnLinkClicked with the label's
                    ' first link, and then OK closes the dialog.
                    GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(dialog.LinkLabel1, {New LinkLabelLinkClickedEventArgs(dialog.LinkLabel1.Links(0))})
                    dialog.OK_Button.PerformClick()
                End Sub),
            player As New GPSMoviePlayer()
            player.Show()
            FormDriver.Pump(500)
            Assert.True(dialogSeen)
            ' With the dialog answered, the form reports no rate support at version 8.
            Assert.False(player.IsSupportRate())
        End Using
        ' The dialog's link ran explorer.exe with this address as its argument.
        Assert.Equal("http://windows.microsoft.com/en-US/windows/downloads/windows-media-player", File.ReadAllText(opened).Trim())
    End Sub

    <Fact>
    Public Sub BelowTwelveTheRateControlsHideAndPreviousNextMoveBesidePlayAndStop()
        Environment.SetEnvironmentVariable("WMP_VERSION", "11.0.0.0")
        Using player As New GPSMoviePlayer()
            player.Show()
            FormDriver.Pump(100)
            Assert.False(player.PicBtnForward.Visible)
            Assert.False(player.PicBtnBackward.Visible)
            Assert.False(player.TrackBar_SpeedRate.Visible)
            ' Previous ends where Play begins and Next begins where Stop ends. The volume bar
            ' lines up with its icon.
            Assert.Equal(player.PicBtnPlay.Left - player.PicBtnToPreMovie.Width, player.PicBtnToPreMovie.Left)
            Assert.Equal(player.PicBtnStop.Right, player.PicBtnToNextMovie.Left)
            Assert.Equal(player.PictureBoxVolumn.Top, player.VolumeBar.Top)
        End Using
    End Sub

    <Fact>
    Public Sub EscHotkeyLeavesFullScreen()
        Using player As New GPSMoviePlayer()
            player.Show()
            player.PlayerControl.fullScreen = True
            ' WndProc is called directly with a WM_HOTKEY message of id 100, without any key being
            ' pressed.
            Dim msg As Message = Message.Create(player.Handle, GPSMoviePlayer.WM_HOTKEY, New IntPtr(100), IntPtr.Zero)
            GetType(GPSMoviePlayer).GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(player, {msg})
            Assert.False(player.PlayerControl.fullScreen)
        End Using
    End Sub

End Class
