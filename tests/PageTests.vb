Imports System.Globalization
Imports System.Threading

Public Class PageTests

    <Fact>
    Public Sub TheMapPageWritesDotsAndHoldsEveryIdTheFormDrives()
        Dim saved As CultureInfo = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Try
            Dim page As String = WebGoogleMap.iniGoogleMap(22.5, 114.25, "G", 328, 239)
            Assert.Contains("var sllLatitude = 22.5;", page)
            Assert.Contains("var sllLongitude = 114.25;", page)
            Assert.Contains("poly = new google.maps.Polyline(polyOptionsGreen);", page)
            For Each id As String In {"hid_posLatitude", "hid_posLongitude", "hid_PathColorType", "btn_addTrack", "btn_rollbackTrack", "btn_clearTrack"}
                Assert.Contains("id=""" & id & """", page)
            Next
            Assert.Contains("id=""hid_PathColorType"" name=""hid_PathColorType"" style=""display:none"" value=""G""", page)
            Assert.Contains("carlogo2.png", page)
        Finally
            Thread.CurrentThread.CurrentCulture = saved
        End Try
    End Sub

    <Fact>
    Public Sub TheMapPathColourFollowsThePathColorType()
        Assert.Contains("Polyline(polyOptionsRed); ", WebGoogleMap.iniGoogleMap(1, 2, "S", 10, 10))
        Assert.Contains("Polyline(polyOptionsBlue); ", WebGoogleMap.iniGoogleMap(1, 2, "M", 10, 10))
        Assert.Contains("Polyline(polyOptionsBlue); ", WebGoogleMap.iniGoogleMap(1, 2, "X", 10, 10))
    End Sub

    <Fact>
    Public Sub TheCalendarPageSelectsTheDateAndHoldsTheHostsFields()
        Dim day As New Date(2024, 1, 5)
        Dim page As String = WebCalendar.BuildCalendar(day)
        Assert.Equal(WebCalendar.BuildCalendar1(day) & WebCalendar.BuildCalendar2(day), page)
        Assert.Contains("var Init_Date= ""2024-01-05"";", page)
        Assert.StartsWith("<!DOCTYPE", page)
        Assert.EndsWith("</HTML>", page.TrimEnd())
        For Each id As String In {"txt_recordedDate", "btn_refreshRecordedDate", "hid_selectedDate", "btn_selectDate"}
            Assert.Contains("id=""" & id & """", page)
        Next
        Assert.Contains("hid_selectedDate.value = gdCtrl.value;", page)
    End Sub

End Class
