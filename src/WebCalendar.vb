''' <summary>
''' Generates, as one string, a complete HTML page holding a client-side month calendar that opens
''' on the date passed in. BuildCalendar1 supplies the head, the date parsing, the starting-date
''' globals and the click handlers. BuildCalendar2 supplies the grid drawing, the month navigation
''' and the markup the script writes while the page loads, and BuildCalendar concatenates the two in
''' that order. The page talks to its host only through hidden inputs: the host puts comma-separated
''' dates into txt_recordedDate and clicks btn_refreshRecordedDate to mark them, and a click on a
''' day fills hid_selectedDate and clicks btn_selectDate.
''' </summary>
Public Class WebCalendar

	''' <summary>
	''' Joins the two halves in this order: the first opens the script block and the second closes
	''' it, so neither half is a complete page alone. iniDate chooses the month shown first and the
	''' day marked as selected.
	''' </summary>
	Public Shared Function BuildCalendar(ByVal iniDate As Date) As String

		' The order matters beyond the open script block. The second half's inline document.write
		' code calls fDrawCal with giYear and giMonth, and its handlers call StringToDate and
		' fSetSelected and read the colour variables. All of these are declared in the first half,
		' so swapping the halves would leave those names undefined when the page runs.
		Return WebCalendar.BuildCalendar1(iniDate) + WebCalendar.BuildCalendar2(iniDate)

	End Function

	''' <summary>
	''' Returns the page head, the date helpers and the selection handlers, leaving the script block
	''' open.
	''' </summary>
	Public Shared Function BuildCalendar1(ByVal iniDate As Date) As String

		' StringToDate splits at the first space into date and time, turns '-', '/' and ':' into
		' commas and splits again, and needs at least three date parts. The month is reduced by
		' one because script Date months count from zero, and an unparsable result yields false.
		' If Init_Date fails, giDay is empty, so no cell is marked. fSetDate pads by adding 100
		' and dropping the first digit (7 becomes 107, then 07). In fSetSelected the later
		' gray-cell check decides: a gray day under 15 belongs to the next month, otherwise to the
		' previous one, and month 0 or 13 wraps the year.
		Dim sResult As String = "" _
			& "<!DOCTYPE HTML PUBLIC """ _
			& "-//W3C//DTD HTML 4.0 Transitional//EN"">" & vbCrLf _
			& "<HTML>" & vbCrLf _
			& "<HEAD>" & vbCrLf _
			& "<TITLE>Date&nbsp;</TITLE>" & vbCrLf _
			& "<META http-equiv=""Content-Type"" content=""" _
			& "text/html; charset=gb2312"">" & vbCrLf _
			& "<META content=""MSHTML 6.00.2600.0"" " _
			& "name=""GENERATOR"">" & vbCrLf _
			& "<style>" & vbCrLf _
			& "input" & vbCrLf _
			& "{" & vbCrLf _
			& "font-family:BLACK;" & vbCrLf _
			& "}" & vbCrLf _
			& "</style>" & vbCrLf _
			& "</HEAD>" & vbCrLf _
			& "<BODY onload=""fload()"" style=""margin:0;"">" & vbCrLf _
			& "<SCRIPT>" & vbCrLf _
			& "String.prototype.trim = function()" & vbCrLf _
			& "{" & vbCrLf _
			& "// 用正则表达式将前后空格" & vbCrLf _
			& "// 用空字符串替代。" & vbCrLf _
			& "return this.replace(/(^\s*)|(\s*$)/g, """");" & vbCrLf _
			& "}" & vbCrLf _
			& vbCrLf _
			& vbCrLf _
			& "function StringToDate(DateString){" & vbCrLf _
			& vbTab _
			& "" & vbCrLf _
			& "var ls_Date=DateString;" & vbCrLf _
			& vbTab _
			& "" & vbCrLf _
			& vbTab _
			& "" & vbCrLf _
			& "var r, re;" & vbCrLf _
			& "var strQuote;" & vbCrLf _
			& vbTab _
			& vbCrLf _
			& "re = / /i;            // 创建正则表达式模式。" & vbCrLf _
			& "r = ls_Date.search(re);            // 查找字符串。" & vbCrLf _
			& vbCrLf _
			& "if (r==-1) {" & vbCrLf _
			& "str_1=ls_Date;" & vbCrLf _
			& "}else{" & vbCrLf _
			& "var str_1=ls_Date.substr(0,r)" & vbCrLf _
			& "var str_2=ls_Date.substr(r,ls_Date.length-r)" & vbCrLf _
			& "str_2=str_2.trim();" & vbCrLf _
			& vbTab _
			& vbTab _
			& vbCrLf _
			& "re = /:/g;      " & vbCrLf _
			& "str_2 = str_2.replace(re, "","");" & vbCrLf _
			& "strQuote = "","";" & vbCrLf _
			& "var arrTime = str_2.split(strQuote);" & vbCrLf _
			& "}" & vbCrLf _
			& vbTab _
			& vbCrLf _
			& "re = /-/g;             " & vbCrLf _
			& "str_1 = str_1.replace(re, "","");   " & vbCrLf _
			& vbCrLf _
			& "re = /\//g;             " & vbCrLf _
			& "str_1 = str_1.replace(re, "","");" & vbCrLf _
			& vbCrLf _
			& "strQuote = "","";" & vbCrLf _
			& vbTab _
			& "" & vbCrLf _
			& "var arrDate = str_1.split(strQuote);" & vbCrLf _
			& vbTab _
			& vbCrLf _
			& "if (arrDate.length>2) {" & vbCrLf _
			& "if (arrTime) " & vbCrLf _
			& "{" & vbCrLf _
			& "if (arrTime.length==0)" & vbCrLf _
			& "{" & vbCrLf _
			& "var newDate=new Date(arrDate[0],arrDate[1]-1,arrDate[2]);" & vbCrLf _
			& "}" & vbCrLf _
			& "if (arrTime.length==1)" & vbCrLf _
			& "{" & vbCrLf _
			& "var newDate=new Date(arrDate[0],arrDate[1]-1,arrDate[2],arrTime[0]);" & vbCrLf _
			& "}" & vbCrLf _
			& "if (arrTime.length==2)" & vbCrLf _
			& "{" & vbCrLf _
			& "var newDate=new Date(arrDate[0],arrDate[1]-1,arrDate[2],arrTime[0],arrTime[1]);" & vbCrLf _
			& "}" & vbCrLf _
			& "if (arrTime.length>2)" & vbCrLf _
			& "{" & vbCrLf _
			& "var newDate=new Date(arrDate[0],arrDate[1]-1,arrDate[2],arrTime[0],arrTime[1],arrTime[2]);" & vbCrLf _
			& "}" & vbCrLf _
			& "}else{" & vbCrLf _
			& "var newDate=new Date(arrDate[0],arrDate[1]-1,arrDate[2])" & vbCrLf _
			& "}" & vbCrLf _
			& "}" & vbCrLf _
			& vbTab _
			& vbCrLf _
			& "if (newDate) {" & vbCrLf _
			& "if (isNaN(newDate)) {" & vbCrLf _
			& "return false;" & vbCrLf _
			& "}else{" & vbCrLf _
			& "return newDate" & vbCrLf _
			& "}" & vbCrLf _
			& "}else{" & vbCrLf _
			& "return false" & vbCrLf _
			& "}" & vbCrLf _
			& vbCrLf _
			& "}" & vbCrLf _
			& vbCrLf _
			& vbCrLf _
			& "function IsDate(DateValue) {" & vbCrLf _
			& "newDate=StringToDate(DateValue);" & vbCrLf _
			& vbCrLf _
			& "if (newDate) {" & vbCrLf _
			& "return true;" & vbCrLf _
			& "}else{" & vbCrLf _
			& "return false;" & vbCrLf _
			& "}" & vbCrLf _
			& "}" & vbCrLf _
			& "var Init_Date= """ + iniDate.ToString("yyyy-MM-dd") + """;" & vbCrLf _
			& "var IniFontSize = 8;" & vbCrLf _
			& "var withRecordDate;" & vbCrLf _
			& vbCrLf _
			& "var gdCurDate = new Date();" & vbCrLf _
			& vbCrLf _
			& "if (IsDate(Init_Date)) {" & vbCrLf _
			& "gdCurDate = StringToDate(Init_Date);" & vbCrLf _
			& "var giDay = gdCurDate.getDate();" & vbCrLf _
			& "var giMonth = gdCurDate.getMonth()+1;" & vbCrLf _
			& "var giYear = gdCurDate.getFullYear();" & vbCrLf _
			& "if (giMonth==0) {" & vbCrLf _
			& "giMonth=12" & vbCrLf _
			& "giYear=giYear-1" & vbCrLf _
			& "}" & vbCrLf _
			& vbTab _
			& vbTab _
			& vbCrLf _
			& "}else{" & vbCrLf _
			& "var giDay = """"" & vbCrLf _
			& "var giYear = gdCurDate.getFullYear();" & vbCrLf _
			& "var giMonth = gdCurDate.getMonth()+1;" & vbCrLf _
			& "}" & vbCrLf _
			& vbTab _
			& vbTab _
			& vbCrLf _
			& "" & vbCrLf _
			& vbCrLf _
			& vbCrLf _
			& vbCrLf _
			& "var gdCtrl = new Object();" & vbCrLf _
			& "var goSelectTag = new Array();" & vbCrLf _
			& "var gcGray = ""#808080"";" & vbCrLf _
			& "var gcToggle = ""#0000FF"";" & vbCrLf _
			& "var gcfontcolor = ""#FFFFFF"";" & vbCrLf _
			& "var gcfocusfontcolor = ""#000000"";" & vbCrLf _
			& "var gcBG = ""#000000"";" & vbCrLf _
			& "var gcselectedBG = ""blue"";" & vbCrLf _
			& "var gcwithRecordBG = ""red"";" & vbCrLf _
			& "var previousObject = null;" & vbCrLf _
			& vbCrLf _
			& "var gdNowDate = new Date();" & vbCrLf _
			& "var gNowYear = gdNowDate.getFullYear();" & vbCrLf _
			& "var gNowMonth = gdNowDate.getMonth()+1;" & vbCrLf _
			& "var gNowDay = gdNowDate.getDate();" & vbCrLf _
			& vbCrLf _
			& "var gCalMode = """";" & vbCrLf _
			& "var gCalDefDate = """";" & vbCrLf _
			& vbCrLf _
			& "var CAL_MODE_NOBLANK = ""2"";" & vbCrLf _
			& "var lastSelectedCell;" & vbCrLf _
			& vbCrLf _
			& "function fSetDate(iYear, iMonth, iDay){" & vbCrLf _
			& "//VicPopCal.style.visibility = ""hidden"";" & vbCrLf _
			& "if ((iYear == 0) && (iMonth == 0) && (iDay == 0)){" & vbCrLf _
			& "gdCtrl.value = """";" & vbCrLf _
			& "}else{" & vbCrLf _
			& "iMonth = iMonth + 100 + """";" & vbCrLf _
			& "iMonth = iMonth.substring(1);" & vbCrLf _
			& "iDay   = iDay + 100 + """";" & vbCrLf _
			& "iDay   = iDay.substring(1);" & vbCrLf _
			& "gdCtrl.value = iYear+""-""+iMonth+""-""+iDay;" & vbCrLf _
			& "}" & vbCrLf _
			& "  " _
			& vbCrLf _
			& "for (i in goSelectTag)" & vbCrLf _
			& "goSelectTag[i].style.visibility = ""visible"";" & vbCrLf _
			& "goSelectTag.length = 0;" & vbCrLf _
			& "  " _
			& vbCrLf _
			& "window.returnValue=gdCtrl.value;" & vbCrLf _
			& "hid_selectedDate.value = gdCtrl.value;" & vbCrLf _
			& "btn_selectDate.click()" & vbCrLf _
			& "//window.close();" & vbCrLf _
			& "}" & vbCrLf _
			& vbCrLf _
			& "function HiddenDiv()" & vbCrLf _
			& "{" & vbCrLf _
			& "var i;" & vbCrLf _
			& "VicPopCal.style.visibility = ""hidden"";" & vbCrLf _
			& "for (i in goSelectTag)" & vbCrLf _
			& "goSelectTag[i].style.visibility = ""visible"";" & vbCrLf _
			& "goSelectTag.length = 0;" & vbCrLf _
			& vbCrLf _
			& "}" & vbCrLf _
			& "function fSetSelected(aCell){" & vbCrLf _
			& "var iOffset = 0;" & vbCrLf _
			& "var iYear = parseInt(tbSelYear.value);" & vbCrLf _
			& "var iMonth = parseInt(tbSelMonth.value);" & vbCrLf _
			& "  " _
			& vbCrLf _
			& "aCell.bgColor = gcselectedBG;" & vbCrLf _
			& "if (lastSelectedCell!=null) {if (lastSelectedCell.isRecordedDate == 0){lastSelectedCell.bgColor = gcBG;}else{lastSelectedCell.bgColor = gcwithRecordBG;}};" & vbCrLf _
			& "lastSelectedCell = aCell;" & vbCrLf _
			& "with (aCell.children[""cellText""]){" & vbCrLf _
			& "var iDay = parseInt(innerText);" & vbCrLf _
			& "if (color==gcGray)" & vbCrLf _
			& "iOffset = (Victor<10)?-1:1;" & vbCrLf _
			& vbCrLf _
			& "/*** below temp patch by jsmith ***/" & vbCrLf _
			& "if( color == gcGray ){" & vbCrLf _
			& "iOffset = (iDay < 15 )?1:-1;" & vbCrLf _
			& "}" & vbCrLf _
			& "/*** above temp patch by jsmith ***/" & vbCrLf _
			& vbCrLf _
			& "iMonth += iOffset;" & vbCrLf _
			& "if (iMonth<1) {" & vbCrLf _
			& "iYear--;" & vbCrLf _
			& "iMonth = 12;" & vbCrLf _
			& "}else if (iMonth>12){" & vbCrLf _
			& "iYear++;" & vbCrLf _
			& "iMonth = 1;" & vbCrLf _
			& "}" & vbCrLf _
			& "}" & vbCrLf _
			& "fSetDate(iYear, iMonth, iDay);" & vbCrLf _
			& "}" & vbCrLf _
			& vbCrLf _
			& "function Point(iX, iY){" & vbCrLf _
			& "this.x = iX;" & vbCrLf _
			& "this.y = iY;" & vbCrLf _
			& "}" & vbCrLf _
			& vbCrLf

		' The text ends after Point with the SCRIPT element still open, so it is only usable when
		' BuildCalendar2's text follows it. Init_Date is where iniDate enters the page, formatted
		' with the yyyy-MM-dd pattern and hyphen separators, a shape StringToDate accepts.
		' lastSelectedCell, goSelectTag and gdCtrl are shared state: the click and mouse-out
		' handlers read lastSelectedCell to restore a cell's colour, and fSetDate empties
		' goSelectTag after re-showing the SELECT elements that were hidden when the popup opened.
		Return sResult

	End Function

	''' <summary>
	''' Returns the grid builder, navigation, popup placement, the page-load writes and the hidden
	''' inputs the host uses to talk to the page, and closes the script.
	''' </summary>
	Public Shared Function BuildCalendar2(ByVal iniDate As Date) As String

		' fBuildCal fills rows 1 to 6, seven cells each, with day numbers, and stores spill-over
		' days from the neighbouring months as negatives. Day 0 of a month means the last day of
		' the month before, so new Date(iYear, iMonth, 0) gives the length of 1-based iMonth.
		' Example: first weekday 3 and a 30-day previous month give iOffsetLast = 30-3+1 = 28, so
		' the first row opens -28, -29, -30, 1. fDrawCal writes 42 calCell cells, each holding a
		' cellText font, and fUpdateCal reaches them by index 7*w+d, showing negatives in gray as
		' positive numbers. fSetYearMon calls refreshRecordedDate after redrawing, so
		' recorded-date colours follow the month shown.
		Dim sResult As String = "" _
			& "function fBuildCal(iYear, iMonth) {" & vbCrLf _
			& "var aMonth=new Array();" & vbCrLf _
			& "for(i=1;i<7;i++)" & vbCrLf _
			& "aMonth[i]=new Array(i);" & vbCrLf _
			& "  " _
			& vbCrLf _
			& "var dCalDate=new Date(iYear, iMonth-1, 1);" & vbCrLf _
			& "var iDayOfFirst=dCalDate.getDay();" & vbCrLf _
			& "var iDaysInMonth=new Date(iYear, iMonth, 0).getDate();" & vbCrLf _
			& "var iOffsetLast=new Date(iYear, iMonth-1, 0).getDate()-iDayOfFirst+1;" & vbCrLf _
			& "var iDate = 1;" & vbCrLf _
			& "var iNext = 1;" & vbCrLf _
			& vbCrLf _
			& "for (d = 0; d < 7; d++)" & vbCrLf _
			& "aMonth[1][d] = (d<iDayOfFirst)?-(iOffsetLast+d):iDate++;" & vbCrLf _
			& "for (w = 2; w < 7; w++)" & vbCrLf _
			& "for (d = 0; d < 7; d++)" & vbCrLf _
			& "aMonth[w][d] = (iDate<=iDaysInMonth)?iDate++:-(iNext++);" & vbCrLf _
			& "return aMonth;" & vbCrLf _
			& "}" & vbCrLf _
			& vbCrLf _
			& "function fDrawCal(iYear, iMonth, iCellHeight, sDateTextSize) {" & vbCrLf _
			& "var WeekDay = new Array(""S"",""M"",""T"",""W"",""T"",""F"",""S"");" & vbCrLf _
			& "  " _
			& vbCrLf _
			& "var styleWeekTD = "" bgcolor='""+gcBG+""' borderwidth='0' bordercolor='""+gcBG+""'  valign='middle' align='center' height='""+iCellHeight+""' style='font-size:"" + IniFontSize + ""pt;  BORDER-BOTTOM: #000000 1px solid;BORDER-LEFT: #000000 0px solid;BORDER-RIGHT: #000000 0px solid;BORDER-TOP: #000000 0px solid; "";" & vbCrLf _
			& "var styleTD = "" bgcolor='""+gcBG+""' borderwidth='0' bordercolor='""+gcBG+""'  valign='middle' align='center' height='""+iCellHeight+""' style='font-size:"" + IniFontSize + ""pt; "";" & vbCrLf _
			& "var styleselectedTD = "" bgcolor='""+gcselectedBG+""' borderwidth='0' bordercolor='""+gcBG+""'  valign='middle' align='center' height='""+iCellHeight+""' style='font-size:"" + IniFontSize + ""pt; "";" & vbCrLf _
			& "  " _
			& vbCrLf _
			& "with (document) {" & vbCrLf _
			& "  " & vbTab & vbCrLf _
			& "write(""<tr>"");" & vbCrLf _
			& "for(i=0; i<7; i++) {" & vbCrLf _
			& "if (i==0) {write(""<td ""+styleWeekTD+"" color:red' >"" + WeekDay[i] + ""</td>"")};" & vbCrLf _
			& "if (i==6) {write(""<td ""+styleWeekTD+"" color:DodgerBlue' >"" + WeekDay[i] + ""</td>"")};" & vbCrLf _
			& "if (0<i && i<6) {write(""<td ""+styleWeekTD+"" color:#FFFFFF' >"" + WeekDay[i] + ""</td>"")};" & vbCrLf _
			& "}" & vbCrLf _
			& "write(""</tr>"");" & vbCrLf _
			& vbCrLf _
			& "for (w = 1; w < 7; w++) {" & vbCrLf _
			& "write(""<tr>"");" & vbCrLf _
			& "for (d = 0; d < 7; d++) {" & vbCrLf _
			& "write(""<td id=calCell isRecordedDate=0 ""+styleTD+""cursor:hand;' onMouseOver='this.bgColor=gcToggle;this.style.color=gcfocusfontcolor;' onMouseOut='if (lastSelectedCell!=this) {if (this.isRecordedDate==0) {this.bgColor=gcBG}else{this.bgColor=gcwithRecordBG}};this.style.color=gcfontcolor' onclick='fSetSelected(this)'>"");" & vbCrLf _
			& "write(""<font id=cellText ></font>"");" & vbCrLf _
			& "write(""</td>"")" & vbCrLf _
			& "}" & vbCrLf _
			& "write(""</tr>"");" & vbCrLf _
			& "}" & vbCrLf _
			& vbTab _
			& vbCrLf _
			& "}" & vbCrLf _
			& "}" & vbCrLf _
			& vbCrLf _
			& "function fUpdateCal(iYear, iMonth) {" & vbCrLf _
			& "myMonth = fBuildCal(iYear, iMonth);" & vbCrLf _
			& "var i = 0;" & vbCrLf _
			& "for (w = 0; w < 6; w++)" & vbCrLf _
			& "for (d = 0; d < 7; d++)" & vbCrLf _
			& "with (cellText[(7*w)+d]) {" & vbCrLf _
			& "Victor = i++;" & vbCrLf _
			& "if (myMonth[w+1][d]<0) {" & vbCrLf _
			& "color = gcGray;" & vbCrLf _
			& "innerText = -myMonth[w+1][d];" & vbCrLf _
			& "}else{" & vbCrLf _
			& "// Modified by jsmith for we need " & vbCrLf _
			& "// Saturday displayed in blue font color." & vbCrLf _
			& "//color = ((d==0)||(d==6))?""red"":""black"";" & vbCrLf _
			& vbTab _
			& vbTab _
			& vbTab _
			& vbTab _
			& vbCrLf _
			& "if (giYear==iYear&&giMonth==iMonth&&giDay==myMonth[w+1][d]) {" & vbCrLf _
			& "//style.backgroundColor=""#0A246A""" & vbCrLf _
			& "color=""white"";" & vbCrLf _
			& "}else{" & vbCrLf _
			& "style.backgroundColor=""""" & vbCrLf _
			& "if( d == 0 ){" & vbCrLf _
			& "color = ""red"";" & vbCrLf _
			& "}else if( d == 6 ){" & vbCrLf _
			& "color = ""DodgerBlue"";" & vbCrLf _
			& "}else{" & vbCrLf _
			& "color = ""white"";" & vbCrLf _
			& "}" & vbCrLf _
			& "}" & vbCrLf _
			& vbTab _
			& vbTab _
			& vbTab _
			& vbTab _
			& vbCrLf _
			& "// End of above jsmith" & vbCrLf _
			& "innerText = myMonth[w+1][d];" & vbCrLf _
			& "}" & vbCrLf _
			& "if (giYear==iYear&&giMonth==iMonth&&giDay==myMonth[w+1][d]) {" & vbCrLf _
			& "calCell[(7*w)+d].bgcolor=gcselectedBG;" & vbCrLf _
			& "lastSelectedCell=calCell[(7*w)+d];" & vbCrLf _
			& "}else{" & vbCrLf _
			& "calCell[(7*w)+d].bgcolor=gcBG;" & vbCrLf _
			& "}" & vbCrLf _
			& "}" & vbCrLf _
			& "}" & vbCrLf _
			& vbCrLf _
			& "function fSetYearMon(iYear, iMon){" & vbCrLf _
			& "tbSelMonth.options[iMon-1].selected = true;" & vbCrLf _
			& "for (i = 0; i < tbSelYear.length; i++)" & vbCrLf _
			& "if (tbSelYear.options[i].value == iYear)" & vbCrLf _
			& "tbSelYear.options[i].selected = true;" & vbCrLf _
			& "fUpdateCal(iYear, iMon);" & vbCrLf _
			& "refreshRecordedDate();" & vbCrLf _
			& "}" & vbCrLf _
			& vbCrLf _
			& "function fPrevMonth(){" & vbCrLf _
			& "var iMon = tbSelMonth.value;" & vbCrLf _
			& "var iYear = tbSelYear.value;" & vbCrLf _
			& "  " _
			& vbCrLf _
			& "if (--iMon<1) {" & vbCrLf _
			& "iMon = 12;" & vbCrLf _
			& "iYear--;" & vbCrLf _
			& "}" & vbCrLf _
			& "  " _
			& vbCrLf _
			& "fSetYearMon(iYear, iMon);" & vbCrLf _
			& "}" & vbCrLf _
			& vbCrLf _
			& "function fNextMonth(){" & vbCrLf _
			& "var iMon = tbSelMonth.value;" & vbCrLf _
			& "var iYear = tbSelYear.value;" & vbCrLf _
			& "  " _
			& vbCrLf _
			& "if (++iMon>12) {" & vbCrLf _
			& "iMon = 1;" & vbCrLf _
			& "iYear++;" & vbCrLf _
			& "}" & vbCrLf _
			& "  " _
			& vbCrLf _
			& "fSetYearMon(iYear, iMon);" & vbCrLf _
			& "}" & vbCrLf _
			& vbCrLf _
			& "function fToggleTags(){" & vbCrLf _
			& "with (document.all.tags(""SELECT"")){" & vbCrLf _
			& "for (i=0; i<length; i++)" & vbCrLf _
			& "if ((item(i).Victor!=""Won"")&&fTagInBound(item(i))){" & vbCrLf _
			& "item(i).style.visibility = ""hidden"";" & vbCrLf _
			& "goSelectTag[goSelectTag.length] = item(i);" & vbCrLf _
			& "}" & vbCrLf _
			& "}" & vbCrLf _
			& "}" & vbCrLf _
			& vbCrLf _
			& "function fTagInBound(aTag){" & vbCrLf _
			& "with (VicPopCal.style){" & vbCrLf _
			& "var l = parseInt(left);" & vbCrLf _
			& "var t = parseInt(top);" & vbCrLf _
			& "var r = l+parseInt(width);" & vbCrLf _
			& "var b = t+parseInt(height);" & vbCrLf _
			& "var ptLT = fGetXY(aTag);" & vbCrLf _
			& "return !((ptLT.x>r)||(ptLT.x+aTag.offsetWidth<l)||(ptLT.y>b)||(ptLT.y+aTag.offsetHeight<t));" & vbCrLf _
			& "}" & vbCrLf _
			& "}" & vbCrLf _
			& vbCrLf _
			& "function fGetXY(aTag){" & vbCrLf _
			& "var oTmp = aTag;" & vbCrLf _
			& "var pt = new Point(0,0);" & vbCrLf _
			& "do {" & vbCrLf _
			& "pt.x += oTmp.offsetLeft;" & vbCrLf _
			& "pt.y += oTmp.offsetTop;" & vbCrLf _
			& "oTmp = oTmp.offsetParent;" & vbCrLf _
			& "} while(oTmp.tagName!=""BODY"");" & vbCrLf _
			& "return pt;" & vbCrLf _
			& "}" & vbCrLf _
			& vbCrLf _
			& "// Main: popCtrl is the widget beyond which you want this calendar to appear;" & vbCrLf _
			& "//       dateCtrl is the widget into which you want to put the selected date." & vbCrLf _
			& "// i.e.: <input type=""text"" name=""dc"" style=""text-align:center"" readonly><INPUT type=""button"" value=""V"" onclick=""fPopCalendar(dc,dc);return false"">" & vbCrLf _
			& "function fPopCalendar(popCtrl, dateCtrl, mode, defDate){" & vbCrLf _
			& "gCalMode = mode;" & vbCrLf _
			& "gCalDefDate = defDate;" & vbCrLf _
			& vbTab _
			& vbCrLf _
			& "if (popCtrl == previousObject){" & vbCrLf _
			& "if (VicPopCal.style.visibility == ""visible""){" & vbCrLf _
			& "//HiddenDiv();" & vbCrLf _
			& "return true;" & vbCrLf _
			& "}" & vbCrLf _
			& "  " & vbTab & vbCrLf _
			& "}" & vbCrLf _
			& "previousObject = popCtrl;" & vbCrLf _
			& "gdCtrl = dateCtrl;" & vbCrLf _
			& "fSetYearMon(giYear, giMonth); " & vbCrLf _
			& "var point = fGetXY(popCtrl);" & vbCrLf _
			& vbCrLf _
			& vbCrLf _
			& "with (VicPopCal.style) {" & vbCrLf _
			& "left = point.x;" & vbCrLf _
			& "top  = point.y+popCtrl.offsetHeight;" & vbCrLf _
			& "width = VicPopCal.offsetWidth;" & vbCrLf _
			& "height = VicPopCal.offsetHeight;" & vbCrLf _
			& "fToggleTags(point); " & vbTab & vbCrLf _
			& "visibility = 'visible';" & vbCrLf _
			& "}" & vbCrLf _
			& "}" & vbCrLf _
			& vbCrLf _
			& "var gMonths = new Array(""01"",""02"",""03"",""04"",""05"",""06"",""07"",""08"",""09"",""10"",""11"",""12"");" & vbCrLf _
			& vbCrLf _
			& "with (document) {" & vbCrLf _
			& "write(""<Div id='VicPopCal' style='background-color:""+gcBG+"";OVERFLOW:hidden;POSITION:absolute;VISIBILITY:hidden;border:0px ridge;width:100%;height:100%;top:0;left:0;z-index:100;overflow:hidden'>"");" & vbCrLf _
			& "write(""<table border='0' style='background-color:""+gcBG+""'>"");" & vbCrLf _
			& "write(""<TR>"");" & vbCrLf _
			& "var obj_style="" style='font-size:"" + IniFontSize + ""pt;background-color:""+gcBG+"";color:""+gcfontcolor+"";height:15;BORDER-BOTTOM: #000000 1px solid;BORDER-LEFT: #000000 1px solid;BORDER-RIGHT: #000000 1px solid;BORDER-TOP: #000000 1px solid; ' "";" & vbCrLf _
			& "write(""<td valign='middle' align='center' bgcolor='""+gcBG+""'><input type='button' ""+obj_style+"" name='PrevMonth' value='<' style='height:15;width:10;FONT:normal;font-size:"" + IniFontSize + ""pt' onClick='fPrevMonth()'>"");" & vbCrLf _
			& "write(""&nbsp;<SELECT name='tbSelYear' ""+obj_style+"" onChange='fUpdateCal(tbSelYear.value, tbSelMonth.value)' Victor='Won'>"");" & vbCrLf _
			& "for(i=2010;i<2030;i++)" & vbCrLf _
			& "write(""<OPTION value='""+i+""'>""+i+""</OPTION>"");" & vbCrLf _
			& "write(""</SELECT>"");" & vbCrLf _
			& "write(""&nbsp;<select name='tbSelMonth' ""+obj_style+"" onChange='fUpdateCal(tbSelYear.value, tbSelMonth.value)' Victor='Won'>"");" & vbCrLf _
			& "for (i=0; i<12; i++)" & vbCrLf _
			& "write(""<option value='""+(i+1)+""'>""+gMonths[i]+""</option>"");" & vbCrLf _
			& "write(""</SELECT>"");" & vbCrLf _
			& "write(""&nbsp;<input type='button' ""+obj_style+"" name='PrevMonth' value='>' style='height:15;width:10;FONT:normal;font-size:"" + IniFontSize + ""pt' onclick='fNextMonth()'>"");" & vbCrLf _
			& "write(""</td>"");" & vbCrLf _
			& "write(""</TR><TR>"");" & vbCrLf _
			& "write(""<td align='center'>"");" & vbCrLf _
			& "write(""<DIV style='background-color:""+gcBG+""'><table width='100%' border='0' cellspacing='0' cellpadding='0'>"");" & vbCrLf _
			& "fDrawCal(giYear, giMonth, 8, IniFontSize);" & vbCrLf _
			& "write(""</table></DIV>"");" & vbCrLf _
			& "write(""</td>"");" & vbCrLf _
			& "write(""</TR><TR><TD align='center'>"");" & vbCrLf _
			& "write(""<TABLE width='100%' border='0'><TR><TD align='center'>"");" & vbCrLf _
			& "write(""</td><td algin='center'>"");" & vbCrLf _
			& "write(""</td></tr></table>"");" & vbCrLf _
			& "write(""</TD></TR>"");" & vbCrLf _
			& "write(""</TABLE></Div>"");" & vbCrLf _
			& "}" & vbCrLf _
			& "</SCRIPT>" & vbCrLf _
			& "<SCRIPT>" & vbCrLf _
			& "function fload()" & vbCrLf _
			& "{" & vbCrLf _
			& "fPopCalendar(document.all.txt1, document.all.txt1);" & vbCrLf _
			& "}" & vbCrLf _
			& vbCrLf _
			& "function fload()" & vbCrLf _
			& "{" & vbCrLf _
			& "fPopCalendar(document.all.txt1, document.all.txt1);" & vbCrLf _
			& "}" & vbCrLf _
			& vbCrLf _
			& vbCrLf _
			& "function refreshRecordedDate()" & vbCrLf _
			& "{" & vbCrLf _
			& "withRecordDate = document.all.txt_recordedDate.value.split(',');" & vbCrLf _
			& "if (withRecordDate.length>0){" & vbCrLf _
			& "var iMonth = tbSelMonth.value;" & vbCrLf _
			& "var iYear = tbSelYear.value;" & vbCrLf _
			& "myMonth = fBuildCal(iYear, iMonth);" & vbCrLf _
			& "var i = 0;" & vbCrLf _
			& "for (w = 0; w < 6; w++) {" & vbCrLf _
			& "for (d = 0; d < 7; d++) {" & vbCrLf _
			& "with (calCell[(7*w)+d]) {" & vbCrLf _
			& "isRecordedDate=0;" & vbCrLf _
			& "bgColor=gcBG;" & vbCrLf _
			& "if (withRecordDate!=null) {" & vbCrLf _
			& "if (withRecordDate.length>0) {" & vbCrLf _
			& "for (j in withRecordDate) {" & vbCrLf _
			& "if (withRecordDate[j]!='') {" & vbCrLf _
			& "var giRecordedDate = StringToDate(withRecordDate[j]);" & vbCrLf _
			& "var giRecordedDay = giRecordedDate.getDate();" & vbCrLf _
			& "var giRecordedMonth = giRecordedDate.getMonth()+1;" & vbCrLf _
			& "var giRecordedYear = giRecordedDate.getFullYear();" & vbCrLf _
			& "//alert(giRecordedYear + '-' + giRecordedMonth  + '-' + giRecordedDay + ':'  + iYear + '-' + iMonth  + '-' + myMonth[w+1][d]);" & vbCrLf _
			& "if (giRecordedYear==iYear&&giRecordedMonth==iMonth&&giRecordedDay==myMonth[w+1][d]) {" & vbCrLf _
			& "//style.backgroundColor=""#0A246A""" & vbCrLf _
			& "bgColor=gcwithRecordBG;" & vbCrLf _
			& "isRecordedDate=1;" & vbCrLf _
			& "}" & vbCrLf _
			& "}" & vbCrLf _
			& "}" & vbCrLf _
			& "}" & vbCrLf _
			& "}" & vbCrLf _
			& "if (giYear==iYear&&giMonth==iMonth&&giDay==myMonth[w+1][d]) bgColor=gcselectedBG;" & vbCrLf _
			& "}" & vbCrLf _
			& "}" & vbCrLf _
			& "}" & vbCrLf _
			& "}" & vbCrLf _
			& "}" & vbCrLf _
			& "" & vbCrLf _
			& "//document.onkeydown=fkeydown;" & vbCrLf _
			& "</SCRIPT>" & vbCrLf _
			& "<INPUT id=""txt1"" style=""DISPLAY: none"">" & vbCrLf _
			& "<INPUT id=""txt_recordedDate"" type=""text"" value="""" style=""DISPLAY: none"">" & vbCrLf _
			& "<INPUT id=""btn_refreshRecordedDate"" type=""button"" onclick=""refreshRecordedDate()"" style=""DISPLAY: none"">" & vbCrLf _
			& "<INPUT id=""hid_selectedDate"" type=""hidden"" value="""" style=""DISPLAY: none"">" & vbCrLf _
			& "<INPUT id=""btn_selectDate"" type=""button"" style=""DISPLAY: none"">" & vbCrLf _
			& "</BODY>" & vbCrLf _
			& "</HTML>"

		' The text closes the SCRIPT, BODY and HTML elements opened by BuildCalendar1.
		' fPopCalendar returns at once when the same control is passed while the popup is visible.
		' Otherwise it redraws, places the popup under the control, and hides overlapping SELECT
		' elements except those with Victor='Won', like the popup's own lists. The year list
		' covers 2010 to 2029 only, so a giYear outside that range leaves the list unchanged.
		' refreshRecordedDate resets every cell, then marks red each txt_recordedDate entry
		' matching the shown month, and applies the selected day's blue last. Gray cells never
		' match because their stored values are negative.
		Return sResult

	End Function

End Class
