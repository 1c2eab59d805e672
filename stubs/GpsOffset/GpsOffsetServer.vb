' Stand-in for the GPS offset service that GoogleGPSAdjTool asks
' (http://gps-offset.example/goffset/goffset1.php?lat=..&lon=..), which can't be had here. It listens
' on 127.0.0.1 on the port it is given and answers each GET with "lat,lon": the position shifted as
' maps of China shift WGS-84 positions (GCJ-02); positions outside China come back unchanged. The
' program reaches it through http_proxy=http://127.0.0.1:PORT, so the request line carries the whole
' address with its query.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' Main listens on loopback at the port given in its first argument and hands the listener to
''' Serve, which tests also run on listeners of their own. Serve handles one connection at a time:
''' it reads the request line, skips the headers, and returns once AcceptTcpClient fails because the
''' listener was stopped. A query without both a parseable lat and a parseable lon gets a 400 with
''' an empty body. Otherwise the answer is ToGcj02's pair, written with six decimals.
''' </summary>
Public Module GpsOffsetServer

    Private ReadOnly Invariant As CultureInfo = CultureInfo.InvariantCulture

    Public Sub Main(args As String())
        Dim listener As New TcpListener(IPAddress.Loopback, Integer.Parse(args(0)))
        listener.Start()
        Console.WriteLine("GPS offset stand-in listening on 127.0.0.1:" & args(0))
        Serve(listener)
    End Sub

    ''' <summary>
    ''' Answers the connections of the listener one after another until it is stopped.
    ''' </summary>
    Public Sub Serve(listener As TcpListener)
        Do
            Dim client As TcpClient
            Try
                client = listener.AcceptTcpClient()
            Catch ex As SocketException
                Return
            Catch ex As ObjectDisposedException
                Return
            End Try
            Using client
                Dim stream As NetworkStream = client.GetStream()
                Dim reader As New StreamReader(stream, Encoding.ASCII)
                Dim requestLine As String = reader.ReadLine()
                Do While Not String.IsNullOrEmpty(reader.ReadLine())
                Loop
                Dim status As String = "200 OK"
                Dim body As String = ""
                Dim lat, lon As Double
                If requestLine IsNot Nothing AndAlso TryReadQuery(requestLine.Split(" "c)(1), lat, lon) Then
                    Dim adjusted As Double() = ToGcj02(lat, lon)
                    body = adjusted(0).ToString("0.000000", Invariant) & "," & adjusted(1).ToString("0.000000", Invariant)
                Else
                    status = "400 Bad Request"
                End If
                Dim bodyBytes As Byte() = Encoding.ASCII.GetBytes(body)
                Dim head As String = "HTTP/1.1 " & status & vbCrLf & "Content-Type: text/plain; charset=gb2312" & vbCrLf &
                    "Content-Length: " & bodyBytes.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf
                Dim headBytes As Byte() = Encoding.ASCII.GetBytes(head)
                stream.Write(headBytes, 0, headBytes.Length)
                stream.Write(bodyBytes, 0, bodyBytes.Length)
            End Using
        Loop
    End Sub

    Private Function TryReadQuery(target As String, ByRef lat As Double, ByRef lon As Double) As Boolean
        Dim found As Integer = 0
        Dim q As Integer = target.IndexOf("?"c)
        If q < 0 Then Return False
        For Each pair As String In target.Substring(q + 1).Split("&"c)
            Dim parts As String() = pair.Split("="c)
            If parts.Length <> 2 Then Continue For
            If parts(0) = "lat" AndAlso Double.TryParse(parts(1), NumberStyles.Float, Invariant, lat) Then found += 1
            If parts(0) = "lon" AndAlso Double.TryParse(parts(1), NumberStyles.Float, Invariant, lon) Then found += 2
        Next
        Return found = 3
    End Function

    ''' <summary>
    ''' The WGS-84 to GCJ-02 shift, on the Krasovsky 1940 ellipsoid.
    ''' </summary>
    Public Function ToGcj02(lat As Double, lon As Double) As Double()
        If lon < 72.004 Or lon > 137.8347 Or lat < 0.8293 Or lat > 55.8271 Then Return {lat, lon}
        Const a As Double = 6378245.0
        Const ee As Double = 0.00669342162296594
        Dim x As Double = lon - 105.0
        Dim y As Double = lat - 35.0
        Dim dLat As Double = -100.0 + 2.0 * x + 3.0 * y + 0.2 * y * y + 0.1 * x * y + 0.2 * Math.Sqrt(Math.Abs(x)) +
            (20.0 * Math.Sin(6.0 * x * Math.PI) + 20.0 * Math.Sin(2.0 * x * Math.PI)) * 2.0 / 3.0 +
            (20.0 * Math.Sin(y * Math.PI) + 40.0 * Math.Sin(y / 3.0 * Math.PI)) * 2.0 / 3.0 +
            (160.0 * Math.Sin(y / 12.0 * Math.PI) + 320.0 * Math.Sin(y * Math.PI / 30.0)) * 2.0 / 3.0
        Dim dLon As Double = 300.0 + x + 2.0 * y + 0.1 * x * x + 0.1 * x * y + 0.1 * Math.Sqrt(Math.Abs(x)) +
            (20.0 * Math.Sin(6.0 * x * Math.PI) + 20.0 * Math.Sin(2.0 * x * Math.PI)) * 2.0 / 3.0 +
            (20.0 * Math.Sin(x * Math.PI) + 40.0 * Math.Sin(x / 3.0 * Math.PI)) * 2.0 / 3.0 +
            (150.0 * Math.Sin(x / 12.0 * Math.PI) + 300.0 * Math.Sin(x / 30.0 * Math.PI)) * 2.0 / 3.0
        Dim radLat As Double = lat / 180.0 * Math.PI
        Dim magic As Double = 1 - ee * Math.Sin(radLat) * Math.Sin(radLat)
        Dim sqrtMagic As Double = Math.Sqrt(magic)
        dLat = dLat * 180.0 / (a * (1 - ee) / (magic * sqrtMagic) * Math.PI)
        dLon = dLon * 180.0 / (a / sqrtMagic * Math.Cos(radLat) * Math.PI)
        Return {lat + dLat, lon + dLon}
    End Function

End Module
