''' <summary>
''' Test helper: writes a small movie file as the cameras do, an mp4 header whose mvhd box holds the
''' timescale and duration, then a run of $BEGIN...$END records.
''' </summary>
Public Module SampleMovie

    Public Function Write(path As String, seconds As Integer, ParamArray records() As String) As String
        Using fs As New FileStream(path, FileMode.Create), w As New BinaryWriter(fs)
            w.Write(Box("ftyp", Text.Encoding.ASCII.GetBytes("isom" & New String(ChrW(0), 4))))
            Dim mvhd(99) As Byte
            BigEndian(mvhd, 12, 1000)
            BigEndian(mvhd, 16, seconds * 1000)
            w.Write(Box("moov", Box("mvhd", mvhd)))
            For Each record As String In records
                w.Write(Text.Encoding.ASCII.GetBytes(record))
                w.Write(New Byte(99) {})
            Next
        End Using
        Return path
    End Function

    ''' <summary>
    ''' One GPRMC record with its 90 kHz timestamp and a sensor sample.
    ''' </summary>
    Public Function Fix(ticks As Long, lat As String, ns As String, lon As String, ew As String, Optional knots As String = "10", Optional status As String = "A", Optional sensor As String = "0.1:0.2:0.9") As String
        Return "$BEGIN$GPRMC,123000," & status & "," & lat & "," & ns & "," & lon & "," & ew & "," & knots & ",90,050124;NAME:" & ticks & ";SENSOR:" & sensor & "$END"
    End Function

    Private Function Box(type As String, body As Byte()) As Byte()
        Dim result(body.Length + 7) As Byte
        BigEndian(result, 0, result.Length)
        Text.Encoding.ASCII.GetBytes(type).CopyTo(result, 4)
        body.CopyTo(result, 8)
        Return result
    End Function

    Private Sub BigEndian(buff As Byte(), at As Integer, value As Integer)
        buff(at) = CByte((value >> 24) And 255)
        buff(at + 1) = CByte((value >> 16) And 255)
        buff(at + 2) = CByte((value >> 8) And 255)
        buff(at + 3) = CByte(value And 255)
    End Sub

End Module
