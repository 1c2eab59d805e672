Imports System.Drawing.Printing
Imports System.Reflection

Public Class ToolbarTests

    ''' <summary>
    ''' Builds a 40 s movie named for 2024-01-05 12:30:00 and pauses it at 8 s, so the frame and the
    ''' snapshot's name stay fixed.
    ''' </summary>
    Private Shared Function PlayingSample() As GPSMoviePlayer
        Dim folder As String = FormDriver.WorkingFolder()
        ' The single fix's 900000 ticks are 10000 ms at 90 kHz.
        Dim movie As String = SampleMovie.Write(Path.Combine(folder, "20240105123000.mp4"), 40, SampleMovie.Fix(900000, "2232.1234", "N", "11400.5000", "E"))
        File.WriteAllLines("lastConfig.dat", {movie})
        Dim player As New GPSMoviePlayer()
        player.Show()
        FormDriver.Pump(300)
        player.PlayerControl.Ctlcontrols.pause()
        player.PlayerControl.Ctlcontrols.currentPosition = 8
        Return player
    End Function

    ''' <summary>
    ''' Clicks Snapshot, saves under the offered name and returns the saved JPEG's size.
    ''' </summary>
    Private Shared Function SavedSnapshotSize(player As GPSMoviePlayer) As Size
        ' The timer presses Save as soon as a dialog with a Save button shows, which accepts the
        ' offered name.
        Using answer As Timer = FormDriver.WhenDialogOpens(
                Function(f) FindButton(f, "Save") IsNot Nothing, Sub(f) FindButton(f, "Save").PerformClick())
            ' The snapshot is saved into the directory the test then checks.
            player.SaveSnapDialog.InitialDirectory = Environment.CurrentDirectory
            Click(player.PicBtnSnap)
        End Using
        ' The name is the recorded date from the file name plus the 8 s position: 12:30:00 + 8 s
        ' gives 123008.
        Dim saved As String = Path.Combine(Environment.CurrentDirectory, "20240105123008.jpg")
        Assert.True(File.Exists(saved))
        ' Disposing the image releases its file lock. Size is a value type, so it is returned
        ' intact.
        Using jpeg As Image = Image.FromFile(saved)
            Return jpeg.Size
        End Using
    End Function

    <Fact>
    Public Sub SnapshotSavesTheVideoAreaUnderTheRecordedTime()
        Using player As GPSMoviePlayer = PlayingSample()
            ' The JPEG covers exactly the video control, and the position bar is visible again
            ' afterwards.
            Assert.Equal(player.PlayerControl.Size, SavedSnapshotSize(player))
            Assert.True(player.PlayScrollBar.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub SnapshotOfAWindowReachingPastTheScreenEdge()
        Using player As GPSMoviePlayer = PlayingSample()
            ' Half the window hangs off the right edge of the screen, yet the snapshot must still
            ' have the full video size.
            player.Location = New Point(Screen.PrimaryScreen.Bounds.Width - player.Width \ 2, 0)
            FormDriver.Pump(200)
            Assert.Equal(player.PlayerControl.Size, SavedSnapshotSize(player))
            Assert.True(player.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub SnapshotWithNothingLoadedSaysSo()
        FormDriver.WorkingFolder()
        Dim message As String = Nothing
        Using player As New GPSMoviePlayer(), answer As Timer = FormDriver.WhenDialogOpens(
                Function(f) f.GetType().Name = "MessageBoxForm",
                Sub(f)
                    ' The message box's private text field holds the message it shows.
                    message = CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f))
                    f.Close()
                End Sub)
            player.Show()
            Click(player.PicBtnSnap)
            Assert.Equal("No Movie Playing.", message)
        End Using
    End Sub

    <Fact>
    Public Sub PrintPreviewsTheFrameOnALandscapePage()
        Using player As GPSMoviePlayer = PlayingSample(), answer As Timer = FormDriver.WhenDialogOpens(
                Function(f) TypeOf f Is PrintPreviewDialog, Sub(f) f.Close())
            Click(player.PicBtnPrint)
            ' Opening the print preview pauses playback.
            Assert.Equal(WMPLib.WMPPlayState.wmppsPaused, player.PlayerControl.playState)
            ' The print document is private, so reflection is used to reach it.
            Dim document As PrintDocument = CType(GetType(GPSMoviePlayer).GetField("pDocument", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(player), PrintDocument)
            Assert.True(document.DefaultPageSettings.Landscape)
            ' A preview controller renders the pages as images instead of sending them to a
            ' printer.
            Dim preview As New PreviewPrintController()
            document.PrintController = preview
            document.Print()
            Dim page As Bitmap = DirectCast(preview.GetPreviewPageInfo()(0).Image, Bitmap)
            ' The black frame stands in the middle of the white page.
            Assert.Equal(Color.Black.ToArgb(), page.GetPixel(page.Width \ 2, page.Height \ 2).ToArgb())
            Assert.Equal(Color.White.ToArgb(), page.GetPixel(page.Width \ 2, 1).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub APrintedFrameIsScaledUntilItFitsThePage()
        ' The rule's own example: a 643 x 385 frame at 96 dpi on a page 1100 wide stops at s1 = 164,
        ' drawn 643 * 164 / 96 = 1098 by 385 * 164 / 96 = 658 in the middle of the page.
        Dim frame As New Bitmap(643, 385)
        ' At 96 dpi the frame's drawn size follows the scale rule in the comment above.
        frame.SetResolution(96, 96)
        Using g As Graphics = Graphics.FromImage(frame)
            g.Clear(Color.Red)
        End Using
        Dim page As New Bitmap(1100, 850)
        Using player As New GPSMoviePlayer(), g As Graphics = Graphics.FromImage(page)
            g.Clear(Color.White)
            ' The frame is placed in the private field the page handler prints from.
            GetType(GPSMoviePlayer).GetField("pickedPrintImage", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(player, frame)
            Dim args As New PrintPageEventArgs(g, New Rectangle(0, 0, 1100, 850), New Rectangle(0, 0, 1100, 850), New PageSettings())
            GetType(GPSMoviePlayer).GetMethod("pDocument_PrintPage", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(player, {Nothing, args})
        End Using
        ' The frame is (850 − 658) / 2 = 96 pixels from the top, so its middle row is 96 + 329 =
        ' 425.
        Dim middle As Integer = 96 + 658 \ 2
        ' The 1098-wide frame centred on a 1100-wide page covers x from 1 to 1098, so x = 2 and x
        ' = 1097 are inside it.
        Assert.Equal(Color.Red.ToArgb(), page.GetPixel(2, middle).ToArgb())
        Assert.Equal(Color.Red.ToArgb(), page.GetPixel(1097, middle).ToArgb())
        ' The frame runs from y = 96 to 96 + 658 = 754: rows 90 and 760 are white and rows 100 and
        ' 750 are red.
        Assert.Equal(Color.White.ToArgb(), page.GetPixel(500, 90).ToArgb())
        Assert.Equal(Color.Red.ToArgb(), page.GetPixel(500, 100).ToArgb())
        Assert.Equal(Color.Red.ToArgb(), page.GetPixel(500, 750).ToArgb())
        Assert.Equal(Color.White.ToArgb(), page.GetPixel(500, 760).ToArgb())
    End Sub

End Class
