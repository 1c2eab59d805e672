' Stand-in for the Windows Media Player ActiveX control (AxWMPLib / WMPLib), which does not
' exist outside Windows. It decodes no video: it keeps the player's clock (position, rate, state),
' reads the media's duration from the file's mvhd box, and paints black with the file's name and
' the position, so that the program's own code runs as it does with the real control.
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms

Namespace WMPLib

    ''' <summary>
    ''' Keeps a player clock instead of decoding video. SetClock stores a base position, its start
    ''' time, a state and a rate, and ClockPosition adds the time since then, scaled by the rate.
    ''' URL, settings.rate and Ctlcontrols change playback only through SetClock. Tick runs on every
    ''' position or state read and turns playing or scanning past the duration into a stop at 0. A
    ''' 500 ms timer repaints the file name and the position.
    ''' </summary>
    Public Enum WMPPlayState
        wmppsUndefined = 0
        wmppsStopped = 1
        wmppsPaused = 2
        wmppsPlaying = 3
        wmppsScanForward = 4
        wmppsScanReverse = 5
    End Enum

    Public Class IWMPMedia
        Public ReadOnly sourceURL As String
        ' In seconds, 0 where the file has no mvhd box.
        Public ReadOnly duration As Double

        Public Sub New(url As String)
            sourceURL = url
            Try
                Dim buff As Byte() = New Byte(65535) {}
                Dim count As Integer
                Using fs As New FileStream(url, FileMode.Open, FileAccess.Read)
                    count = fs.Read(buff, 0, buff.Length)
                End Using
                ' The real control takes the duration from the opened media. Here only the first
                ' 64 KiB are searched for "mvhd", whose fields are read in the version-0 layout
                ' (timescale 16 bytes and duration 20 bytes after the type). Where no box is found
                ' the duration stays 0, so playing stops at the next Tick.
                For i As Integer = 0 To count - 24
                    If buff(i) = AscW("m"c) AndAlso buff(i + 1) = AscW("v"c) AndAlso buff(i + 2) = AscW("h"c) AndAlso buff(i + 3) = AscW("d"c) Then
                        Dim timescale As Long = BigEndian(buff, i + 16)
                        If timescale > 0 Then duration = BigEndian(buff, i + 20) / timescale
                        Exit For
                    End If
                Next
            Catch ex As IOException
            End Try
        End Sub

        Private Shared Function BigEndian(buff As Byte(), at As Integer) As Long
            Return (CLng(buff(at)) << 24) Or (CLng(buff(at + 1)) << 16) Or (CLng(buff(at + 2)) << 8) Or buff(at + 3)
        End Function
    End Class

    Public Class IWMPSettings
        Public autoStart As Boolean
        Public enableErrorDialogs As Boolean
        Public volume As Integer = 50
        Private ReadOnly player As AxWMPLib.AxWindowsMediaPlayer

        Public Sub New(owner As AxWMPLib.AxWindowsMediaPlayer)
            player = owner
        End Sub

        Public Property rate As Double
            Get
                Return player.ClockRate
            End Get
            Set(value As Double)
                player.SetClock(player.ClockPosition, player.playState, value)
            End Set
        End Property
    End Class

    Public Class IWMPControls
        Private ReadOnly player As AxWMPLib.AxWindowsMediaPlayer

        Public Sub New(owner As AxWMPLib.AxWindowsMediaPlayer)
            player = owner
        End Sub

        ' With media loaded, the clock goes on from where it stands in the new state.
        Private Sub MoveTo(state As WMPPlayState)
            If player.currentMedia IsNot Nothing Then player.SetClock(player.ClockPosition, state, player.ClockRate)
        End Sub

        Public Sub play()
            MoveTo(WMPPlayState.wmppsPlaying)
        End Sub

        Public Sub pause()
            MoveTo(WMPPlayState.wmppsPaused)
        End Sub

        Public Sub [stop]()
            player.SetClock(0, WMPPlayState.wmppsStopped, player.ClockRate)
        End Sub

        Public Sub fastForward()
            MoveTo(WMPPlayState.wmppsScanForward)
        End Sub

        Public Sub fastReverse()
            MoveTo(WMPPlayState.wmppsScanReverse)
        End Sub

        ' In seconds.
        Public Property currentPosition As Double
            Get
                Return player.ClockPosition
            End Get
            Set(value As Double)
                player.SetClock(value, player.playState, player.ClockRate)
            End Set
        End Property

        ' "mm:ss", as the real control gives it.
        Public ReadOnly Property currentPositionString As String
            Get
                Dim seconds As Integer = CInt(Math.Floor(player.ClockPosition))
                Return (seconds \ 60).ToString("00") & ":" & (seconds Mod 60).ToString("00")
            End Get
        End Property
    End Class

    Public Class IWMPPlaylist
        Public ReadOnly Items As New List(Of IWMPMedia)

        Public Sub clear()
            Items.Clear()
        End Sub

        Public Sub appendItem(item As IWMPMedia)
            Items.Add(item)
        End Sub
    End Class

End Namespace

Namespace AxWMPLib

    Public Class AxWindowsMediaPlayer
        Inherits Control
        Implements ISupportInitialize

        Public enableContextMenu As Boolean = True
        Public uiMode As String = "full"
        Public fullScreen As Boolean
        Public OcxState As AxHost.State
        Public ReadOnly settings As WMPLib.IWMPSettings
        Public ReadOnly Ctlcontrols As WMPLib.IWMPControls
        Public ReadOnly currentPlaylist As New WMPLib.IWMPPlaylist

        Private media As WMPLib.IWMPMedia
        ' The clock: position in seconds at the moment clockStart, moving by the rate while playing
        ' or scanning.
        Private clockBase As Double
        Private clockStart As DateTime = DateTime.Now
        Private clockState As WMPLib.WMPPlayState = WMPLib.WMPPlayState.wmppsUndefined
        Private clockRateValue As Double = 1
        Private WithEvents repaintTimer As New Timer With {.Interval = 500, .Enabled = True}

        Public Sub New()
            settings = New WMPLib.IWMPSettings(Me)
            Ctlcontrols = New WMPLib.IWMPControls(Me)
            BackColor = Color.Black
            ForeColor = Color.White
        End Sub

        Public ReadOnly Property versionInfo As String
            Get
                Dim version As String = Environment.GetEnvironmentVariable("WMP_VERSION")
                If String.IsNullOrEmpty(version) Then Return "12.0.0.0"
                Return version
            End Get
        End Property

        Public Property URL As String
            Get
                If media Is Nothing Then Return ""
                Return media.sourceURL
            End Get
            Set(value As String)
                If String.IsNullOrEmpty(value) Then
                    media = Nothing
                    SetClock(0, WMPLib.WMPPlayState.wmppsUndefined, clockRateValue)
                Else
                    media = New WMPLib.IWMPMedia(value)
                    SetClock(0, If(settings.autoStart, WMPLib.WMPPlayState.wmppsPlaying, WMPLib.WMPPlayState.wmppsStopped), clockRateValue)
                End If
            End Set
        End Property

        Public ReadOnly Property currentMedia As WMPLib.IWMPMedia
            Get
                Return media
            End Get
        End Property

        Public ReadOnly Property playState As WMPLib.WMPPlayState
            Get
                Tick()
                Return clockState
            End Get
        End Property

        Public Function newMedia(mediaUrl As String) As WMPLib.IWMPMedia
            Return New WMPLib.IWMPMedia(mediaUrl)
        End Function

        Friend ReadOnly Property ClockRate As Double
            Get
                Return clockRateValue
            End Get
        End Property

        Friend ReadOnly Property ClockPosition As Double
            Get
                Tick()
                Return clockBase + Elapsed()
            End Get
        End Property

        Friend Sub SetClock(position As Double, state As WMPLib.WMPPlayState, rate As Double)
            If media IsNot Nothing AndAlso position > media.duration Then position = media.duration
            clockBase = Math.Max(0, position)
            clockStart = DateTime.Now
            clockState = state
            clockRateValue = rate
            Tick()
            Invalidate()
        End Sub

        Private Function Elapsed() As Double
            Dim seconds As Double = (DateTime.Now - clockStart).TotalSeconds * clockRateValue
            Select Case clockState
                Case WMPLib.WMPPlayState.wmppsPlaying, WMPLib.WMPPlayState.wmppsScanForward
                    Return seconds
                Case WMPLib.WMPPlayState.wmppsScanReverse
                    Return -Math.Min(seconds, clockBase)
            End Select
            Return 0
        End Function

        ' At the end of the media the player stops at position 0.
        Private Sub Tick()
            If media IsNot Nothing AndAlso clockBase + Elapsed() >= media.duration AndAlso
                (clockState = WMPLib.WMPPlayState.wmppsPlaying Or clockState = WMPLib.WMPPlayState.wmppsScanForward) Then
                clockBase = 0
                clockStart = DateTime.Now
                clockState = WMPLib.WMPPlayState.wmppsStopped
            End If
        End Sub

        Private Sub repaintTimer_Tick(sender As Object, e As EventArgs) Handles repaintTimer.Tick
            If clockState <> WMPLib.WMPPlayState.wmppsUndefined Then Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            e.Graphics.Clear(Color.Black)
            If media IsNot Nothing Then
                e.Graphics.DrawString(Path.GetFileName(media.sourceURL) & "  " & Ctlcontrols.currentPositionString, Font, Brushes.White, 10, 10)
            End If
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then repaintTimer.Dispose()
            MyBase.Dispose(disposing)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
