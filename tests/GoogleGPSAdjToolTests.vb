Imports System.Net
Imports System.Net.Sockets

Public Class GoogleGPSAdjToolTests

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

    <Fact>
    Public Sub AFixGetsTheOffsetServicesAnswer()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        Dim server As New Threading.Thread(Sub() GpsOffsetServer.Serve(listener)) With {.IsBackground = True}
        server.Start()
        Try
            Dim shanghai As GPSTag = Nothing
            Assert.True(Adjust(31.2304, 121.4737, port, shanghai))
            Assert.NotEqual(shanghai.Latitude, shanghai.AdjLatitude)
            Assert.NotEqual(shanghai.Longitude, shanghai.AdjLongitude)
            Assert.InRange(shanghai.AdjLatitude - shanghai.Latitude, -0.01, 0.01)
            Assert.InRange(shanghai.AdjLongitude - shanghai.Longitude, -0.01, 0.01)

            Dim paris As GPSTag = Nothing
            Assert.True(Adjust(48.8566, 2.3522, port, paris))
            Assert.Equal(48.8566, paris.AdjLatitude, 5)
            Assert.Equal(2.3522, paris.AdjLongitude, 5)
        Finally
            listener.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub AFailedCallGivesFalseAndLeavesTheFix()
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
