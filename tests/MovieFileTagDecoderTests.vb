''' <summary>
''' Feeds records from SampleMovie.Fix, or written by hand, through
''' MovieFileTagDecoder.BuildGPSInfFromStr into one MovieFileTagInfo, then checks what it holds.
''' NAME times count 90 per millisecond. GPS fixes are keyed by milliseconds / 100 and sensor
''' samples by milliseconds / 200.
''' </summary>
Public Class MovieFileTagDecoderTests

    Private Shared Function Decode(ParamArray records() As String) As MovieFileTagInfo
        Dim info As New MovieFileTagInfo()
        For Each record As String In records
            ' The form hands over the text from $BEGIN up to $END, with a CRLF added.
            MovieFileTagDecoder.BuildGPSInfFromStr(record.Replace("$END", "") & vbCrLf, info)
        Next
        Return info
    End Function

    <Fact>
    Public Sub SouthAndWestGiveNegativeDegreesAndKnotsBecomeKmh()
        ' 900000 / 90 = 10000 ms, which gives key 100. 2232.1234 S is -(22 + 32.1234 / 60),
        ' 11430.0000 W is -114.5, and 10 knots × 1.852 = 18.52 km/h.
        Dim info As MovieFileTagInfo = Decode(SampleMovie.Fix(900000, "2232.1234", "S", "11430.0000", "W", "10"))
        Dim fix As GPSTag = info.GPSTagList(100L)
        Assert.Equal(-(22 + 32.1234 / 60), fix.Latitude, 6)
        Assert.Equal(-114.5, fix.Longitude, 6)
        Assert.Equal(18.52, fix.Speed, 6)
        Assert.Equal(90.0, fix.Direction)
        Assert.Equal(10000L, fix.DurationTime)
        Assert.True(info.IsStartGPSTagLoaded)
        Assert.Same(fix, info.StartGPSTag)
        Assert.Equal(10000L, info.BaseStartTimeMilSecond)
    End Sub

    <Fact>
    Public Sub AVoidFixIsNotStoredButItsSensorSampleIs()
        Dim info As MovieFileTagInfo = Decode(SampleMovie.Fix(900000, "2232.1234", "N", "11400.5000", "E", status:="V", sensor:="0.5:-0.25:1"))
        Assert.Equal(0, info.GPSTagList.Count)
        Assert.False(info.IsStartGPSTagLoaded)
        ' The sample's key is 10000 ms / 200 = 50.
        Dim sample As GSensorTag = info.GSensorTagList(50L)
        Assert.Equal(0.5, sample.AccX)
        Assert.Equal(-0.25, sample.AccY)
        Assert.Equal(1.0, sample.AccZ)
    End Sub

    <Fact>
    Public Sub AGgaRecordIsNoFixAndLeavesItsSlotToTheRmcFix()
        Dim info As MovieFileTagInfo = Decode(
            "$BEGIN$GPGGA,123000,2232.0000,N,11400.0000,E,1,08,0.9,10.0,M,0.0,M,,;NAME:900000;SENSOR:0.3:0.2:0.1$END",
            SampleMovie.Fix(900000, "2233.0000", "N", "11400.0000", "E"))
        ' The GGA record's 22°32' is not stored, so key 100 holds the RMC fix's 22°33'. The GGA's
        ' sensor values still land at key 50.
        Assert.Equal(22 + 33 / 60, CType(info.GPSTagList(100L), GPSTag).Latitude, 6)
        Assert.Same(info.GPSTagList(100L), info.StartGPSTag)
        Assert.Equal(0.3, CType(info.GSensorTagList(50L), GSensorTag).AccX)
    End Sub

    <Fact>
    Public Sub AStandaloneSensorRecordIsKeyedBy200Milliseconds()
        ' 180000 / 90 = 2000 ms, so the sample's key is 2000 / 200 = 10. That time becomes the
        ' base even with no fix.
        Dim tags As MovieFileTagInfo = Decode("$BEGINGSENSOR:0.1:0.2:0.3;NAME:180000$END")
        Dim sample As GSensorTag = tags.GSensorTagList(10L)
        Assert.Equal(0.3, sample.AccZ)
        Assert.Equal(2000L, tags.BaseStartTimeMilSecond)
        Assert.Equal(0, tags.GPSTagList.Count)
    End Sub

    <Fact>
    Public Sub TheFirstFixInASlotIsKeptAndTheSmallestTimeIsTheBase()
        Dim info As MovieFileTagInfo = Decode(
            SampleMovie.Fix(900000, "2232.0000", "N", "11400.0000", "E"),
            SampleMovie.Fix(900090, "2233.0000", "N", "11400.0000", "E"),
            SampleMovie.Fix(450000, "2234.0000", "N", "11400.0000", "E"))
        ' 900090 is 10001 ms, which still falls in key 100, so that fix is dropped. 450000 is 5000
        ' ms, key 50, and it lowers the base, yet StartGPSTag stays the first fix decoded.
        Assert.Equal(2, info.GPSTagList.Count)
        Assert.Equal(22 + 32 / 60, CType(info.GPSTagList(100L), GPSTag).Latitude, 6)
        Assert.Equal(5000L, info.BaseStartTimeMilSecond)
        Assert.Equal(22 + 32 / 60, info.StartGPSTag.Latitude, 6)
    End Sub

End Class
