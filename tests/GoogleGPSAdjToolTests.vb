Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Runs GoogleGPSAdjTool.GetAdjustedGPS against GpsOffsetServer on a loopback port, which it
''' reaches because WebRequest.DefaultWebProxy points there. The tool is called directly for
''' positions inside and outside the shifted area, then through the form playing a movie with the
''' China offset on, then against a port with nothing listening. Each test leaves the default proxy
''' as it found it.
''' </summary>
Public Class GoogleGPSAdjToolTests

    ''' <summary>
    ''' The tag is created before the call, so the caller gets it back even when GetAdjustedGPS
    ''' fails. The previous proxy is restored whatever the outcome.
    ''' </summary>
    Private Shared Function Adjust(lat As Double, lon As Double, proxyPort As Integer, ByRef tag As GPSTag) As Boolean
        Dim savedProxy As IWebProxy = WebRequest.DefaultWebProxy
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & proxyPort)
        Try
            tag = New GPSTag With {.Latitude = lat, .Longitude = lon}
            Return GoogleGPSAdjTool.GetAdjustedGPS(tag)
        Finally
            WebRequest.DefaultWebProxy = savedProxy
        End Try
    End Function

    ''' <summary>
    ''' The offset service's stand-in, answering on a free port of 127.0.0.1.
    ''' </summary>
    Private Shared Function StartedService(ByRef port As Integer) As TcpListener
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        port = CType(listener.LocalEndpoint, IPEndPoint).Port
        ' Port 0 above lets the system pick a free port. A background thread does not keep the
        ' test process alive, and stopping the listener makes AcceptTcpClient throw, which ends
        ' Serve.
        Dim server As New Threading.Thread(Sub() GpsOffsetServer.Serve(listener)) With {.IsBackground = True}
        server.Start()
        Return listener
    End Function

    <Fact>
    Public Sub AFixGetsTheOffsetServicesAnswer()
        Dim port As Integer
        Dim listener As TcpListener = StartedService(port)
        Try
            Dim shanghai As GPSTag = Nothing
            Assert.True(Adjust(31.2304, 121.4737, port, shanghai))
            Assert.NotEqual(shanghai.Latitude, shanghai.AdjLatitude)
            Assert.NotEqual(shanghai.Longitude, shanghai.AdjLongitude)
            ' Shanghai lies inside ToGcj02's box, so both coordinates move, each by less than 0.01
            ' degree.
            Assert.InRange(shanghai.AdjLatitude - shanghai.Latitude, -0.01, 0.01)
            Assert.InRange(shanghai.AdjLongitude - shanghai.Longitude, -0.01, 0.01)

            Dim paris As GPSTag = Nothing
            Assert.True(Adjust(48.8566, 2.3522, port, paris))
            ' Paris lies outside the box (longitude 2.3522 < 72.004), so the answer equals the
            ' input to five decimals.
            Assert.Equal(48.8566, paris.AdjLatitude, 5)
            Assert.Equal(2.3522, paris.AdjLongitude, 5)
        Finally
            listener.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub WithTheOffsetOnTheFormAdjustsTheFixesItPlays()
        Dim port As Integer
        Dim listener As TcpListener = StartedService(port)
        Dim savedProxy As IWebProxy = WebRequest.DefaultWebProxy
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & port)
        Dim fixes As New List(Of String)
        For i As Integer = 0 To 49
            ' NAME times count 90 per millisecond, so the 50 fixes fall every 200 ms from 2.0 s to
            ' 11.8 s. The latitude (ddmm.mmmm) climbs from 2232.0000 to 2232.4900, all inside the
            ' box.
            fixes.Add(SampleMovie.Fix((2000 + i * 200) * 90L, (2232 + i / 100).ToString("0.0000", Globalization.CultureInfo.InvariantCulture), "N", "11400.0000", "E"))
        Next
        Dim movie As String = SampleMovie.Write(Path.Combine(FormDriver.WorkingFolder(), "20240105123000.mp4"), 20, fixes.ToArray())
        ' The test relies on the form starting with the movie named in lastConfig.dat in the
        ' working folder.
        File.WriteAllLines("lastConfig.dat", {movie})
        Try
            Using player As New GPSMoviePlayer() With {.isAdjuctChinaGPS = True}
                player.Show()
                FormDriver.Pump(3000)
                ' The start fix and the fixes reached while playing get their offset positions.
                Dim adjusted As List(Of GPSTag) = player.FileGPSTagTable(movie).GPSTagList.Values.Cast(Of GPSTag)().Where(Function(fix) fix.AdjLatitude <> 0).ToList()
                Assert.True(adjusted.Count > 1)
                Assert.Contains(player.FileGPSTagTable(movie).StartGPSTag, adjusted)
                For Each fix As GPSTag In adjusted
                    Assert.NotEqual(fix.Latitude, fix.AdjLatitude)
                    Assert.InRange(fix.AdjLongitude - fix.Longitude, -0.01, 0.01)
                Next
                Assert.True(player.isAdjuctChinaGPS)
            End Using
        Finally
            WebRequest.DefaultWebProxy = savedProxy
            listener.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub AFailedCallGivesFalseAndLeavesTheFix()
        ' The port is bound and released at once, so nothing listens on it. The proxy connection
        ' fails, and GetAdjustedGPS must return False with both adjusted fields left at 0.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Dim tag As GPSTag = Nothing
        Assert.False(Adjust(31.2304, 121.4737, port, tag))
        Assert.Equal(0.0, tag.AdjLatitude)
        Assert.Equal(0.0, tag.AdjLongitude)
    End Sub

End Class
