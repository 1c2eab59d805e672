''' <summary>
''' The rules the player rests on: the list's duration text and recorded dates, the ends of the
''' list, the position bar and the rounded panels.
''' </summary>
Public Class RuleTests

    <Fact>
    Public Sub DurationTextIsHoursMinutesSeconds()
        Using player As New GPSMoviePlayer()
            Assert.Equal("01:02:05", FormDriver.Invoke(player, "FormatSecondtoTimeStr", 3725L))
        End Using
    End Sub

    <Fact>
    Public Sub TheRecordedDateComesFromADateNameElseFromTheCreationTime()
        Dim folder As String = FormDriver.WorkingFolder()
        Using player As New GPSMoviePlayer()
            For Each name As String In {"20240105123000.mp4", "20241399123000.mp4", "2024010512300x.mp4", "clip.mp4"}
                File.WriteAllText(Path.Combine(folder, name), "")
                Dim fi As New FileInfo(Path.Combine(folder, name))
                Dim expected As Date = If(name = "20240105123000.mp4", New Date(2024, 1, 5, 12, 30, 0), fi.CreationTime)
                Assert.Equal(expected, FormDriver.Invoke(player, "GetMovieStartDateByName", name, fi))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub NextAndPreviousStopAtTheEndsOfTheList()
        Dim folder As String = FormDriver.WorkingFolder()
        Dim files As String() = {SampleMovie.Write(Path.Combine(folder, "a.mp4"), 10), SampleMovie.Write(Path.Combine(folder, "b.mp4"), 10)}
        File.WriteAllLines("lastConfig.dat", files)
        Using player As New GPSMoviePlayer()
            player.Show()
            Assert.Equal(files(1), FormDriver.Invoke(player, "GetNextMovie", files(0)))
            Assert.Equal("", FormDriver.Invoke(player, "GetNextMovie", files(1)))
            Assert.Equal(files(0), FormDriver.Invoke(player, "GetPreviousMovie", files(1)))
            Assert.Equal("", FormDriver.Invoke(player, "GetPreviousMovie", files(0)))
            Assert.Equal("", FormDriver.Invoke(player, "GetNextMovie", Path.Combine(folder, "c.mp4")))
        End Using
    End Sub

    ''' <summary>
''' A position bar from 0 to 100, shown on a form of its own.
    ''' </summary>
    Private Shared Function ShownBar(host As Form) As PicScrollBar
        Dim bar As New PicScrollBar()
        host.Controls.Add(bar)
        host.Show()
        FormDriver.Pump(100)
        Return bar
    End Function

    <Fact>
    Public Sub TheBarClampsItsValueAndItsBordersJumpToTheEnds()
        Using host As New Form()
            Dim bar As PicScrollBar = ShownBar(host)
            bar.CurrentPosition = 150
            Assert.Equal(100.0, bar.CurrentPosition)
            bar.CurrentPosition = -5
            Assert.Equal(0.0, bar.CurrentPosition)
            bar.CurrentPosition = 50
            ' The thumb's left edge is its way along the bar (Width less the thumb) * value / MaxValue.
            Assert.Equal(CInt((bar.Width - bar.PicBoxScrollBtn.Width) * 0.5), bar.PicBoxScrollBtn.Left)
            FormDriver.Raise(bar.BorderRight, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
            Assert.Equal(100.0, bar.CurrentPosition)
            Assert.Equal(bar.Width - bar.PicBoxScrollBtn.Width, bar.PicBoxScrollBtn.Left)
            FormDriver.Raise(bar.borderLeft, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
            Assert.Equal(0.0, bar.CurrentPosition)
            ' A press on the track's last pixel, or on its first with a MinValue above 0, stays
            ' within the bar's values.
            FormDriver.Raise(bar.PicBoxBg, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, bar.PicBoxBg.Width - 1, 5, 0))
            Assert.Equal(100.0, bar.CurrentPosition)
            bar.MinValue = 10
            FormDriver.Raise(bar.PicBoxBg, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 3, 5, 0))
            Assert.Equal(10.0, bar.CurrentPosition)
        End Using
    End Sub

    <Fact>
    Public Sub AClickOrADragGivesTheValueAtThatPlace()
        Using host As New Form()
            Dim bar As PicScrollBar = ShownBar(host)
            Dim clicked As Integer = 0
            AddHandler bar.ScrollClicked, Sub() clicked += 1
            ' The scroll length is the thumb's way along the bar: a press at 3 + half of it is 50 %.
            Dim scrollLength As Integer = bar.Width - bar.PicBoxScrollBtn.Width
            FormDriver.Raise(bar.PicBoxBg, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 3 + scrollLength \ 2, 5, 0))
            Assert.Equal(50.0, bar.CurrentPosition)
            Assert.Equal(1, clicked)
            ' A drag moves the value by the pointer's way over the scroll length, keeps the thumb
            ' under the pointer, and holds off outside updates meanwhile.
            Dim thumb As Integer = bar.PicBoxScrollBtn.Left
            FormDriver.MovePointer(100, 100)
            FormDriver.Raise(bar.PicBoxScrollBtn, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0))
            FormDriver.MovePointer(160, 100)
            FormDriver.Raise(bar.PicBoxScrollBtn, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 62, 2, 0))
            bar.CurrentPosition = 10
            Assert.Equal(CInt((thumb + 60) / scrollLength * 100), CInt(bar.CurrentPosition))
            Assert.InRange(bar.PicBoxScrollBtn.Left, thumb + 60 - scrollLength \ 100, thumb + 60 + scrollLength \ 100)
            ' MaxValue comes only at the end of the track.
            FormDriver.MovePointer(100 - thumb + scrollLength - 10, 100)
            FormDriver.Raise(bar.PicBoxScrollBtn, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 2, 2, 0))
            Assert.True(bar.CurrentPosition < 100)
            ' Past the end the drag stops at MaxValue.
            FormDriver.MovePointer(1200, 100)
            FormDriver.Raise(bar.PicBoxScrollBtn, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 700, 2, 0))
            Assert.Equal(100.0, bar.CurrentPosition)
            FormDriver.Raise(bar.PicBoxScrollBtn, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 700, 2, 0))
            Assert.Equal(2, clicked)
            ' A bar widened after it is shown keeps its track inset and reads clicks on its new length.
            bar.Width += 100
            Assert.Equal(bar.Width - 6, bar.PicBoxBg.Width)
            FormDriver.Raise(bar.PicBoxBg, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 3 + (bar.Width - bar.PicBoxScrollBtn.Width) \ 2, 5, 0))
            Assert.Equal(50.0, bar.CurrentPosition)
        End Using
    End Sub

    <Fact>
    Public Sub ARoundPanelRunsItsPaintAndResizeHandlersAndPaintsAnyCorner()
        Using host As New Form(), panel As New RoundPanel() With {.Size = New Size(100, 60)}
            host.Controls.Add(panel)
            host.Show()
            Dim painted, resized As Integer
            AddHandler panel.Paint, Sub() painted += 1
            AddHandler panel.Resize, Sub() resized += 1
            panel.Width = 120
            Assert.Equal(1, resized)
            ' A corner of 2 leaves the inner box no corner at all.
            panel.MatrixRound = 2
            Using shot As New Bitmap(panel.Width, panel.Height)
                panel.DrawToBitmap(shot, New Rectangle(Point.Empty, shot.Size))
                Assert.Equal(panel.InsideBackColor.ToArgb(), shot.GetPixel(60, 30).ToArgb())
            End Using
            Assert.True(painted > 0)
        End Using
    End Sub

End Class
