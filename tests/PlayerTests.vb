Imports System.Reflection

''' <summary>
''' GUI tests of the player window: each test builds sample movies, drives buttons, bars and dialogs
''' through FormDriver, and checks the playback state, list rows and readouts that follow.
''' </summary>
Public Class PlayerTests

    ''' <summary>
    ''' Reaches non-public instance fields through reflection: the file dialog's name box and the
    ''' message box form's text.
    ''' </summary>
    Private Shared ReadOnly Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic

    ''' <summary>
    ''' A movie whose fixes and sensor samples come every 200 ms from 2 s on: fix i has latitude
    ''' 22 degrees and i minutes, sensor sample i has X = i / 100.
    ''' </summary>
    Private Shared Function Movie(folder As String, name As String, seconds As Integer, count As Integer, Optional lon As String = "11400.0000") As String
        ' Fix i is stamped in 90 kHz ticks. For i = 3 that is (2000 + 600) ms × 90 = 234000 ticks.
        ' Its latitude is "2203.0000", which is 22° 3'.
        Dim records As New List(Of String)
        For i As Integer = 0 To count - 1
            ' Integer / Integer gives a Double in VB, and the invariant culture keeps '.' as the
            ' decimal mark on any locale. Sample 15 becomes "0.15:0.5:1".
            records.Add(SampleMovie.Fix((2000 + i * 200) * 90L, (2200 + i).ToString() & ".0000", "N", lon, "E", sensor:=(i / 100).ToString("0.00", Globalization.CultureInfo.InvariantCulture) & ":0.5:1"))
        Next
        ' Returns the full path, so callers can compare it with list rows and player URLs.
        Return SampleMovie.Write(Path.Combine(folder, name), seconds, records.ToArray())
    End Function

    ''' <summary>
    ''' The player started on a saved list of three files (the first plays at once).
    ''' </summary>
    Private Shared Function StartedOnThreeFiles(ByRef files As String()) As GPSMoviePlayer
        ' The three files are 40, 30 and 20 s long, and the array is already in name order, so
        ' files(i) matches list row i.
        Dim folder As String = FormDriver.WorkingFolder()
        files = {Movie(folder, "20240105123000.mp4", 40, 50), Movie(folder, "20240105123100.mp4", 30, 50), Movie(folder, "clip.mp4", 20, 50)}
        ' The list is written before the player is built, since the player loads the saved list
        ' when it starts.
        File.WriteAllLines("lastConfig.dat", files)
        Dim player As New GPSMoviePlayer()
        player.Show()
        ' Lets startup run: the list is filled and the first file begins to play. The caller
        ' disposes the returned player.
        FormDriver.Pump(300)
        Return player
    End Function

    ''' <summary>
    ''' The test runs once for each longitude width, so the chunk boundary falls in two different
    ''' places.
    ''' </summary>
    <Theory>
    <InlineData("11400.0000")>
    <InlineData("11400.00000")>
    Public Sub ReadingAFileDecodesEveryRecordAcrossReadChunks(lon As String)
        ' 600 records take more than one 100,000-byte chunk; the first longitude puts the chunk's
        ' end inside a "$BEGIN", the second inside a record.
        Dim path As String = Movie(FormDriver.WorkingFolder(), "20240105123000.mp4", 130, 600, lon)
        File.WriteAllLines("lastConfig.dat", {path})
        Using player As New GPSMoviePlayer()
            player.Show()
            ' The tag table is keyed by the file's full path.
            Dim info As MovieFileTagInfo = player.FileGPSTagTable(path)
            ' Tags are read while the form runs, so the test polls with a 10 s limit instead of
            ' waiting forever.
            Dim until As Date = Date.Now.AddSeconds(10)
            Do Until info.IsFileTagReadCompleted Or Date.Now > until
                FormDriver.Pump(50)
            Loop
            Assert.True(info.IsFileTagReadCompleted)
            Assert.Equal(600, info.GPSTagList.Count)
            Assert.Equal(600, info.GSensorTagList.Count)
            ' Fix 0 is stamped 2000 ms × 90 = 180000 ticks, which reads back as 2000 ms.
            Assert.Equal(2000L, info.BaseStartTimeMilSecond)
            ' Fix 0 has latitude "2200.0000", which is 22° 0', or 22.0.
            Assert.Equal(22.0, info.StartGPSTag.Latitude, 6)
        End Using
    End Sub

    <Fact>
    Public Sub OpenListsTheChosenFilesSortedByNameAndPlaysTheFirst()
        Dim folder As String = FormDriver.WorkingFolder()
        ' The files are created out of name order, so the row order shows the list sorts them
        ' itself.
        Movie(folder, "20240105123100.mp4", 30, 5)
        Movie(folder, "clip.mp4", 20, 5)
        Movie(folder, "20240105123000.mp4", 40, 5)
        ' The timer answers the Open dialog as soon as a form with an Open button shows.
        Using player As New GPSMoviePlayer(), answer As Timer = FormDriver.WhenDialogOpens(
                Function(f) FormDriver.FindButton(f, "Open") IsNot Nothing,
                Sub(f)
                    ' The dialog's private name box is filled directly, as a user typing several
                    ' names would.
                    Dim names As ComboBox = CType(GetType(FileDialog).GetField("fileNameComboBox", Flags).GetValue(player.OpenFile), ComboBox)
                    ' Quoted names select several files. clip.mp4 comes twice, yet three rows are
                    ' expected, so a duplicate is listed once.
                    names.Text = """20240105123100.mp4"" ""clip.mp4"" ""20240105123000.mp4"" ""clip.mp4"""
                    FormDriver.FindButton(f, "Open").PerformClick()
                End Sub)
            player.Show()
            ' Bare names in the name box resolve against this folder.
            player.OpenFile.InitialDirectory = folder
            FormDriver.Click(player.PicBtnOpenFolder)
            Dim rows As New List(Of String)
            For Each row As ListViewItem In player.fileListLV.Items
                rows.Add(row.SubItems(2).Text & " " & row.SubItems(3).Text)
            Next
            ' Sub-item 2 is the file name and sub-item 3 is the hh:mm:ss duration from the header.
            Assert.Equal({"20240105123000.mp4 00:00:40", "20240105123100.mp4 00:00:30", "clip.mp4 00:00:20"}, rows)
            ' The first file chosen plays, not the first row after sorting.
            Assert.Equal(WMPLib.WMPPlayState.wmppsPlaying, player.PlayerControl.playState)
            Assert.Equal(Path.Combine(folder, "20240105123100.mp4"), player.PlayerControl.URL)
            ' A date-shaped name gives the recorded date. A name like clip.mp4 falls back to the
            ' file's creation time.
            Assert.Equal(New Date(2024, 1, 5, 12, 31, 0), player.FileGPSTagTable(Path.Combine(folder, "20240105123100.mp4")).RecordedDate)
            Assert.Equal(File.GetCreationTime(Path.Combine(folder, "clip.mp4")), player.FileGPSTagTable(Path.Combine(folder, "clip.mp4")).RecordedDate)
        End Using
    End Sub

    <Fact>
    Public Sub PlayPauseStopAndScanChangeThePlayersState()
        Dim files As String() = Nothing
        Using player As GPSMoviePlayer = StartedOnThreeFiles(files)
            ' The icon shown is identified by its top-left pixel against the pause and play
            ' resources.
            Dim pauseColor As Color = Global.Miverix.My.Resources.Resources.pause.GetPixel(0, 0)
            Dim playColor As Color = Global.Miverix.My.Resources.Resources.Play.GetPixel(0, 0)
            Assert.Equal(WMPLib.WMPPlayState.wmppsPlaying, player.PlayerControl.playState)
            ' While playing, the button shows the pause icon.
            Assert.Equal(pauseColor, DirectCast(player.PicBtnPlay.Image, Bitmap).GetPixel(0, 0))
            FormDriver.Click(player.PicBtnPlay)
            Assert.Equal(WMPLib.WMPPlayState.wmppsPaused, player.PlayerControl.playState)
            Assert.Equal(playColor, DirectCast(player.PicBtnPlay.Image, Bitmap).GetPixel(0, 0))
            FormDriver.Click(player.PicBtnForward)
            Assert.Equal(WMPLib.WMPPlayState.wmppsScanForward, player.PlayerControl.playState)
            ' Scanning forward uses the speed bar's value as the playback rate.
            Assert.Equal(player.TrackBar_SpeedRate.CurrentPosition, player.PlayerControl.settings.rate)
            FormDriver.Click(player.PicBtnBackward)
            Assert.Equal(WMPLib.WMPPlayState.wmppsScanReverse, player.PlayerControl.playState)
            FormDriver.Click(player.PicBtnStop)
            Assert.Equal(WMPLib.WMPPlayState.wmppsStopped, player.PlayerControl.playState)
            ' Stop rewinds to 0 and resets the elapsed-time text.
            Assert.Equal(0.0, player.PlayerControl.Ctlcontrols.currentPosition)
            Assert.Equal("00:00", player.Duration.Text)
            FormDriver.Click(player.PicBtnPlay)
            Assert.Equal(WMPLib.WMPPlayState.wmppsPlaying, player.PlayerControl.playState)
        End Using
    End Sub

    <Fact>
    Public Sub NextPreviousAndADoubleClickedRowPlayAndAreHighlighted()
        Dim files As String() = Nothing
        Using player As GPSMoviePlayer = StartedOnThreeFiles(files)
            FormDriver.Click(player.PicBtnToNextMovie)
            Assert.Equal(files(1), player.PlayerControl.URL)
            ' The playing row is LightBlue and the other rows turn back to White.
            Assert.Equal(Color.LightBlue, player.fileListLV.Items(1).BackColor)
            Assert.Equal(Color.White, player.fileListLV.Items(0).BackColor)
            FormDriver.Click(player.PicBtnToPreMovie)
            Assert.Equal(files(0), player.PlayerControl.URL)
            ' A double-click plays the selected row, so the row is selected before the event is
            ' raised.
            player.fileListLV.Items(2).Selected = True
            FormDriver.Raise(player.fileListLV, "OnDoubleClick", EventArgs.Empty)
            Assert.Equal(files(2), player.PlayerControl.URL)
            Assert.Equal(WMPLib.WMPPlayState.wmppsPlaying, player.PlayerControl.playState)
            Assert.Equal(Color.LightBlue, player.fileListLV.Items(2).BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub AtTheEndOfAFileTheNextRowPlays()
        Dim files As String() = Nothing
        Using player As GPSMoviePlayer = StartedOnThreeFiles(files)
            ' Half a second before the end of the 40 s first file, 1.5 s of pumping lets it end
            ' and the next row start.
            player.PlayerControl.Ctlcontrols.currentPosition = 39.5
            FormDriver.Pump(1500)
            Assert.Equal(files(1), player.PlayerControl.URL)
            Assert.Equal(WMPLib.WMPPlayState.wmppsPlaying, player.PlayerControl.playState)
        End Using
    End Sub

    ''' <summary>
    ''' A mouse press on a bar's track at the given share of its scroll length.
    ''' </summary>
    Private Shared Sub PressTrack(bar As PicScrollBar, share As Double)
        ' The thumb can travel the bar's width less its own width.
        Dim scrollLength As Integer = bar.Width - bar.PicBoxScrollBtn.Width
        ' The x offset 3 is the track's inset on the bar, so share 0 falls at the track's first
        ' pixel.
        FormDriver.Raise(bar.PicBoxBg, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 3 + CInt(share * scrollLength), 5, 0))
    End Sub

    <Fact>
    Public Sub ClickingThePositionBarSeeksToThatShare()
        Dim files As String() = Nothing
        Using player As GPSMoviePlayer = StartedOnThreeFiles(files)
            PressTrack(player.PlayScrollBar, 0.5)
            ' Half of a 0–100 bar seeks to half of the 40 s file, 20 s. Playback goes on, so up to
            ' 20.5 s is allowed.
            Assert.Equal(50.0, player.PlayScrollBar.CurrentPosition)
            Assert.InRange(player.PlayerControl.Ctlcontrols.currentPosition, 20.0, 20.5)
        End Using
    End Sub

    <Fact>
    Public Sub SpeedAndVolumeBarsSetThePlayerAndTheirLabels()
        Dim files As String() = Nothing
        Using player As GPSMoviePlayer = StartedOnThreeFiles(files)
            ' Three quarters along the speed bar gives a rate of 1.5, which is also shown as
            ' "×1.5".
            PressTrack(player.TrackBar_SpeedRate, 0.75)
            Assert.Equal(1.5, player.PlayerControl.settings.rate, 6)
            Assert.Equal("×1.5", player.LabelPlayRate.Text)
            ' The volume bar maps to percent: 0.3 gives 30.
            PressTrack(player.VolumeBar, 0.3)
            Assert.Equal(30, player.PlayerControl.settings.volume)
            Assert.Equal("30%", player.LabelVolumn.Text)
        End Using
    End Sub

    <Fact>
    Public Sub WhilePlayingTheReadoutsFollowThePosition()
        Dim files As String() = Nothing
        Using player As GPSMoviePlayer = StartedOnThreeFiles(files)
            ' Gives the player's timer time to update the readouts from the playing position.
            FormDriver.Pump(1500)
            Assert.NotEqual("00:00", player.Duration.Text)
            Assert.True(player.PlayScrollBar.CurrentPosition > 0)
            ' Every fix holds 10 knots, and 10 knots × 1.15078 ≈ 11.508 mph.
            Assert.Equal("011.508MPH", player.txtSpeed.Text)
            ' The latitudes run from 22° 0' onward, so the readout starts "022.".
            Assert.StartsWith("Lat.:022.", player.LabelLatLonInfo.Text)
            Assert.NotEqual("0", player.Label_GXText.Text)
            ' The chart has been drawn on the screen: its red X line shows.
            Dim chart As Rectangle = player.PictureBox_GSensor.RectangleToScreen(player.PictureBox_GSensor.ClientRectangle)
            ' The chart is copied from the screen, so the check sees what was really drawn.
            Dim shot As New Bitmap(chart.Width, chart.Height)
            Using g As Graphics = Graphics.FromImage(shot)
                g.CopyFromScreen(chart.Location, Point.Empty, chart.Size)
            End Using
            Dim red As Boolean = False
            ' Every other column is scanned, which is enough to find a line of pure red.
            For x As Integer = 0 To shot.Width - 1 Step 2
                For y As Integer = 0 To shot.Height - 1
                    If shot.GetPixel(x, y).ToArgb() = Color.Red.ToArgb() Then red = True
                Next
            Next
            Assert.True(red)
        End Using
    End Sub

    <Fact>
    Public Sub TheReadoutsTakeTheSlotOfThePositionPlusTheBaseTime()
        Dim files As String() = Nothing
        Using player As GPSMoviePlayer = StartedOnThreeFiles(files)
            ' Fix i is at 2000 + 200 i ms, and the base time is 2000 ms: 3000 ms into the file is
            ' GPS slot 30 + 20, fix 15; G-sensor slot 15 + 10, sample 15. Paused, the timer leaves
            ' the readouts alone.
            player.PlayerControl.Ctlcontrols.pause()
            ' Position 3000 ms leads to fix 15, "2215.0000". 15' is 0.25°, so the latitude reads
            ' 22.2500 and longitude "11400.0000" reads 114.0000.
            FormDriver.Invoke(player, "updatePosDemo", 3000)
            Assert.Equal("Lat.:022.2500/Lon.:114.0000", player.LabelLatLonInfo.Text)
            ' A BackgroundWorker throws if started while busy, so any run the timer began is let
            ' finish first.
            Do While player.GSensorGraphWorker.IsBusy
                FormDriver.Pump(20)
            Loop
            ' The position in milliseconds is the worker's argument.
            player.GSensorGraphWorker.RunWorkerAsync(3000)
            Do While player.GSensorGraphWorker.IsBusy
                FormDriver.Pump(20)
            Loop
            FormDriver.Invoke(player, "UpdateGSensorLabel")
            ' Sample 15 has X = 0.15, which the label shows as ".15".
            Assert.Equal(".15", player.Label_GXText.Text)
        End Using
    End Sub

    <Fact>
    Public Sub RemoveDropsTheTickedRowsFromTheListAndThePlaylist()
        Dim files As String() = Nothing
        Using player As GPSMoviePlayer = StartedOnThreeFiles(files)
            ' Checked means the row's tick box, not its selection.
            player.fileListLV.Items(1).Checked = True
            FormDriver.Click(player.PicButtonRemoveFile)
            Assert.Equal(2, player.fileListLV.Items.Count)
            ' Sub-item 1 holds the full path.
            Assert.Equal(files(0), player.fileListLV.Items(0).SubItems(1).Text)
            Assert.Equal(files(2), player.fileListLV.Items(1).SubItems(1).Text)
            ' The playlist loses the same file, so playback order matches the list.
            Assert.Equal({files(0), files(2)}, player.PlayerControl.currentPlaylist.Items.ConvertAll(Function(m) m.sourceURL))
        End Using
    End Sub

    <Fact>
    Public Sub TheWindowMovesWithTheMouseAndMinimises()
        Dim files As String() = Nothing
        Using player As GPSMoviePlayer = StartedOnThreeFiles(files)
            Dim start As Point = player.Location
            ' The pointer goes from (300, 20) to (340, 50) between press and move, a shift of 40
            ' by 30, and the window must move by the same shift.
            FormDriver.MovePointer(300, 20)
            FormDriver.Raise(player.PictureBox_ToolBar, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
            FormDriver.MovePointer(340, 50)
            FormDriver.Raise(player.PictureBox_ToolBar, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 50, 40, 0))
            FormDriver.Raise(player.PictureBox_ToolBar, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 50, 40, 0))
            Assert.Equal(New Point(start.X + 40, start.Y + 30), player.Location)
        End Using
        ' With no window manager here a shown window cannot be minimised, so the state is read off
        ' a window not yet shown.
        Using player As New GPSMoviePlayer()
            FormDriver.Click(player.PicBtnMinWin)
            Assert.Equal(FormWindowState.Minimized, player.WindowState)
        End Using
    End Sub

    <Fact>
    Public Sub AnyOtherCloseAsksFirst()
        Dim files As String() = Nothing
        Dim asked As New List(Of String)
        Using player As GPSMoviePlayer = StartedOnThreeFiles(files)
            ' "No" must leave the window open and "Yes" must close it. Both times the same
            ' question must be asked.
            For Each reply As String In {"No", "Yes"}
                Using answer As Timer = FormDriver.WhenDialogOpens(
                        Function(f) f.GetType().Name = "MessageBoxForm",
                        Sub(f)
                            asked.Add(CStr(f.GetType().GetField("msgbox_text", Flags).GetValue(f)))
                            FormDriver.FindButton(f, reply).PerformClick()
                        End Sub)
                    player.Close()
                End Using
                ' Visible stays True only when the answer is No.
                Assert.Equal(reply = "No", player.Visible)
            Next
            Assert.Equal({"Are you sure you want to close?", "Are you sure you want to close?"}, asked)
        End Using
    End Sub

    Private Shared Function Run(program As String, arguments As String, Optional workingFolder As String = Nothing) As Process
        ' Output is redirected so callers can read it, and redirection requires UseShellExecute to
        ' be False.
        Dim info As New ProcessStartInfo(program, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        If workingFolder IsNot Nothing Then info.WorkingDirectory = workingFolder
        Return Process.Start(info)
    End Function

    <Fact>
    Public Sub TheCloseButtonSavesTheListAndEndsTheProgram()
        ' End would end the test host too, so the program runs as its own process.
        Dim folder As String = FormDriver.WorkingFolder()
        ' The saved list holds one real file and one missing file. After the close only the real
        ' one should be saved.
        Dim listed As String = Movie(folder, "20240105123000.mp4", 40, 5)
        File.WriteAllLines(Path.Combine(folder, "lastConfig.dat"), {listed, Path.Combine(folder, "gone.mp4")})
        ' Windows with this title that already exist are noted, so the new program's window can be
        ' told apart.
        Dim others As String = Run("xdotool", "search --name ""^GPS Movie Player$""").StandardOutput.ReadToEnd()
        ' The program starts in the test folder, so it reads and writes that folder's
        ' lastConfig.dat.
        Dim program As Process = Run("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Miverix.exe") & """", folder)
        Try
            ' The program's window is the one that was not there before it started.
            Dim window As String = Nothing
            ' The window is looked for every 200 ms, for up to 20 s.
            Dim until As Date = Date.Now.AddSeconds(20)
            Do While window Is Nothing And Date.Now < until
                Threading.Thread.Sleep(200)
                window = Run("xdotool", "search --onlyvisible --name ""^GPS Movie Player$""").StandardOutput.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).FirstOrDefault(Function(id) Not others.Contains(id))
            Loop
            FormDriver.Pump(1500)
            Dim geometry As String = Run("xdotool", "getwindowgeometry " & window).StandardOutput.ReadToEnd()
            ' Takes the two numbers after "Position:" in xdotool's output as the window's screen x
            ' and y.
            Dim at As String() = Text.RegularExpressions.Regex.Match(geometry, "Position: (\d+),(\d+)").Groups.Cast(Of Text.RegularExpressions.Group)().Skip(1).Select(Function(g) g.Value).ToArray()
            ' The close button stands at the top right, 1135 and 18 pixels into the window as Mono
            ' lays it out here.
            FormDriver.MovePointer(CInt(at(0)) + 1135, CInt(at(1)) + 18)
            ' A click that comes before the window is ready is lost, so it is given again.
            For attempt As Integer = 1 To 5
                ' Each click is followed by up to 2 s of waiting for the program to exit.
                Run("xdotool", "click 1").WaitForExit()
                If program.WaitForExit(2000) Then Exit For
            Next
            Assert.True(program.HasExited)
            Assert.Equal({listed}, File.ReadAllLines(Path.Combine(folder, "lastConfig.dat")))
        Finally
            ' Kills the program if the test fails, so no process is left behind.
            If Not program.HasExited Then program.Kill()
        End Try
    End Sub

End Class
