' Asks a web service for an adjusted coordinate pair for a GPS tag and writes the result back into
' the tag. GetAdjustedGPS puts the tag's latitude and longitude into a query URL and passes it to
' PostDataToUrl. PostDataToUrl sends an HTTP GET and returns the response body decoded as GB2312.
' The reply is split on commas, and its first two fields become the adjusted latitude and
' longitude. Any exception along the way ends in False.
Imports System.Net
Imports System.IO
Imports System.Text
Imports System.Globalization


Public Class GoogleGPSAdjTool

    ''' <summary>
    ''' GPS坐标微调工具, 根据原始GPS坐标输出微调后的GPS坐标
    ''' </summary>
    ''' <param name="IniGpsTag">原始GPS坐标</param>
    Public Shared Function GetAdjustedGPS(ByRef IniGpsTag As GPSTag) As Boolean
        Try
            Dim sResult As String = ""
            Dim sGoffsetURL As String = Nothing
            Dim NSty As NumberStyles = NumberStyles.Any
            ' The en-US culture fixes "." as the decimal separator, so the query and the parsed
            ' reply don't depend on the machine's locale.
            Dim CI As CultureInfo = CultureInfo.CreateSpecificCulture("en-US")
            ' The ".00000" format rounds to five decimals and drops a leading zero, so 0.123456
            ' becomes ".12346" and 39.9 becomes "39.90000".
            sGoffsetURL = "http://gps-offset.example/goffset/goffset1.php?lat=" + IniGpsTag.Latitude.ToString(".00000", CI) + "&lon=" + IniGpsTag.Longitude.ToString(".00000", CI)
            sResult = PostDataToUrl(sGoffsetURL)
            Dim TempValue As Double
            If Not String.IsNullOrEmpty(sResult) Then
                Dim sAdjGpsarray As String() = sResult.Split(","c)
                ' Returns True once the reply has at least two fields, even if neither parses; a
                ' field that fails to parse leaves its adjusted value unchanged.
                If sAdjGpsarray.Length > 1 Then
                    If Double.TryParse(sAdjGpsarray(0), NSty, CI, TempValue) Then IniGpsTag.AdjLatitude = Double.Parse(sAdjGpsarray(0), NSty, CI)
                    If Double.TryParse(sAdjGpsarray(1), NSty, CI, TempValue) Then IniGpsTag.AdjLongitude = Double.Parse(sAdjGpsarray(1), NSty, CI)
                    Return True
                End If
            End If
        Catch ex As Exception

        End Try
        Return False
    End Function

    Private Const sUserAgent As String = _
        "Mozilla/4.0 (compatible; MSIE 7.0; Windows NT 5.2; .NET CLR 1.1.4322; .NET CLR 2.0.50727)"
    Private Const sContentType As String = _
        "application/x-www-form-urlencoded"
    Private Const sResponseEncoding As String = _
        "gb2312"

    Public Shared Function PostDataToUrl(ByVal url As String) As String
        Dim hReq As HttpWebRequest
        hReq = DirectCast(WebRequest.Create(url), HttpWebRequest)
        ' The timeout is in milliseconds, so the request waits at most five seconds for a
        ' response.
        hReq.Timeout = 5000

        If (hReq Is Nothing) Then
            Throw New ApplicationException( _
                String.Format("Invalid url string: {0}", url))
        End If

        hReq.UserAgent = sUserAgent
        hReq.ContentType = sContentType
        hReq.Method = "GET"

        Dim respStream As Stream

        Try
            respStream = hReq.GetResponse().GetResponseStream()
        Catch ex As Exception
            Console.WriteLine( _
                String.Format("GET操作发生异常：{0}", ex.Message))
            ' The exception is rethrown after logging, so GetAdjustedGPS's Catch turns it into
            ' False.
            Throw ex
        End Try

        Dim sRet As String = String.Empty

        Using sRd As New StreamReader(respStream, _
                Encoding.GetEncoding(sResponseEncoding))
            sRet = sRd.ReadToEnd()
        End Using

        respStream.Close()

        Return sRet
    End Function
End Class
