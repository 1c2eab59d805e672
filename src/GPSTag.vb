''' <summary>
''' Holds one decoded position sample. The decoder fills DurationTime, Latitude, Longitude, Speed
''' and Direction from an RMC sentence and files the object in MovieFileTagInfo.GPSTagList under
''' DurationTime divided by 100 and rounded. Latitude and Longitude are signed decimal degrees,
''' negative for south and west.
''' </summary>
Public Class GPSTag

    ''' <summary>
    ''' Set by the decoder to the record timestamp divided by 90 and rounded, the same value given
    ''' to the GSensorTag built from that record.
    ''' </summary>
    Private lDurationTime As Long
    Private dblLongitude As Double
    Private dblLatitude As Double
    ''' <summary>
    ''' Kilometres per hour, since the decoder multiplies the sentence's knot value by 1.852.
    ''' </summary>
    Private dblSpeed As Double
    ''' <summary>
    ''' These start at 0 and the decoder never writes them, so they stay 0 unless other code sets
    ''' them.
    ''' </summary>
    Private dblAdjLongitude As Double = 0
    Private dblAdjLatitude As Double = 0
    Private dblDirection As Double


    Public Property DurationTime() As Long
        Get
            Return lDurationTime
        End Get
        Set(ByVal vNewValue As Long)
            lDurationTime = vNewValue
        End Set
    End Property

    Public Property Longitude() As Double
        Get
            Return dblLongitude
        End Get
        Set(ByVal vNewValue As Double)
            dblLongitude = vNewValue
        End Set
    End Property

    Public Property Latitude() As Double
        Get
            Return dblLatitude
        End Get
        Set(ByVal vNewValue As Double)
            dblLatitude = vNewValue
        End Set
    End Property

    Public Property Speed() As Double
        Get
            Return dblSpeed
        End Get
        Set(ByVal vNewValue As Double)
            dblSpeed = vNewValue
        End Set
    End Property


    Public Property Direction() As Double
        Get
            Return dblDirection
        End Get
        Set(ByVal vNewValue As Double)
            dblDirection = vNewValue
        End Set
    End Property


    Public Property AdjLongitude() As Double
        Get
            Return dblAdjLongitude
        End Get
        Set(ByVal vNewValue As Double)
            dblAdjLongitude = vNewValue
        End Set
    End Property

    Public Property AdjLatitude() As Double
        Get
            Return dblAdjLatitude
        End Get
        Set(ByVal vNewValue As Double)
            dblAdjLatitude = vNewValue
        End Set
    End Property


End Class
