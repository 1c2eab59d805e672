' Decodes one tag record from a movie file into GPS and accelerometer samples and stores them in a
' MovieFileTagInfo passed by reference. The record is split on semicolons: first a comma-separated
' GPS sentence or GSENSOR item, then a colon-separated timestamp, then an optional colon-separated
' SENSOR item. The timestamp divided by 90 becomes the DurationTime of both samples and can lower
' BaseStartTimeMilSecond. Numbers are parsed with en-US culture, so a dot is always the decimal
' separator.
Imports System.Globalization
Public Class MovieFileTagDecoder

    ''' <summary>
    ''' Called once per record, with thisFileTagInfo accumulating across calls. The first valid fix
    ''' and the smallest timestamp persist, and a record whose time bucket is already filled is
    ''' dropped.
    ''' </summary>
    Public Shared Function BuildGPSInfFromStr(ByVal GPSTextBlock As String, ByRef thisFileTagInfo As MovieFileTagInfo) As Boolean


        Dim sItems() As String = GPSTextBlock.Split(New Char() {";"})
        Dim tmp As Double
        Dim tmpGPSTag As GPSTag
        Dim tmpGSensorTag As GSensorTag
        Dim NumStyle As System.Globalization.NumberStyles = NumberStyles.Any '数字格式
        Dim NumCulture As CultureInfo = CultureInfo.CreateSpecificCulture("en-US")

        If String.IsNullOrEmpty(sItems(0)) = False Then
            Dim sItemsGPS As String()
            sItemsGPS = sItems(0).Split(New Char() {","})
            tmpGPSTag = New GPSTag()
            tmpGSensorTag = New GSensorTag()

            Dim sItemsTimeStamp As String()
            If String.IsNullOrEmpty(sItems(1)) = False Then
                sItemsTimeStamp = sItems(1).Split(New Char() {":"})
                If sItemsTimeStamp.Length > 1 Then

                    ' Example: a timestamp field of 900000 gives 900000 / 90 = 10000.
                    ' BaseStartTimeMilSecond starts at -1, so the first timestamp always replaces
                    ' it and later ones can only lower it.
                    If Double.TryParse(sItemsTimeStamp(1), NumStyle, NumCulture, tmp) Then
                        Dim thisTime As Long = Math.Round(Double.Parse(sItemsTimeStamp(1), NumStyle, NumCulture) / 90)
                        tmpGPSTag.DurationTime = thisTime
                        tmpGSensorTag.DurationTime = thisTime
                        If thisFileTagInfo.BaseStartTimeMilSecond = -1 Then
                            thisFileTagInfo.BaseStartTimeMilSecond = thisTime
                        Else
                            If thisTime < thisFileTagInfo.BaseStartTimeMilSecond Then thisFileTagInfo.BaseStartTimeMilSecond = thisTime
                        End If
                    End If

                End If
            End If

            ' A GPGGA record passes this check, but only RMC fields are decoded below, so it is not
            ' stored as a fix; its sensor item is still read.
            If (sItemsGPS(0) = "$BEGIN$GPRMC" Or sItemsGPS(0) = "$BEGIN$GPGGA") Then

                Dim bIsValied As Boolean = True
                ' GPS samples are bucketed per 100 time units. DurationTime 10000 and 10049 both
                ' map to key 100, and 10050 (100.5) also gives 100 because Math.Round rounds
                ' halves to even.
                Dim dur As Long = Math.Round(tmpGPSTag.DurationTime / 100)

                ' A Hashtable indexed with a missing key yields Nothing. So an existing fix for
                ' this bucket ends the call at once, and neither a new fix nor this record's
                ' SENSOR item is stored.
                If Not thisFileTagInfo.GPSTagList(dur) Is Nothing Then
                    Return True
                End If


                If (sItemsGPS(0) = "$BEGIN$GPRMC") Then

                    ' Field 2 is the RMC status. V marks the fix void: its values are still
                    ' parsed, but it is neither stored nor used as the start tag.
                    If sItemsGPS(2) = "V" Then bIsValied = False

                    Dim tmp2 As Double
                    Dim dblTmpLat As Double
                    Dim dblTmpLog As Double
                    Dim dblLat As Double
                    Dim dblLong As Double
                    '3: 
                    'Latitude, 
                    'In DDDMM.MMMM format. The leading zeros must be transmitted, as must be the leading 
                    'zeros on Longitude. 

                    If Double.TryParse(sItemsGPS(3), NumStyle, NumCulture, tmp) Then
                        ' The integer part is degrees followed by two minute digits. Example:
                        ' 2503.1234 splits into 2503 and 1234, giving degrees 25 and minutes 03.
                        Dim sGPSTmpLat As String() = sItemsGPS(3).Split(New Char() {"."})
                        If Double.TryParse(sGPSTmpLat(0), NumStyle, NumCulture, tmp2) Then
                            dblTmpLat = Double.Parse(sGPSTmpLat(0).Substring(0, sGPSTmpLat(0).Length - 2), NumStyle, NumCulture)
                            dblLat = Double.Parse(sGPSTmpLat(0).Substring(sGPSTmpLat(0).Length - 2, 2), NumStyle, NumCulture)

                        End If
                        If Double.TryParse(sGPSTmpLat(1), NumStyle, NumCulture, tmp2) Then
                            Dim dblLatXiaoShu As String = Double.Parse(sGPSTmpLat(1), NumStyle, NumCulture)
                        End If

                        ' The minutes are rebuilt from the whole minutes and the fraction digits,
                        ' then turned into degrees: 25 + 3.1234 / 60 = 25.052057. Field 4 equal to
                        ' S then makes the result negative.
                        dblLat = dblTmpLat + Double.Parse(dblLat.ToString + "." + sGPSTmpLat(1), NumStyle, NumCulture) / 60

                        If sItemsGPS(4) = "S" Then dblLat = dblLat * -1

                        tmpGPSTag.Latitude = dblLat
                    End If

                    '5, 	
                    'Longitude, 
                    'In DDDMM.MMMM format. The leading zeros must be transmitted, as must be the leading 
                    'zeros on Latitude. 
                    If Double.TryParse(sItemsGPS(5), NumStyle, NumCulture, tmp) Then
                        Dim sGPSTmpLog As String() = sItemsGPS(5).Split(New Char() {"."})
                        If Double.TryParse(sGPSTmpLog(0), NumStyle, NumCulture, tmp2) Then
                            dblTmpLog = Double.Parse(sGPSTmpLog(0).Substring(0, sGPSTmpLog(0).Length - 2), NumStyle, NumCulture)
                            dblLong = Double.Parse(sGPSTmpLog(0).Substring(sGPSTmpLog(0).Length - 2, 2), NumStyle, NumCulture)
                        End If
                        If Double.TryParse(sGPSTmpLog(1), NumStyle, NumCulture, tmp2) Then
                            Dim dblLogXiaoShu As Double = Double.Parse(sGPSTmpLog(1), NumStyle, NumCulture)
                        End If

                        ' Same split as latitude, but with three degree digits: 12130.5000 gives
                        ' 121 + 30.5 / 60 = 121.508333, negated when field 6 is W.
                        dblLong = dblTmpLog + Double.Parse(dblLong.ToString + "." + sGPSTmpLog(1), NumStyle, NumCulture) / 60

                        If sItemsGPS(6) = "W" Then dblLong = dblLong * -1

                        tmpGPSTag.Longitude = dblLong
                    End If


                    'Speed 
                    'Unit is KM/H 
                    If Double.TryParse(sItemsGPS(7), NumStyle, NumCulture, tmp) Then
                        ' Field 7 is speed in knots, so 10 knots is stored as 18.52.
                        tmpGPSTag.Speed = Double.Parse(sItemsGPS(7), NumStyle, NumCulture) * 1.852
                    End If

                    ' Direction,
                    '-1 means not applicable
                    'Unit is from 0 to 359.99 degree
                    If Double.TryParse(sItemsGPS(8), NumStyle, NumCulture, tmp) Then
                        ' An empty field fails TryParse and leaves Direction at 0.
                        tmpGPSTag.Direction = Double.Parse(sItemsGPS(8), NumStyle, NumCulture)
                    End If
                Else
                    bIsValied = False
                End If
                ' The third item must contain SENSOR and split into at least four colon parts.
                ' Parts 1 to 3 are X, Y and Z, and any part that fails to parse stays 0.
                If (sItems.Length > 2 AndAlso String.IsNullOrEmpty(sItems(2)) = False AndAlso InStr(sItems(2), "SENSOR") > 0) Then
                    Dim sItemsSense As String()
                    sItemsSense = sItems(2).Split(New Char() {":"})
                    If sItemsSense.Length > 3 Then
                        If Double.TryParse(sItemsSense(1), NumStyle, NumCulture, tmp) Then
                            tmpGSensorTag.AccX = Double.Parse(sItemsSense(1), NumStyle, NumCulture)
                        End If
                        If Double.TryParse(sItemsSense(2), NumStyle, NumCulture, tmp) Then
                            tmpGSensorTag.AccY = Double.Parse(sItemsSense(2), NumStyle, NumCulture)
                        End If
                        If Double.TryParse(sItemsSense(3), NumStyle, NumCulture, tmp) Then
                            tmpGSensorTag.AccZ = Double.Parse(sItemsSense(3), NumStyle, NumCulture)
                        End If
                        ' Sensor samples use wider buckets of 200 units, so DurationTime 10000
                        ' maps to key 50, and an existing key keeps its first sample.
                        Dim dur2 As Long = Math.Round(tmpGSensorTag.DurationTime / 200)
                        If Not thisFileTagInfo.GSensorTagList.ContainsKey(dur2) Then
                            Try
                                thisFileTagInfo.GSensorTagList.Add(dur2, tmpGSensorTag)
                            Catch ex As Exception

                            End Try

                        End If
                    End If
                End If

                ' Only the first valid fix over all calls becomes StartGPSTag, and that same
                ' object is also placed in GPSTagList.
                If bIsValied = True Then
                    If thisFileTagInfo.IsStartGPSTagLoaded = False Then
                        thisFileTagInfo.StartGPSTag = tmpGPSTag
                        thisFileTagInfo.IsStartGPSTagLoaded = True
                    End If

                    If Not thisFileTagInfo.GPSTagList.ContainsKey(dur) Then thisFileTagInfo.GPSTagList.Add(dur, tmpGPSTag)
                End If
            ElseIf InStr(sItemsGPS(0), "$BEGINGSENSOR") > 0 Then
                Dim sItemsSense As String()
                ' A GSENSOR item carries X, Y and Z in its own colon parts 1 to 3. It is stored
                ' whenever its bucket is free, with zeros if part 1 does not parse.
                sItemsSense = sItemsGPS(0).Split(New Char() {":"})
                If Double.TryParse(sItemsSense(1), NumStyle, NumCulture, tmp) Then

                    tmpGSensorTag.AccX = Double.Parse(sItemsSense(1), NumStyle, NumCulture)
                    tmpGSensorTag.AccY = Double.Parse(sItemsSense(2), NumStyle, NumCulture)
                    tmpGSensorTag.AccZ = Double.Parse(sItemsSense(3), NumStyle, NumCulture)

                End If

                Dim dur As Long = Math.Round(tmpGSensorTag.DurationTime / 200)
                If Not thisFileTagInfo.GSensorTagList.ContainsKey(dur) Then
                    Try
                        thisFileTagInfo.GSensorTagList.Add(dur, tmpGSensorTag)
                    Catch ex As Exception

                    End Try

                End If
            End If

        End If
        ' Every path returns True whether or not a sample was stored, so the result says nothing
        ' about what was decoded.
        Return True
    End Function

End Class
