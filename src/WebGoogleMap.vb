' Generates a complete HTML page, as a string, that shows a Google Maps road map centred on a
' starting coordinate, with a car marker and a coloured polyline track. The embedded script keeps
' the map, the current polyline and the marker in page-level variables, and exposes its operations
' through hidden buttons. A host can move the track by writing a coordinate into the hidden
' hid_posLatitude and hid_posLongitude fields, then clicking btn_addTrack to extend the line or
' btn_rollbackTrack to start a new segment there. btn_clearTrack empties the current path, and
' btn_resize applies the size passed in.
Imports System.IO
Public Class WebGoogleMap
    ''' <summary>
    ''' Latitude and Longitude become the initial centre and the first track point, and
    ''' PathColorType is a one-letter colour code. mapWidth and mapHeight are used only by the
    ''' script's resizemap; at load the canvas fills 100% of the page. isShowFullMap is written into
    ''' a hidden field, and when it is 1, initialize clicks btn_showfullpath after the map is built.
    ''' </summary>
    Public Shared Function iniGoogleMap(ByVal Latitude As Double, ByVal Longitude As Double, ByVal PathColorType As String, ByVal mapWidth As Integer, ByVal mapHeight As Integer, Optional ByVal isShowFullMap As Integer = 0) As String
        Dim allowDecimal As System.Globalization.NumberStyles = System.Globalization.NumberStyles.Any
        ' en-US formatting keeps a dot as the decimal separator in the script literals. For
        ' example, 25.5 is written as 25.5 rather than 25,5, as a comma-decimal culture would
        ' produce, which JavaScript would not read as one number.
        Dim provider As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CreateSpecificCulture("en-US")
        Dim Str, PathColorStr, CarLogoPath As String

        ' Blue is the default, and the chain below overrides it only for G (green options) and S
        ' (red options), so M and any other or empty code stay blue.
        PathColorStr = "polyOptionsBlue"
        If PathColorType = "G" Then PathColorStr = "polyOptionsGreen" Else If PathColorType = "S" Then PathColorStr = "polyOptionsRed" Else If PathColorType = "M" Then PathColorStr = "polyOptionsBlue"
        ' The icon path comes from the running executable's folder, so carlogo2.png is looked up
        ' beside the application.
        CarLogoPath = System.Windows.Forms.Application.StartupPath
        ' Backslashes are doubled because the path is placed inside a double-quoted JavaScript
        ' string. C:\App becomes C:\\App in the source, which the script reads back as C:\App.
        CarLogoPath = CarLogoPath.Replace("\", "\\")
        ' initialize builds the map at zoom 16, a polyline holding only the start point, and the
        ' marker. lastpoly names the polyline that addTrackLatLng extends, recentring the map and
        ' moving the marker. rollBackTrack leaves earlier lines drawn and begins a new polyline at
        ' the given point, so later points do not join the old line. It picks that line's colour
        ' from hid_PathColorType using the same G/S/other rule as above. clearTrack removes points
        ' from the end backward so indexes stay valid. Each map function swallows script errors
        ' silently.
        Str = " <html> " & vbCrLf & _
              " <head> " & vbCrLf & _
              " <meta name=""viewport"" content=""initial-scale=1.0, user-scalable=no"" /> " & vbCrLf & _
              " <meta http-equiv=""content-type"" content=""text/html; charset=UTF-8""/> " & vbCrLf & _
              " <script type=""text/javascript"" src=""http://maps.google.com/maps/api/js?sensor=false&language=en""></script> " & vbCrLf & _
              " <script type=""text/javascript""> " & vbCrLf & _
              "   var poly; " & vbCrLf & _
              "   var lastpoly; " & vbCrLf & _
              "   var map; " & vbCrLf & _
              "    var polyOptionsBlue = { " & vbCrLf & _
              "       strokeColor: '#0000FF', " & vbCrLf & _
              "       strokeOpacity: 0.8, " & vbCrLf & _
              "       strokeWeight: 2 " & vbCrLf & _
              "     } " & vbCrLf & _
              "    var polyOptionsGreen = { " & vbCrLf & _
              "       strokeColor: '#00FFFF', " & vbCrLf & _
              "       strokeOpacity: 0.8, " & vbCrLf & _
              "       strokeWeight: 2 " & vbCrLf & _
              "     } " & vbCrLf & _
              "    var polyOptionsRed = { " & vbCrLf & _
              "       strokeColor: '#FF0000', " & vbCrLf & _
              "       strokeOpacity: 0.8, " & vbCrLf & _
              "       strokeWeight: 2 " & vbCrLf & _
              "     } " & vbCrLf & _
              "   var userMarker;" & vbCrLf & _
              "   var centericon = ""file://" & CarLogoPath & "\\carlogo2.png""; " & vbCrLf & _
              "	var sllLatitude = " & Latitude.ToString(provider) & "; " & vbCrLf & _
              "	var sllLongitude = " & Longitude.ToString(provider) & "; " & vbCrLf & _
              "   function initialize() { " & vbCrLf & _
              "   try {  if (google==null) return; " & vbCrLf & _
              "     var startPos = new google.maps.LatLng(sllLatitude , sllLongitude); " & vbCrLf & _
              "     var myOptions = { " & vbCrLf & _
              "       zoom: 16, " & vbCrLf & _
              "       center: startPos, " & vbCrLf & _
              "       optimized: false, " & vbCrLf & _
              "       mapTypeId: google.maps.MapTypeId.ROADMAP " & vbCrLf & _
              "     }; " & vbCrLf & _
              "     map = new google.maps.Map(document.getElementById('map_canvas'), myOptions); " & vbCrLf & _
              "     poly = new google.maps.Polyline(" & PathColorStr & "); " & vbCrLf & _
              "     poly.setMap(map); " & vbCrLf & _
              "     var path = poly.getPath(); " & vbCrLf & _
              "     path.push(startPos); " & vbCrLf & _
              "     lastpoly = poly; " & vbCrLf & _
              "      userMarker = new google.maps.Marker( {  " & vbCrLf & _
              "             position: startPos,  " & vbCrLf & _
              "             map: map,  " & vbCrLf & _
              "             icon: centericon  " & vbCrLf & _
              "         });  " & vbCrLf & _
              "     //google.maps.event.addListener(map, 'click', addLatLng); " & vbCrLf & _
              "     if (document.getElementById(""hid_isShowFullMap"").value == ""1"") {document.getElementById(""btn_showfullpath"").click();} " & vbCrLf & _
              "   }catch(e){}} " & vbCrLf & _
              "   function addLatLng(event) { " & vbCrLf & _
              "    try { if (google==null) return; " & vbCrLf & _
              "     var path = poly.getPath(); " & vbCrLf & _
              "     path.push(event.latLng); " & vbCrLf & _
              "     map.setCenter(event.latLng); " & vbCrLf & _
              "   }catch(e){}} " & vbCrLf & _
              "   function addTrackLatLng() { " & vbCrLf & _
              "    try { if (google==null) return; " & vbCrLf & _
              "     var nextPos = new google.maps.LatLng(document.getElementById(""hid_posLatitude"").value , document.getElementById(""hid_posLongitude"").value); " & vbCrLf & _
              "     var path = lastpoly.getPath(); " & vbCrLf & _
              "     path.push(nextPos); " & vbCrLf & _
              "     poly = lastpoly " & vbCrLf & _
              "     map.setCenter(nextPos); " & vbCrLf & _
              "     userMarker.setPosition(nextPos);  " & vbCrLf & _
              "   }catch(e){}} " & vbCrLf & _
              "   function clearTrack() { " & vbCrLf & _
              "     try { if (google==null) return; " & vbCrLf & _
              "     var path = poly.getPath(); " & vbCrLf & _
              "     for (var i = path.getLength() -1; i >= 0  ; i--) {path.removeAt(i);};" & vbCrLf & _
              "   }catch(e){}} " & vbCrLf & _
              "   function rollBackTrack() { " & vbCrLf & _
              "     try { if (google==null) return; " & vbCrLf & _
              "     var backToPos = new google.maps.LatLng(document.getElementById(""hid_posLatitude"").value , document.getElementById(""hid_posLongitude"").value); " & vbCrLf & _
              "   var newpoly; " & vbCrLf & _
              "     if (document.getElementById(""hid_PathColorType"").value == ""G"") {newpoly = new google.maps.Polyline(polyOptionsGreen);} " & vbCrLf & _
              "     else if (document.getElementById(""hid_PathColorType"").value == ""S"") {newpoly = new google.maps.Polyline(polyOptionsRed);} " & vbCrLf & _
              "     else {newpoly = new google.maps.Polyline(polyOptionsBlue);} " & vbCrLf & _
              "     newpoly.setMap(map); " & vbCrLf & _
              "     var path = newpoly.getPath(); " & vbCrLf & _
              "     path.push(backToPos); " & vbCrLf & _
              "     lastpoly = newpoly; " & vbCrLf & _
              "     userMarker.setPosition(backToPos);  " & vbCrLf & _
              "   }catch(e){}} " & vbCrLf & _
              "   function resizemap() { " & vbCrLf & _
              "     document.getElementById(""map_canvas"").style.width=""" & mapWidth.ToString & "px""; " & vbCrLf & _
              "     document.getElementById(""map_canvas"").style.height=""" & mapHeight.ToString & "px""; " & vbCrLf & _
              "   } " & vbCrLf & _
              " </script> " & vbCrLf & _
              " </head> " & vbCrLf & _
              " <body onload=""initialize()""> " & vbCrLf & _
              "   <div id=""map_canvas"" style=""width: 100%; height:100%""></div> " & vbCrLf & _
              "    <input type=""button"" id=""btn_showfullpath"" style=""display:none""> " & vbCrLf & _
              "    <input type=""button"" id=""btn_addTrack"" style=""display:none"" onclick=""addTrackLatLng()""> " & vbCrLf & _
              "    <input type=""button"" id=""btn_rollbackTrack"" style=""display:none"" onclick=""rollBackTrack()""> " & vbCrLf & _
              "    <input type=""button"" id=""btn_clearTrack"" style=""display:none"" onclick=""clearTrack()""> " & vbCrLf & _
              "    <input type=""button"" id=""btn_resize"" style=""display:none"" onclick=""resizemap()""> " & vbCrLf & _
              "    <input type=""hidden"" id=""hid_isShowFullMap"" name=""hid_isShowFullMap"" style=""display:none"" value=""" & isShowFullMap.ToString & """> " & vbCrLf & _
              "    <input type=""hidden"" id=""hid_PathColorType"" name=""hid_PathColorType"" style=""display:none"" value=""" & PathColorType & """ > " & vbCrLf & _
              "    <input type=""hidden"" id=""hid_posLatitude"" name=""hid_posLatitude"" style=""display:none"" value=""""> " & vbCrLf & _
              "    <input type=""hidden"" id=""hid_posLongitude"" name=""hid_posLongitude"" style=""display:none"" value=""""> " & vbCrLf & _
              " </body> " & vbCrLf & _
              " </html> "
        ' The returned markup is self-contained apart from the Maps script URL and the local icon
        ' file, and it carries its starting position, colour and size fixed at generation time.
        Return Str
    End Function
End Class
