Imports System.Globalization
Imports System.Text.RegularExpressions
Imports System.Threading
Imports Jint

''' <summary>
''' Checks the HTML that WebGoogleMap and WebCalendar build. The map page's coordinates, path colour
''' and element ids are checked by text. The calendar page is also run in the Jint engine against
''' CalendarElements, a few plain objects for the elements its scripts touch, and the test then
''' reads back cell colours and the host's fields.
''' </summary>
Public Class PageTests

    <Fact>
    Public Sub TheMapPageWritesDotsAndHoldsEveryIdTheFormDrives()
        Dim saved As CultureInfo = Thread.CurrentThread.CurrentCulture
        ' German culture writes 22.5 as 22,5. Finding 22.5 and 114.25 with dots shows the page
        ' formats its numbers without the current culture.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Try
            Dim page As String = WebGoogleMap.iniGoogleMap(22.5, 114.25, "G", 328, 239)
            Assert.Contains("var sllLatitude = 22.5;", page)
            Assert.Contains("var sllLongitude = 114.25;", page)
            ' "G" selects the green polyline, and the same letter is written into the hidden
            ' hid_PathColorType field.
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
        ' "S" gives red and "M" gives blue, and an unknown type such as "X" also gives blue.
        Assert.Contains("Polyline(polyOptionsRed); ", WebGoogleMap.iniGoogleMap(1, 2, "S", 10, 10))
        Assert.Contains("Polyline(polyOptionsBlue); ", WebGoogleMap.iniGoogleMap(1, 2, "M", 10, 10))
        Assert.Contains("Polyline(polyOptionsBlue); ", WebGoogleMap.iniGoogleMap(1, 2, "X", 10, 10))
    End Sub

    <Fact>
    Public Sub TheCalendarPageSelectsTheDateAndHoldsTheHostsFields()
        Dim day As New Date(2024, 1, 5)
        Dim page As String = WebCalendar.BuildCalendar(day)
        ' BuildCalendar is the two halves joined with nothing between them, and the date goes into
        ' Init_Date as yyyy-MM-dd.
        Assert.Equal(WebCalendar.BuildCalendar1(day) & WebCalendar.BuildCalendar2(day), page)
        Assert.Contains("var Init_Date= ""2024-01-05"";", page)
        Assert.StartsWith("<!DOCTYPE", page)
        Assert.EndsWith("</HTML>", page.TrimEnd())
        For Each id As String In {"txt_recordedDate", "btn_refreshRecordedDate", "hid_selectedDate", "btn_selectDate"}
            Assert.Contains("id=""" & id & """", page)
        Next
        Assert.Contains("hid_selectedDate.value = gdCtrl.value;", page)
    End Sub

    ''' <summary>
    ''' The few page elements that the calendar's scripts use, as plain objects: the year and month
    ''' lists, the 42 day cells with their texts, the popup and the host's fields.
    ''' </summary>
    Private Const CalendarElements As String = "
        var window = {}, selectClicks = 0;
        function List(first, count) {
            var list = { value: '', options: [], length: count };
            for (var k = 0; k < count; k++) list.options.push({ value: String(first + k), set selected(on) { if (on) list.value = this.value; } });
            return list;
        }
        var tbSelYear = List(2010, 20), tbSelMonth = List(1, 12), cellText = [], calCell = [];
        for (var k = 0; k < 42; k++) {
            cellText.push({ innerText: '', color: '', style: {} });
            calCell.push({ isRecordedDate: 0, bgColor: '', children: { cellText: cellText[k] } });
        }
        var document = { write: function () {}, all: { txt_recordedDate: { value: '' }, tags: function () { return { length: 0 }; },
            txt1: { value: '', offsetLeft: 0, offsetTop: 0, offsetHeight: 0, offsetParent: { tagName: 'BODY' } } } };
        var VicPopCal = { style: {}, offsetWidth: 0, offsetHeight: 0 };
        var hid_selectedDate = { value: '' }, btn_selectDate = { click: function () { selectClicks++; } };
        function cellOf(day) { for (var k = 0; k < 42; k++) if (cellText[k].color != gcGray && cellText[k].innerText == day) return calCell[k]; }"

    ''' <summary>
    ''' Runs the calendar page for the day as a browser would (its scripts, then its onload), then
    ''' writes the recorded dates and clicks the refresh button as the host does.
    ''' </summary>
    Private Shared Function ShownCalendar(day As Date, recordedDates As String) As Engine
        Dim script As New Engine()
        ' The fake elements come first so that the page's scripts find these globals. cellOf uses
        ' gcGray, which only the page's scripts define, so it works only after they have run.
        script.Execute(CalendarElements)
        ' Only upper-case <SCRIPT> blocks are taken, matched non-greedily. Singleline lets a block
        ' span lines, and each block runs in page order in the same engine.
        For Each block As Match In Regex.Matches(WebCalendar.BuildCalendar(day), "<SCRIPT>(.*?)</SCRIPT>", RegexOptions.Singleline)
            script.Execute(block.Groups(1).Value)
        Next
        ' fload runs as the page's onload would. The recorded dates, a comma-separated list, are
        ' put in the text field before refreshRecordedDate reads them.
        script.Execute("fload(); document.all.txt_recordedDate.value = '" & recordedDates & "'; refreshRecordedDate();")
        Return script
    End Function

    <Fact>
    Public Sub TheCalendarShowsTheDateMarksTheRecordedDaysAndReportsTheChosenDay()
        Dim calendar As Engine = ShownCalendar(New Date(2024, 1, 31), "2024-01-05,2024-01-31")
        Assert.Equal("2024-1", calendar.Evaluate("tbSelYear.value + '-' + tbSelMonth.value").ToString())
        ' The chosen day 31 is blue although it is also recorded. Day 5 is recorded only and shows
        ' red, while day 6 is neither and shows #000000.
        Assert.Equal("blue", calendar.Evaluate("cellOf(31).bgColor").ToString())
        Assert.Equal("red", calendar.Evaluate("cellOf(5).bgColor").ToString())
        Assert.Equal("#000000", calendar.Evaluate("cellOf(6).bgColor").ToString())
        ' Choosing day 15 writes it as yyyy-MM-dd to hid_selectedDate and clicks btn_selectDate
        ' once, which the fake counts.
        calendar.Execute("fSetSelected(cellOf(15));")
        Assert.Equal("2024-01-15", calendar.Evaluate("hid_selectedDate.value").ToString())
        Assert.Equal("1", calendar.Evaluate("selectClicks").ToString())
    End Sub

    <Fact>
    Public Sub RecordedDaysInDecemberAreMarked()
        ' In December, month 12 must be selected and its recorded days marked as well.
        Dim calendar As Engine = ShownCalendar(New Date(2024, 12, 20), "2024-12-05")
        Assert.Equal("2024-12", calendar.Evaluate("tbSelYear.value + '-' + tbSelMonth.value").ToString())
        Assert.Equal("red", calendar.Evaluate("cellOf(5).bgColor").ToString())
    End Sub

End Class
