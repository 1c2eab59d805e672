''' <summary>
''' Holds one accelerometer sample: X, Y and Z parsed from a record's sensor fields, plus the same
''' DurationTime as the GPS sample from that record. The decoder files it in GSensorTagList under
''' DurationTime divided by 200 and rounded, and keeps only the first sample for each key.
''' </summary>
Public Class GSensorTag

    Private lDurationTime As Long
    Private dblAccX As Double
    Private dblAccY As Double
    Private dblAccZ As Double

    Public Property DurationTime() As Long
        Get
            Return lDurationTime
        End Get
        Set(ByVal value As Long)
            lDurationTime = value
        End Set
    End Property

    Public Property AccX() As Double
        Get
            Return dblAccX
        End Get
        Set(ByVal vNewValue As Double)
            dblAccX = vNewValue
        End Set
    End Property

    Public Property AccY() As Double
        Get
            Return dblAccY
        End Get
        Set(ByVal vNewValue As Double)
            dblAccY = vNewValue
        End Set
    End Property

    Public Property AccZ() As Double
        Get
            Return dblAccZ
        End Get
        Set(ByVal vNewValue As Double)
            dblAccZ = vNewValue
        End Set
    End Property


End Class
