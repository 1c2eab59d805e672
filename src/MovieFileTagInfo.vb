''' <summary>
''' Holds one movie file's details together with the GPS and accelerometer samples that
''' MovieFileTagDecoder.BuildGPSInfFromStr adds to it record by record. GPSTagList maps a rounded
''' Long time bucket to a GPSTag, and GSensorTagList maps one to a GSensorTag. The two lists use
''' bucket sizes of 100 and 200, so their keys do not line up one to one.
''' </summary>
Public Class MovieFileTagInfo

    Private _fileFullPathName As String
    Private _fileName As String
    Private _fileSize As Long
    Private _recordedDate As Date
    Private _recordedLength As Long
    Private _isFileTagReadCompleted As Boolean = False
    Private _fileTagScanToLength As Long = 0
    Private _isStartGPSTagLoaded As Boolean = False
    ''' <summary>
    ''' Starts as an empty GPSTag with all values 0 and is replaced by the first valid fix while
    ''' IsStartGPSTagLoaded is False, so it holds decoded data only once that flag is True.
    ''' </summary>
    Public StartGPSTag As New GPSTag()
    Public GPSTagList As New Hashtable()
    Public GSensorTagList As New Hashtable()
    ''' <summary>
    ''' -1 means no timestamp has been decoded yet. The decoder replaces it with the first timestamp
    ''' and then keeps the smallest one seen, in the same units as DurationTime.
    ''' </summary>
    Private _baseStartTimeMilSecond As Long = -1

    Public Property FileFullPathName() As String
        Get
            Return _fileFullPathName
        End Get
        Set(ByVal vNewValue As String)
            _fileFullPathName = vNewValue
        End Set
    End Property

    Public Property FileName() As String
        Get
            Return _fileName
        End Get
        Set(ByVal vNewValue As String)
            _fileName = vNewValue
        End Set
    End Property


    Public Property FileSize() As Long
        Get
            Return _fileSize
        End Get
        Set(ByVal vNewValue As Long)
            _fileSize = vNewValue
        End Set
    End Property


    Public Property RecordedDate() As Date
        Get
            Return _recordedDate
        End Get
        Set(ByVal vNewValue As Date)
            _recordedDate = vNewValue
        End Set
    End Property


    Public Property RecordedLength() As Long
        Get
            Return _recordedLength
        End Get
        Set(ByVal vNewValue As Long)
            _recordedLength = vNewValue
        End Set
    End Property

    Public Property BaseStartTimeMilSecond() As Long
        Get
            Return _baseStartTimeMilSecond
        End Get
        Set(ByVal vNewValue As Long)
            _baseStartTimeMilSecond = vNewValue
        End Set
    End Property

    Public Property IsStartGPSTagLoaded() As Boolean
        Get
            Return _isStartGPSTagLoaded
        End Get
        Set(ByVal vNewValue As Boolean)
            _isStartGPSTagLoaded = vNewValue
        End Set
    End Property

    Public Property IsFileTagReadCompleted() As Boolean
        Get
            Return _isFileTagReadCompleted
        End Get
        Set(ByVal vNewValue As Boolean)
            _isFileTagReadCompleted = vNewValue
        End Set
    End Property


    Public Property FileTagScanToLength() As Long
        Get
            Return _fileTagScanToLength
        End Get
        Set(ByVal vNewValue As Long)
            _fileTagScanToLength = vNewValue
        End Set
    End Property

End Class
