Imports System.Reflection

Public Class PlayerJobsTests

    Private Shared ReadOnly Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic

    ''' <summary>
    ''' A movie whose fixes and sensor samples come every 200 ms from 2 s on: fix i has latitude
    ''' 22 degrees and i minutes, sensor sample i has X = i / 100.
    ''' </summary>
    Private Shared Function Movie(folder As String, name As String, seconds As Integer, count As Integer, Optional lon As String = "11400.0000") As String
        Dim records As New List(Of String)
        For i As Integer = 0 To count - 1
            records.Add(SampleMovie.Fix((2000 + i * 200) * 90L, (2200 + i).ToString() & ".0000", "N", lon, "E", sensor:=(i / 100).ToString("0.00", Globalization.CultureInfo.InvariantCulture) & ":0.5:1"))
        Next
        Return SampleMovie.Write(Path.Combine(folder, name), seconds, records.ToArray())
    End Function

    ''' <summary>
    ''' The player started on a saved list of three files (the first plays at once).
    ''' </summary>
    Private Shared Function StartedOnThreeFiles(ByRef files As String()) As GPSMoviePlayer
        Dim folder As String = FormDriver.WorkingFolder()
        files = {Movie(folder, "20240105123000.mp4", 40, 50), Movie(folder, "20240105123100.mp4", 30, 50), Movie(folder, "clip.mp4", 20, 50)}
        File.WriteAllLines("lastConfig.dat", files)
        Dim player As New GPSMoviePlayer()
        player.Show()
        FormDriver.Pump(300)
        Return player
    End Function

    Private Shared Function Invoke(player As GPSMoviePlayer, method As String, ParamArray args() As Object) As Object
        Return GetType(GPSMoviePlayer).GetMethod(method, Flags).Invoke(player, args)
    End Function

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
            Dim info As MovieFileTagInfo = player.FileGPSTagTable(path)
            Dim until As Date = Date.Now.AddSeconds(10)
            Do Until info.IsFileTagReadCompleted Or Date.Now > until
                FormDriver.Pump(50)
            Loop
            Assert.True(info.IsFileTagReadCompleted)
            Assert.Equal(600, info.GPSTagList.Count)
            Assert.Equal(600, info.GSensorTagList.Count)
            Assert.Equal(2000L, info.BaseStartTimeMilSecond)
            Assert.Equal(22.0, info.StartGPSTag.Latitude, 6)
        End Using
    End Sub

End Class
