''' <summary>
''' Starts the player in a fresh folder whose saved list names one real movie and one missing file,
''' and checks that only the real movie is listed, with its path, name and header duration.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartLoadsTheSavedListAndDropsMissingFiles()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "miverix-start-" & Guid.NewGuid().ToString("N"))).FullName
        Dim movie As String = SampleMovie.Write(Path.Combine(folder, "20240105123000.mp4"), 40, SampleMovie.Fix(900000, "2232.1234", "N", "11400.5000", "E"))
        File.WriteAllLines(Path.Combine(folder, "lastConfig.dat"), {movie, Path.Combine(folder, "gone.mp4")})
        ' The player reads lastConfig.dat from the current directory.
        Environment.CurrentDirectory = folder
        Using player As New GPSMoviePlayer()
            player.Show()
            FormDriver.Pump(300)
            Assert.Equal(1, player.fileListLV.Items.Count)
            Assert.Equal(movie, player.fileListLV.Items(0).SubItems(1).Text)
            Assert.Equal("20240105123000.mp4", player.fileListLV.Items(0).SubItems(2).Text)
            Assert.Equal("00:00:40", player.fileListLV.Items(0).SubItems(3).Text)
        End Using
    End Sub

End Class
