' Plays dashcam movie files in the Windows Media Player control inside a borderless form.
' Alongside the video it shows each file's GPS track on an embedded web map, speed and heading
' dials, and a scrolling G-sensor chart kept in step with playback. Opened paths in movfileList
' feed the list view and the saved list, and each one gets a MovieFileTagInfo in FileGPSTagTable
' that GPSInfoReadWorker fills in the background. DurationTimer drives the progress bar, the
' G-sensor worker and updatePosDemo, which moves the map only after MapRefreshTimer has ticked at
' least twice. The map page is driven through hidden inputs and button clicks.
Imports System.Globalization
Imports System.IO
Imports System.ComponentModel
Imports System.Runtime.InteropServices


Public Class GPSMoviePlayer
    ''' <summary>
    ''' A relative name, so the file is read and written in the process's current directory. It
    ''' holds one movie path per line, written by SaveLastList and read back by LoadLastFileList.
    ''' </summary>
    Dim lsConfigFileName As String = "lastConfig.dat"
    ''' <summary>
    ''' DurationTimer_Tick checks AutoPlayNext first, so PlayAgain only replays the current file
    ''' when AutoPlayNext is False.
    ''' </summary>
    Dim PlayAgain As Boolean = False
    Dim AutoPlayNext As Boolean = True

    ''' <summary>
    ''' Set by PlaySong and cleared by StartMovieTimer_Tick once the player reports Playing. Until
    ''' then each timer tick calls play again.
    ''' </summary>
    Dim isTryingPlayMovieFile As Boolean = False
    ''' <summary>
    ''' Ordered full paths of the opened movies. The open dialog adds a path only if it is not
    ''' already present. Rows are rebuilt from this list, and it is what gets saved on close.
    ''' </summary>
    Dim movfileList As New List(Of String)
    ''' <summary>
    ''' The URL that PlaySong last handled, even when that URL is empty. Map and G-sensor updates
    ''' use it as the key into FileGPSTagTable.
    ''' </summary>
    Dim playingfile As String = ""
    ''' <summary>
    ''' The map centre handed to LoadGoogleMap. It is set from the start tag, or from the adjusted
    ''' tag when GPSAdjustWorker finishes before the map exists.
    ''' </summary>
    Dim sllLatitude As Double = 0
    Dim sllLongitude As Double = 0
    ''' <summary>
    ''' Chunk size in bytes for ReadFileGPSInfo. A tag block must fit inside one chunk for its
    ''' $BEGIN and $END to be found together.
    ''' </summary>
    Const FileReadBufferSize As Int32 = 100 * 1000

#Region "Region for Read File Info"
    ''' <summary>
    ''' Set only once ShowFileGoogleMap has found a loaded start tag for a file. PlaySong and
    ''' updatePosDemo compare it with the playing file to decide whether the map needs setting up
    ''' again.
    ''' </summary>
    Dim showingGPSMapFilePath As String

    ''' <summary>
    ''' Collects the text of every extracted tag block, each followed by CRLF, across all files that
    ''' get read.
    ''' </summary>
    Dim gpsinfoString As String
    ''' <summary>
    ''' Written at the start of ReadFileGPSInfo on the worker thread. ForceToReadFileTagInfo
    ''' compares it with the requested path to decide whether the running read is already the one it
    ''' wants.
    ''' </summary>
    Public TagReadingMovieFile As String = ""
    ''' <summary>
    ''' Tells GPSInfoReadWorker_RunWorkerCompleted to retry ShowFileGoogleMap for the playing file
    ''' once the current read ends.
    ''' </summary>
    Dim isForcingToReadFileGPSTagAndShow As Boolean = False
    ''' <summary>
    ''' Keyed by the recorded date as "yyyy-MM-dd". When several files share a date, only the first
    ''' listed file's start time and length are kept.
    ''' </summary>
    Public MovieTimeTable As New Hashtable
    ''' <summary>
    ''' Keyed by the full path, exactly as it appears in movfileList and in the hidden list-view
    ''' column.
    ''' </summary>
    Public FileGPSTagTable As New Dictionary(Of String, MovieFileTagInfo)
    Public lcurPlayPos As Long = 0
    ''' <summary>
    ''' The last G-sensor sample the chart worker plotted. UpdateGSensorLabel prints it on the UI
    ''' thread.
    ''' </summary>
    Dim LatesGSensorTag As New GSensorTag
    ''' <summary>
    ''' The last GPS tag the map moved to, and also the tag handed to GPSAdjustWorker, whose
    ''' adjusted coordinates are read back from this same object.
    ''' </summary>
    Dim LatesGPSTag As New GPSTag
#End Region
    Dim playingDate As Date
    Dim CalendarSelectedDate As Date
    ''' <summary>
    ''' Counts MapRefreshTimer ticks since the map last moved. updatePosDemo acts only above 1 and
    ''' resets it to 0 after a move.
    ''' </summary>
    Dim mapRefreshTime As Integer = 0
    ''' <summary>
    ''' Makes map moves use AdjLatitude/AdjLongitude instead of the raw values.
    ''' GPSAdjustWorker_DoWork turns it off for the rest of the session when an adjustment fails.
    ''' </summary>
    Public isAdjuctChinaGPS As Boolean = False
    ''' <summary>
    ''' False until the map page's HTML has been generated. While False, the map helpers load the
    ''' page first instead of adding a point to it.
    ''' </summary>
    Public isGoogleMapLoaded As Boolean = False
    Dim timeBarBGColor As Color = Color.Gray
    ''' <summary>
    ''' When True, ShowSpeed converts the km/h value to mph before printing it and before turning
    ''' the dial needle.
    ''' </summary>
    Dim isShowingmph As Boolean = True
    ''' <summary>
    ''' Path colour type written to the page's hid_PathColorType field. It is "M" unless
    ''' MovieFileGMSTypeTable holds an entry for the file.
    ''' </summary>
    Dim sllMovieFileType As String = "M"

#Region "Play Position Control"
    ''' <summary>
    ''' The playback position in ms from before the last seek. updatePosDemo keeps it current until
    ''' a seek sets isPlayScrollClicked, and ViewPathPtoP then draws the track from here to the new
    ''' position.
    ''' </summary>
    Dim posDurBeforeScollClicked As Long = 0
    Dim isPlayScrollClicked As Boolean = False
#End Region

#Region "Region for G Sensor Info"
    Public ShowingGSensorGraphFile As String = ""
    Public ShowingGSensorTagList As New List(Of GSensorTag)
    ''' <summary>
    ''' A Graphics object for PictureBox_GSensor, created once in IniGSensorChart and drawn on by
    ''' GSensorGraphWorker.
    ''' </summary>
    Dim gp As Graphics
    Dim GSensorGPWidth As Integer
    Dim GSensorGPHeight As Integer
    ''' <summary>
    ''' One g spans a quarter of the box height and zero sits at half the height, so the chart
    ''' covers +2 g to -2 g. The unit width splits the box into 100 sample steps.
    ''' </summary>
    Dim GSensorGPUnitHeight As Double
    Dim GSensorGPUnitWidth As Double
    Dim GSensorGPZeroY As Double
    Dim penRed, penBlue, penYellow As Pen
#End Region
    Dim gpspeed As Graphics
    ''' <summary>
    ''' The frame cropped by the print button and scaled onto the page by pDocument_PrintPage.
    ''' </summary>
    Dim pickedPrintImage As Image
    Dim pDocument As New Printing.PrintDocument


    Dim iniWinPosX, iniWinPosY As Integer


    Private Const VK_SNAPSHOT As Int32 = 44
    Private Declare Sub Sleep Lib "kernel32" Alias "Sleep" (ByVal dwMilliseconds As Integer)
    Private Declare Sub keybd_event Lib "user32" (ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As Long, ByVal dwExtraInfo As Long)
    ''' <summary>
    ''' The en-US culture makes "." the decimal separator when coordinates are formatted for the map
    ''' page and when name digits are parsed, whatever the system culture is.
    ''' </summary>
    Dim style As NumberStyles = NumberStyles.Any
    Dim culture As CultureInfo = CultureInfo.CreateSpecificCulture("en-US")
    ''' <summary>
    ''' Maps a movie path to its path colour type string. A path missing from it falls back to "M".
    ''' </summary>
    Public MovieFileGMSTypeTable As New Dictionary(Of String, String)
    ''' <summary>
    ''' Drag state for the borderless window: mouseOffset is the screen position where the press
    ''' happened and FormLocation is where the form was at that moment.
    ''' </summary>
    Dim isMouseDown As Boolean = False
    Dim FormLocation As Point
    Dim mouseOffset As Point

    ''' <summary>
    ''' Used with id 100 and Escape: the registered key arrives as WM_HOTKEY in WndProc even when
    ''' another window has focus, so it is released on close.
    ''' </summary>
    <DllImport("User32.dll")> Public Shared Function RegisterHotKey(ByVal hwnd As IntPtr, ByVal id As Integer, ByVal fsModifiers As Integer, ByVal vk As Integer) As Integer
    End Function
    <DllImport("User32.dll")> Public Shared Function UnregisterHotKey(ByVal hwnd As IntPtr, ByVal id As Integer) As Integer
    End Function
    Private Const MOD_NONE As Integer = &H0
    Public Const WM_HOTKEY As Integer = &H312

    Sub New()

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The form has no border, so pressing and dragging the toolbar image moves the window. Only
    ''' the left button starts a drag.
    ''' </summary>
    Private Sub PictureBox_ToolBar_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureBox_ToolBar.MouseDown
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                isMouseDown = True
                FormLocation = Me.Location
                mouseOffset = Control.MousePosition
            End If
        Catch ex As Exception
            ' 常规错误处理将显示一条错误消息，并使应用程序继续运行 
        End Try
    End Sub

    ''' <summary>
    ''' Moves the form by the mouse's travel since the press. For example, with the press at
    ''' (500,300) and the form at (100,100), moving to (520,310) gives offsets (-20,-10), and the
    ''' form moves to (120,110).
    ''' </summary>
    Private Sub PictureBox_ToolBar_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureBox_ToolBar.MouseMove
        Try
            Dim offsetX As Integer = 0
            Dim offsetY As Integer = 0
            If isMouseDown Then
                Dim pos As Point = Control.MousePosition()
                offsetX = mouseOffset.X - pos.X
                offsetY = mouseOffset.Y - pos.Y
                Me.Location = New Point(FormLocation.X - offsetX, FormLocation.Y - offsetY)
            End If
        Catch ex As Exception
            ' 常规错误处理将显示一条错误消息，并使应用程序继续运行 
        End Try
    End Sub

    Private Sub PictureBox_ToolBar_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureBox_ToolBar.MouseUp
        Try
            isMouseDown = False
        Catch ex As Exception
            ' 常规错误处理将显示一条错误消息，并使应用程序继续运行 
        End Try
    End Sub

    ''' <summary>
    ''' The list is saved before End because End stops the program at once and nothing after it
    ''' runs.
    ''' </summary>
    Private Sub PicBtnClose_BtnClick(sender As System.Object, e As System.EventArgs) Handles PicBtnClose.BtnClick
        UnregisterHotKey(Me.Handle, 100)
        SaveLastList()
        End
    End Sub
    Private Sub PicBtnMinWin_BtnClick(sender As System.Object, e As System.EventArgs) Handles PicBtnMinWin.BtnClick
        Me.WindowState = FormWindowState.Minimized
    End Sub
    Private Sub PicBtnMaxWin_BtnClick(sender As System.Object, e As System.EventArgs)
        If (Me.WindowState = FormWindowState.Maximized) Then
            Me.WindowState = FormWindowState.Normal
        Else
            Me.WindowState = FormWindowState.Maximized
        End If
    End Sub

    ''' <summary>
    ''' Hotkey id 100 is the Escape registration from Form_Load and only takes the player out of
    ''' full screen. Every message still goes to the base WndProc, which the form needs in order to
    ''' work.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef msg As System.Windows.Forms.Message)
        If msg.Msg = WM_HOTKEY Then
            Select Case msg.WParam.ToString()
                Case "100"
                    PlayerControl.fullScreen = False
            End Select
        End If
        MyBase.WndProc(msg)
    End Sub

    ' 窗体第一次打开时运行代码
    Private Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' No border, so moving the window relies on the toolbar drag handlers.
        FormBorderStyle = Windows.Forms.FormBorderStyle.None
        PlayerControl.settings.autoStart = True

        PlayerControl.settings.volume = VolumeBar.CurrentPosition
        PlayerControl.settings.enableErrorDialogs = False
        PlayerControl.enableContextMenu = False
        ' autoStart ends up False, so assigning URL only loads a file. PlaySong and
        ' StartMovieTimer start playback themselves.
        PlayerControl.settings.autoStart = False
        PlayerControl.uiMode = "none"

        PlayerControl.Height = PanelMediaPlayer.Height - 100
        PlayerControl.Width = PanelMediaPlayer.Width - 10

        Dim verstring As String = PlayerControl.versionInfo
        ' Takes the major number before the first dot, so "12.0.x" gives 12. Below 9 the
        ' outdated-player dialog is shown, and loading still goes on afterwards.
        If CInt(Split(verstring, ".")(0)) < 9 Then
            MediaPlayerOutDatedlg.ShowDialog()
        End If
        ' Seek-rate controls need major version 12 or later. On older players they are hidden and
        ' the button row is laid out again.
        If Not IsSupportRate() Then
            HideRateRelatedBtn()
        End If
        RegisterHotKey(Me.Handle, 100, MOD_NONE, Keys.Escape)
        ' Order matters: the list-view columns must exist before LoadLastFileList adds rows, and
        ' the chart Graphics must exist before any G-sensor draw.
        IniMovFileList()
        IniGSensorChart()
        LoadLastFileList()
    End Sub
    ''' <summary>
    ''' Yes stops playback and lets the close go on. No cancels it. The hotkey is released only when
    ''' the form will really close, so Escape keeps working after a cancel.
    ''' </summary>
    Private Sub Form_Closing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim drResult As DialogResult = MsgBox("Are you sure you want to close?", MsgBoxStyle.YesNo)
        If drResult = DialogResult.Yes Then
            PlayerControl.Ctlcontrols.stop()
        End If
        If drResult = DialogResult.No Then
            e.Cancel = True
        End If
        If Not e.Cancel Then UnregisterHotKey(Me.Handle, 100)
    End Sub
    ''' <summary>
    ''' Playback rate support is taken from the player's major version: 12 or higher counts as
    ''' supported.
    ''' </summary>
    Public Function IsSupportRate() As Boolean
        Dim verstring As String = PlayerControl.versionInfo
        If CInt(Split(verstring, ".")(0)) < 12 Then
            Return False
        Else
            Return True
        End If
    End Function

#Region "Media Player Control"
    ''' <summary>
    ''' Plays the loaded URL if there is one, otherwise the first path in movfileList. With neither,
    ''' it only stops the timers. The map is set up again whenever the shown map belongs to another
    ''' file.
    ''' </summary>
    Private Sub PlaySong()
        If PlayerControl.URL <> "" Then
            PlayerControl.Ctlcontrols.play()
            DurationTimer.Enabled = True
            MapRefreshTimer.Enabled = True

            SetMovFileFocused(PlayerControl.URL)
            SetPlayButton(True)
            ' Playing is requested but may not have started yet, so StartMovieTimer keeps retrying
            ' play until the state is Playing.
            isTryingPlayMovieFile = True
            StartMovieTimer.Enabled = True
        ElseIf movfileList.Count > 0 Then
            PlayerControl.URL = movfileList(0)
            PlayerControl.Ctlcontrols.play()
            DurationTimer.Enabled = True
            MapRefreshTimer.Enabled = True

            SetMovFileFocused(PlayerControl.URL)

            SetPlayButton(True)
            isTryingPlayMovieFile = True
            StartMovieTimer.Enabled = True
        Else
            DurationTimer.Enabled = False
            MapRefreshTimer.Enabled = False
        End If
        playingfile = PlayerControl.URL
        If showingGPSMapFilePath <> PlayerControl.URL Then
            ShowFileGoogleMap(PlayerControl.URL)
        End If
    End Sub
    Private Sub PauseSong()
        SetPlayButton(False)
        PlayerControl.Ctlcontrols.pause()
    End Sub
    Private Sub StopSong()
        SetPlayButton(False)
        PlayerControl.Ctlcontrols.stop()
        Duration.Text = "00:00"
        DurationTimer.Enabled = False
        MapRefreshTimer.Enabled = False
        PlayScrollBar.CurrentPosition = 0
    End Sub

    ''' <summary>
    ''' Positions are worked in milliseconds. For example, 30.5 s into a 120 s file gives
    ''' 30500*100/120000 = 25.4, which rounds to 25 on the 0–100 bar, and any result above 100 is
    ''' capped at 100.
    ''' </summary>
    Private Sub DurationTimer_Tick(sender As System.Object, e As System.EventArgs) Handles DurationTimer.Tick
        If PlayerControl.currentMedia Is Nothing Then
            Return
        End If
        Dim curPos As Integer = System.Convert.ToInt32(PlayerControl.Ctlcontrols.currentPosition * 1000)
        Dim maxVal As Integer = System.Convert.ToInt32(PlayerControl.currentMedia.duration * 1000)

        If maxVal > 0 Then

            Dim num As Integer = System.Convert.ToInt32(curPos * 100 / maxVal)
            If num > 100 Then
                num = 100
            End If
            PlayScrollBar.CurrentPosition = num
        End If
        Duration.Text = PlayerControl.Ctlcontrols.currentPositionString
        ' Chart, map and labels advance only while media is moving, so a paused frame keeps its
        ' last readings.
        If Not (PlayerControl.playState = WMPLib.WMPPlayState.wmppsStopped Or PlayerControl.playState = WMPLib.WMPPlayState.wmppsPaused) Then
            UpdateGSensorChart(curPos)
            updatePosDemo(curPos)
            UpdateGSensorLabel()
        End If
        ' The end of a file resets the time display, bar and dials (direction to 0 at a speed
        ' above the dial's 5 cutoff). It then moves on to the next listed file, or replays when
        ' only PlayAgain is set.
        If PlayerControl.playState = WMPLib.WMPPlayState.wmppsStopped Then
            Duration.Text = "00:00"
            DurationTimer.Enabled = False
            MapRefreshTimer.Enabled = False
            PlayScrollBar.CurrentPosition = 0
            SetPlayButton(False)
            ShowSpeed(0)
            ShowDirection(100, 0)

            If AutoPlayNext Then
                PlayNextMovie(playingfile)
            ElseIf PlayAgain Then
                PlaySong()
            End If
        End If
    End Sub
    ''' <summary>
    ''' An empty path means the current URL. The first row has no previous file, so nothing happens
    ''' there.
    ''' </summary>
    Private Sub PlayPreviousMovie(filePath As String)
        If System.String.IsNullOrEmpty(filePath) Then
            filePath = PlayerControl.URL
        End If
        Dim previousFilePath As String = GetPreviousMovie(filePath)
        If String.IsNullOrEmpty(previousFilePath) = False Then
            PlayerControl.URL = previousFilePath
            PlaySong()
        End If
    End Sub
    ''' <summary>
    ''' An empty path means the current URL. The last row has no next file, so playback does not
    ''' wrap round.
    ''' </summary>
    Private Sub PlayNextMovie(filePath As String)
        If System.String.IsNullOrEmpty(filePath) Then
            filePath = PlayerControl.URL
        End If
        Dim nextFilePath As String = GetNextMovie(filePath)
        If String.IsNullOrEmpty(nextFilePath) = False Then
            PlayerControl.URL = nextFilePath
            PlaySong()
        End If
    End Sub
    ''' <summary>
    ''' A target for RePostioinMovie: a movie path and a position in whole seconds.
    ''' </summary>
    Public Class MoviePositionTag
        Public MovieFile As String
        Public SecondPosition As Integer
    End Class

    ''' <summary>
    ''' For another file, it loads it through PlaySong and seeks once play has been called. For the
    ''' same file, it seeks only when the media reports a non-zero duration, so a file not yet
    ''' loaded is left alone.
    ''' </summary>
    Private Sub RePostioinMovie(moviePosition As MoviePositionTag)

        If moviePosition Is Nothing Then Return
        If PlayerControl.URL <> moviePosition.MovieFile Then
            PlayerControl.URL = moviePosition.MovieFile
            PlayerControl.Ctlcontrols.pause()
            PlaySong()
            PlayerControl.Ctlcontrols.play()
            PlayerControl.Ctlcontrols.currentPosition = moviePosition.SecondPosition
        Else
            If PlayerControl.currentMedia.duration = 0 Then
                Return
            Else
                PlayerControl.Ctlcontrols.currentPosition = moviePosition.SecondPosition
            End If
        End If

    End Sub

    ''' <summary>
    ''' Acts as a toggle: it pauses while the media is playing or scanning, and otherwise calls
    ''' PlaySong, which also resumes a paused file.
    ''' </summary>
    Private Sub PicBtnPlay_BtnClick(sender As System.Object, e As System.EventArgs) Handles PicBtnPlay.BtnClick

        If Not PlayerControl.currentMedia Is Nothing And
            (PlayerControl.playState = WMPLib.WMPPlayState.wmppsPlaying Or PlayerControl.playState = WMPLib.WMPPlayState.wmppsScanForward Or PlayerControl.playState = WMPLib.WMPPlayState.wmppsScanReverse) Then
            PauseSong()
        Else
            PlaySong()
        End If

    End Sub

    Private Sub PicBtnStop_BtnClick(sender As Object, e As System.EventArgs) Handles PicBtnStop.BtnClick
        StopSong()
    End Sub
    ''' <summary>
    ''' Uses the rate bar's current position as the scan rate, then scans backwards.
    ''' </summary>
    Private Sub PicBtnBackward_BtnClick(sender As Object, e As System.EventArgs) Handles PicBtnBackward.BtnClick
        If PlayerControl.currentMedia Is Nothing Then
            Return
        End If
        SetPlayButton(True)
        PlayerControl.settings.rate = TrackBar_SpeedRate.CurrentPosition
        PlayerControl.Ctlcontrols.fastReverse()

    End Sub
    Private Sub PicBtnForward_BtnClick(sender As System.Object, e As System.EventArgs) Handles PicBtnForward.BtnClick
        If PlayerControl.currentMedia Is Nothing Then
            Return
        End If
        SetPlayButton(True)
        PlayerControl.settings.rate = TrackBar_SpeedRate.CurrentPosition
        PlayerControl.Ctlcontrols.fastForward()

    End Sub
    Private Sub SetPlayButton(ByVal IsStartPlay As Boolean)
        If IsStartPlay Then
            PicBtnPlay.Image = My.Resources.Resources.pause
            PicBtnPlay.HoverImage = My.Resources.Resources.pause_h
            PicBtnPlay.ClickedImage = My.Resources.Resources.pause_c
        Else
            PicBtnPlay.Image = My.Resources.Resources.Play
            PicBtnPlay.HoverImage = My.Resources.Resources.Play_h
            PicBtnPlay.ClickedImage = My.Resources.Resources.Play_c
        End If
        PicBtnPlay.Invalidate()

    End Sub
    ''' <summary>
    ''' Turns the 0–100 bar position into seconds. For example, 40 on a 90 s file gives
    ''' 90000*0.4/1000 = 36 s. isPlayScrollClicked makes the next updatePosDemo replay the path
    ''' between the old and new positions.
    ''' </summary>
    Private Sub PlayScrollBar_ScrollClicked(sender As Object, e As EventArgs) Handles PlayScrollBar.ScrollClicked
        If Not PlayerControl.currentMedia Is Nothing Then
            Try
                If PlayerControl.currentMedia.duration <> 0 Then
                    Dim rate As Double = PlayScrollBar.CurrentPosition / 100
                    Dim maxVal As Integer = System.Convert.ToInt32(PlayerControl.currentMedia.duration * 1000)
                    Dim targetPos As Integer = maxVal * rate / 1000
                    isPlayScrollClicked = True
                    PlayerControl.Ctlcontrols.currentPosition = targetPos
                Else
                    ' A zero duration means the media is not ready, so the bar snaps back to the
                    ' start.
                    PlayScrollBar.CurrentPosition = 0
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try


        End If
    End Sub

    ''' <summary>
    ''' A rate of 0 is ignored. The ".0" format prints 1 as "×1.0" and 0.5 as "×.5".
    ''' </summary>
    Private Sub TrackBar_SpeedRate_ScrollClicked(sender As Object, e As EventArgs) Handles TrackBar_SpeedRate.ScrollClicked
        If TrackBar_SpeedRate.CurrentPosition > 0 Then
            PlayerControl.settings.rate = TrackBar_SpeedRate.CurrentPosition
            LabelPlayRate.Text = "×" & PlayerControl.settings.rate.ToString(".0")
        End If

    End Sub
    ''' <summary>
    ''' The volume bar's position is used directly as the player's 0–100 volume, and the label shows
    ''' it as a whole percent.
    ''' </summary>
    Private Sub VolumeBar_ScrollClicked(sender As Object, e As EventArgs) Handles VolumeBar.ScrollClicked
        PlayerControl.settings.volume = VolumeBar.CurrentPosition
        LabelVolumn.Text = PlayerControl.settings.volume.ToString("0.") & "%"
    End Sub
    Private Sub TrackBar_SpeedRate_ScrollDraged(sender As Object, e As EventArgs) Handles TrackBar_SpeedRate.ScrollDraged
        If TrackBar_SpeedRate.CurrentPosition > 0 Then
            PlayerControl.settings.rate = TrackBar_SpeedRate.CurrentPosition
            LabelPlayRate.Text = "×" & PlayerControl.settings.rate.ToString(".0")
        End If
    End Sub
    Private Sub VolumeBar_ScrollDraged(sender As Object, e As EventArgs) Handles VolumeBar.ScrollDraged
        If VolumeBar.CurrentPosition >= 0 Then
            PlayerControl.settings.volume = VolumeBar.CurrentPosition
            LabelVolumn.Text = PlayerControl.settings.volume.ToString("0.") & "%"
        End If
    End Sub

    Private Sub PicBtnToPreMovie_BtnClick(sender As Object, e As EventArgs) Handles PicBtnToPreMovie.BtnClick
        PlayPreviousMovie("")
    End Sub

    Private Sub PicBtnToNextMovie_BtnClick(sender As Object, e As EventArgs) Handles PicBtnToNextMovie.BtnClick
        PlayNextMovie("")
    End Sub

    ''' <summary>
    ''' Calls play on each tick until the player reports Playing, then turns itself off. Ticks with
    ''' no media loaded are skipped.
    ''' </summary>
    Private Sub StartMovieTimer_Tick(sender As Object, e As EventArgs) Handles StartMovieTimer.Tick
        If isTryingPlayMovieFile = False Then Return

        If PlayerControl.currentMedia Is Nothing Then
            Return
        End If

        If PlayerControl.playState <> WMPLib.WMPPlayState.wmppsPlaying Then
            PlayerControl.Ctlcontrols.play()
        Else
            isTryingPlayMovieFile = False
            StartMovieTimer.Enabled = False
        End If

    End Sub

#End Region

#Region "Tool bar Photo Print Function"
    Private Sub PicBtnSnap_BtnClick(sender As System.Object, e As System.EventArgs) Handles PicBtnSnap.BtnClick

        If PlayerControl.currentMedia Is Nothing Then
            MsgBox("No Movie Playing.")
            Return
        End If
        ' The frame is paused and the progress bar hidden, then the window is repainted. The video
        ' area is then cut out of a capture of the active window at the media panel's offset plus
        ' 2 pixels.
        PauseSong()
        Dim formattedVersion As String = SysInfo.OS_Version
        If formattedVersion = "Windows XP" Then
            MsgBox("In older versions of Windows Media Player, you will need to turn off video overlays. Click ""Tools,"" then ""Options."" In the Options window, click the ""Performance"" tab, then click the ""Advanced"" button. Under ""Video Acceleration,"" click in the checkbox to remove the check from the ""Use Overlays"" option.")
        End If
        ' PlayScrollBar overlaps the bottom of the video area, so it is hidden to keep it out of
        ' the crop, and the window is repainted without it before the UI thread is blocked for one
        ' second and the capture is taken.
        HideShowProgressBar(False)
        Application.DoEvents()
        Sleep(1000)
        Dim inputImage As Image
        Dim dstGraphic As Graphics

        ' Take a screenshot of a particular window
        Dim newimage As Image = Miverix.ICapture.ActiveWindow()

        ' Position of the window in screen coordinates.
        Dim lp As New Point

        lp.X = PanelMediaPlayer.Left + 2
        lp.Y = PanelMediaPlayer.Top + 2

        ' Portion to crop
        Dim rect As New Rectangle(0, 0, 0, 0)
        Dim destRect As New Rectangle(0, 0, 0, 0)

        inputImage = New Bitmap(PlayerControl.Width, PlayerControl.Height)
        dstGraphic = Graphics.FromImage(inputImage)

        rect.X = lp.X
        rect.Y = lp.Y
        rect.Width = PlayerControl.Width
        rect.Height = PlayerControl.Height
        destRect.X = 0
        destRect.Y = 0
        destRect.Width = PlayerControl.Width
        destRect.Height = PlayerControl.Height
        ' Set picture drawing parameters
        dstGraphic.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
        dstGraphic.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality

        ' Draw portion of the screen
        dstGraphic.DrawImage(newimage, destRect, rect, GraphicsUnit.Pixel)

        ' Show The Dialog 
        Dim snapFilePath As String = ""
        Dim snapTime As Date = Date.Now
        ' The default file name is the recording start plus the current position. For example, a
        ' start of 08:15:00 and a position of 75 s gives 08:16:15 in the yyyyMMddHHmmss name.
        ' Without a tag entry, the current clock time is used.
        If FileGPSTagTable.ContainsKey(PlayerControl.URL) Then
            snapTime = DateAdd(DateInterval.Second, PlayerControl.Ctlcontrols.currentPosition, FileGPSTagTable(PlayerControl.URL).RecordedDate)
        End If
        SaveSnapDialog.FileName = snapTime.ToString("yyyyMMddHHmmss") & ".jpg"
        If SaveSnapDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            snapFilePath = SaveSnapDialog.FileName
        End If
        ' Cancelling the dialog leaves the path empty, so nothing is written. The bar is shown
        ' again either way.
        If Not String.IsNullOrEmpty(snapFilePath) Then
            inputImage.Save(snapFilePath, System.Drawing.Imaging.ImageFormat.Jpeg)
        End If
        newimage.Dispose()

        HideShowProgressBar(True)
    End Sub

    ''' <summary>
    ''' Captures the frame the same way as the snapshot, without the one-second wait, and opens a
    ''' landscape print preview of it.
    ''' </summary>
    Private Sub PicBtnPrint_BtnClick(sender As System.Object, e As System.EventArgs) Handles PicBtnPrint.BtnClick
        If PlayerControl.currentMedia Is Nothing Then
            MsgBox("No Movie Playing.")
            Return
        End If
        PauseSong()
        Dim formattedVersion As String = SysInfo.OS_Version
        If formattedVersion = "Windows XP" Then
            MsgBox("In older versions of Windows Media Player, you will need to turn off video overlays. Click ""Tools,"" then ""Options."" In the Options window, click the ""Performance"" tab, then click the ""Advanced"" button. Under ""Video Acceleration,"" click in the checkbox to remove the check from the ""Use Overlays"" option.")
        End If
        HideShowProgressBar(False)
        Application.DoEvents()
        Dim dstGraphic As Graphics

        ' Take a screenshot of a particular window
        Dim newimage As Image = Miverix.ICapture.ActiveWindow()
        pDocument.DefaultPageSettings.Landscape = True
        ' Position of the window in screen coordinates.
        Dim lp As New Point

        lp.X = PanelMediaPlayer.Left + 2
        lp.Y = PanelMediaPlayer.Top + 2

        ' Portion to crop
        Dim rect As New Rectangle(0, 0, 0, 0)
        Dim destRect As New Rectangle(0, 0, 0, 0)

        ' The frame carries the screen's resolution, which pDocument_PrintPage divides by.
        pickedPrintImage = New Bitmap(PlayerControl.Width, PlayerControl.Height, CreateGraphics())
        dstGraphic = Graphics.FromImage(pickedPrintImage)

        rect.X = lp.X
        rect.Y = lp.Y
        rect.Width = PlayerControl.Width
        rect.Height = PlayerControl.Height
        destRect.X = 0
        destRect.Y = 0
        destRect.Width = PlayerControl.Width
        destRect.Height = PlayerControl.Height
        ' Set picture drawing parameters
        dstGraphic.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
        dstGraphic.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality

        ' Draw portion of the screen
        dstGraphic.DrawImage(newimage, destRect, rect, GraphicsUnit.Pixel)
        pDocument.DefaultPageSettings.Landscape = True
        ' Removing before adding keeps exactly one PrintPage handler, however many times the
        ' button is pressed.
        RemoveHandler pDocument.PrintPage, AddressOf pDocument_PrintPage
        AddHandler pDocument.PrintPage, AddressOf pDocument_PrintPage
        DlgPrintPreview.PrintPreviewControl.Document = pDocument
        DlgPrintPreview.ShowDialog()
        HideShowProgressBar(True)
    End Sub
    ''' <summary>
    ''' Page bounds are in hundredths of an inch, so s1*pixels/dpi is the printed size at s1 percent
    ''' of screen size. s1 starts at 300 and drops until the image fits, with 2 as the floor. For
    ''' example, 640x480 at 96 dpi on a 1100x850 page stops at 165: 1100 by 825, centred 12.5 down.
    ''' </summary>
    Private Sub pDocument_PrintPage(sender As Object, e As Printing.PrintPageEventArgs)
        Dim s1 As Integer = 300
        Do While ((s1 * pickedPrintImage.Width) / pickedPrintImage.HorizontalResolution > e.PageBounds.Width _
            Or (s1 * pickedPrintImage.Height) / pickedPrintImage.VerticalResolution > e.PageBounds.Height) And s1 > 2

            s1 = s1 - 1
        Loop
        Dim sizeF As SizeF = New SizeF(s1 * pickedPrintImage.Width / pickedPrintImage.HorizontalResolution, s1 * pickedPrintImage.Height / pickedPrintImage.VerticalResolution)
        Dim pointF As PointF = New PointF(((e.PageBounds.Width - sizeF.Width) / 2), ((e.PageBounds.Height - sizeF.Height) / 2))
        Dim rect As New Rectangle(0, 0, 0, 0)
        Dim destRect As New Rectangle(0, 0, 0, 0)

        rect.X = 0
        rect.Y = 0
        rect.Width = pickedPrintImage.Width
        rect.Height = pickedPrintImage.Height
        destRect.X = pointF.X
        destRect.Y = pointF.Y
        destRect.Width = sizeF.Width
        destRect.Height = sizeF.Height
        e.Graphics.DrawImage(pickedPrintImage, destRect, rect, GraphicsUnit.Pixel)

    End Sub
    ''' <summary>
    ''' Hides the progress bar while a frame is captured and shows it again afterwards.
    ''' </summary>
    Private Sub HideShowProgressBar(ByVal IsShow As Boolean)
        If IsShow Then
            PlayScrollBar.Visible = True
        Else
            PlayScrollBar.Visible = False
        End If
    End Sub

#End Region

#Region "File list"
    ''' <summary>
    ''' Each new path gets a tag entry whose recorded date comes from the file name (or its creation
    ''' time) and whose length comes from the mvhd box. The list is then rebuilt and a background
    ''' tag read starts.
    ''' </summary>
    Private Sub PicBtnOpenFolder_BtnClick(sender As System.Object, e As System.EventArgs) Handles PicBtnOpenFolder.BtnClick
        If OpenFile.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim fName() As String = OpenFile.FileNames
            If fName.Length > 0 Then
                For i As Integer = 0 To fName.Length - 1
                    If Not movfileList.Contains(fName(i)) Then
                        movfileList.Add(fName(i))
                    End If
                    If Not FileGPSTagTable.ContainsKey(fName(i)) Then
                        Dim fi As New FileInfo(fName(i))
                        Dim tagInfo As New MovieFileTagInfo
                        tagInfo.FileFullPathName = fName(i)
                        tagInfo.FileName = fi.Name
                        tagInfo.RecordedDate = GetMovieStartDateByName(fi.Name, fi)
                        tagInfo.RecordedLength = GetMp4Duration(fName(i))
                        FileGPSTagTable.Add(fName(i), tagInfo)
                    End If

                Next
            End If
            ShowMovFileList()
            PreLoadFileTagInfo()


        End If
        SetMovFileFocused("")
    End Sub
    ''' <summary>
    ''' Clear removes columns as well as rows. Column 1 holds the full path at width 0, so it is
    ''' hidden, and every lookup by path reads SubItems(1).
    ''' </summary>
    Private Sub IniMovFileList()
        fileListLV.Clear()
        fileListLV.View = View.Details
        fileListLV.CheckBoxes = True
        fileListLV.FullRowSelect = True
        fileListLV.GridLines = True
        fileListLV.Sorting = SortOrder.None
        fileListLV.Columns.Add(" ", 20, HorizontalAlignment.Left)
        fileListLV.Columns.Add("full Name", 0, HorizontalAlignment.Left)
        fileListLV.Columns.Add("Name", 180, HorizontalAlignment.Center)
        fileListLV.Columns.Add("Duration", 60, HorizontalAlignment.Center)

    End Sub

#Region "play next previous movie file"

    ''' <summary>
    ''' Walks the rows in their displayed, name-sorted order. For example, with rows A, B, C and B
    ''' current, it returns A. From the first row, or for an unlisted path, it returns an empty
    ''' string.
    ''' </summary>
    Private Function GetPreviousMovie(filePath As String) As String
        Dim fileName As String = ""
        If System.String.IsNullOrEmpty(filePath) Then
            filePath = PlayerControl.URL
        End If

        For i As Integer = 0 To fileListLV.Items.Count - 1
            If fileListLV.Items(i).SubItems(1).Text = filePath And Not i = 0 Then
                fileName = fileListLV.Items(i - 1).SubItems(1).Text
                Exit For
            End If
        Next
        Return fileName
    End Function
    ''' <summary>
    ''' The mirror of GetPreviousMovie. From the last row, or for an unlisted path, it returns an
    ''' empty string.
    ''' </summary>
    Private Function GetNextMovie(filePath As String) As String
        Dim fileName As String = ""
        If System.String.IsNullOrEmpty(filePath) Then
            filePath = PlayerControl.URL
        End If

        For i As Integer = 0 To fileListLV.Items.Count - 1
            If fileListLV.Items(i).SubItems(1).Text = filePath And Not i = fileListLV.Items.Count - 1 Then
                fileName = fileListLV.Items(i + 1).SubItems(1).Text
                Exit For
            End If
        Next
        Return fileName
    End Function
    ''' <summary>
    ''' Colours the row of the given path, or of the current URL when the path is empty, light blue,
    ''' and every other row white.
    ''' </summary>
    Private Sub SetMovFileFocused(filePath As String)
        If String.IsNullOrEmpty(filePath) Then
            filePath = PlayerControl.URL
        End If

        fileListLV.FullRowSelect = True
        For i As Integer = 0 To fileListLV.Items.Count - 1
            If fileListLV.Items(i).SubItems(1).Text = filePath Then
                fileListLV.Items(i).BackColor = System.Drawing.Color.LightBlue

            Else
                fileListLV.Items(i).BackColor = System.Drawing.Color.White

            End If
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Write errors are swallowed, so a failed save only loses the list for the next start.
    ''' </summary>
    Private Sub SaveLastList()
        Try
            System.IO.File.WriteAllLines(lsConfigFileName, movfileList)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Paths whose files no longer exist are removed in place. The index steps back so the entry
    ''' that moves into the freed slot is checked next.
    ''' </summary>
    Private Sub LoadLastFileList()
        If System.IO.File.Exists(lsConfigFileName) Then
            movfileList = New List(Of String)(System.IO.File.ReadAllLines(lsConfigFileName))
            If movfileList.Count > 0 Then

                For i As Integer = 0 To movfileList.Count - 1
                    If System.IO.File.Exists(movfileList(i)) Then
                        If Not FileGPSTagTable.ContainsKey(movfileList(i)) Then
                            Dim fi As New FileInfo(movfileList(i))
                            Dim tagInfo As New MovieFileTagInfo
                            tagInfo.FileFullPathName = movfileList(i)
                            tagInfo.FileName = fi.Name
                            tagInfo.RecordedDate = GetMovieStartDateByName(fi.Name, fi)
                            tagInfo.RecordedLength = GetMp4Duration(movfileList(i))
                            FileGPSTagTable.Add(movfileList(i), tagInfo)
                        End If
                    Else
                        movfileList.RemoveAt(i)
                        i = i - 1
                    End If
                    If i >= movfileList.Count - 1 Then
                        Exit For
                    End If
                Next
                ShowMovFileList()
                PreLoadFileTagInfo()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Inside this form, the name TimeSpan refers to this nested class and not to System.TimeSpan.
    ''' It records a start time and a length in seconds for MovieTimeTable.
    ''' </summary>
    Public Class TimeSpan
        Public BeginTime As Date
        Public durationSecond As Long
        Public Sub New(begin As Date, duration As Long)
            BeginTime = begin
            durationSecond = duration
        End Sub
    End Class
    ''' <summary>
    ''' Rebuilds every row from movfileList. Only paths with a FileGPSTagTable entry get a row. If
    ''' nothing is loaded yet, the first file starts playing. Setting the sorter orders the rows by
    ''' file name, and next and previous navigation follows that order.
    ''' </summary>
    Private Sub ShowMovFileList()
        MovieTimeTable.Clear()

        IniMovFileList()
        If movfileList.Count > 0 Then
            If String.IsNullOrEmpty(PlayerControl.URL) Then
                PlaySong()
            End If
            For i As Integer = 0 To movfileList.Count - 1
                ' The second argument is the image index, and it simply follows the list position.
                Dim newIt As New Windows.Forms.ListViewItem("", i)
                newIt.Checked = False
                Try
                    If FileGPSTagTable.ContainsKey(movfileList(i)) Then
                        newIt.SubItems.Add(movfileList(i))
                        newIt.SubItems.Add(FileGPSTagTable(movfileList(i)).FileName)
                        Dim recordedate As String = FileGPSTagTable(movfileList(i)).RecordedDate.ToString("yyyy-MM-dd")
                        Dim time As String = FormatSecondtoTimeStr(FileGPSTagTable(movfileList(i)).RecordedLength)
                        newIt.SubItems.Add(time)
                        If Not MovieTimeTable.ContainsKey(recordedate) Then
                            MovieTimeTable.Add(recordedate, New TimeSpan(FileGPSTagTable(movfileList(i)).RecordedDate, FileGPSTagTable(movfileList(i)).RecordedLength))
                        End If

                        fileListLV.Items.Add(newIt)
                    End If
                Catch ex As Exception

                End Try

            Next

        End If

        fileListLV.ListViewItemSorter = New ListViewSorter(2)
    End Sub
    ''' <summary>
    ''' Truncates each part with Fix. For example, 3725 s gives hour 1, minute Fix(125/60) = 2 and
    ''' second 5, so "01:02:05".
    ''' </summary>
    Private Function FormatSecondtoTimeStr(second As Long) As String
        Dim hour As Integer = Fix(second / 3600)
        Dim minute As Integer = Fix((second - hour * 3600) / 60)
        Dim seconds As Integer = Fix(second - hour * 3600 - minute * 60)
        Return hour.ToString("00") & ":" & minute.ToString("00") & ":" & seconds.ToString("00")

    End Function

    ''' <summary>
    ''' Checked rows are taken out of movfileList, and the rest are appended to the player's
    ''' playlist after it is cleared. Tag entries for the removed files stay in FileGPSTagTable.
    ''' </summary>
    Private Sub PicButtonRemoveFile_BtnClick(sender As System.Object, e As System.EventArgs) Handles PicButtonRemoveFile.BtnClick
        PlayerControl.currentPlaylist.clear()
        For i As Integer = 0 To fileListLV.Items.Count - 1

            If fileListLV.Items(i).Checked Then
                movfileList.Remove(fileListLV.Items(i).SubItems(1).Text)
            Else
                PlayerControl.currentPlaylist.appendItem(PlayerControl.newMedia(fileListLV.Items(i).SubItems(1).Text))
            End If

        Next
        ShowMovFileList()
    End Sub
    ''' <summary>
    ''' The old track is cleared from the map before the chosen row's file starts.
    ''' </summary>
    Private Sub fileListLV_DoubleClick(sender As Object, e As EventArgs) Handles fileListLV.DoubleClick
        Dim nIt As ListViewItem = fileListLV.SelectedItems(0)
        PlayerControl.URL = nIt.SubItems(1).Text
        DurationTimer.Enabled = True
        MapRefreshTimer.Enabled = True
        ClearTrack()
        PlaySong()


    End Sub

#End Region


    ''' <summary>
    ''' Reads only the first 1000 bytes, so an mvhd box further into the file gives 0. The file is
    ''' opened before the Try, so a file that cannot be opened raises to the caller.
    ''' </summary>
    Private Function GetMp4Duration(filePath As String) As Long

        Dim fs As New FileStream(filePath, FileMode.Open, FileAccess.Read)
        Dim binaryReader As New BinaryReader(fs)
        binaryReader.BaseStream.Position = 0
        Try
            Dim buff As Byte() = binaryReader.ReadBytes(1000)
            Dim mvhdatombegin As Int32 = 0
            Dim AtomVersion As Int64 = 0
            Dim CreationTime As Int64 = 0
            Dim Timescale As Int64 = 0
            Dim Duration As Int64 = 0

            ' FindText returns the offset of the "m" of the box type. From there, timescale sits
            ' at +16 and duration at +20 as big-endian 32-bit values, as in a version-0 mvhd box.
            mvhdatombegin = FindText(1, buff, "mvhd")
            If Not mvhdatombegin = 0 And Not mvhdatombegin = -1 Then
                'start read mvhd atom
                'Version
                AtomVersion = CLng(Val("&H " & Hex(buff(mvhdatombegin + 8 + 0)).PadLeft(2, "0"c) & Hex(buff(mvhdatombegin + 8 + 1)).PadLeft(2, "0"c) & Hex(buff(mvhdatombegin + 8 + 2)).PadLeft(2, "0"c) & Hex(buff(mvhdatombegin + 8 + 3)).PadLeft(2, "0"c)))
                'CreationTime
                CreationTime = CLng(Val("&H " & Hex(buff(mvhdatombegin + 12 + 0)).PadLeft(2, "0"c) & Hex(buff(mvhdatombegin + 12 + 1)).PadLeft(2, "0"c) & Hex(buff(mvhdatombegin + 12 + 2)).PadLeft(2, "0"c) & Hex(buff(mvhdatombegin + 12 + 3)).PadLeft(2, "0"c)))
                'TimeScale
                Timescale = CLng("&H" & Hex(buff(mvhdatombegin + 16 + 0)).PadLeft(2, "0"c) & Hex(buff(mvhdatombegin + 16 + 1)).PadLeft(2, "0"c) & Hex(buff(mvhdatombegin + 16 + 2)).PadLeft(2, "0"c) & Hex(buff(mvhdatombegin + 16 + 3)).PadLeft(2, "0"c))
                'Duration
                Duration = CLng("&H" & Hex(buff(mvhdatombegin + 20 + 0)).PadLeft(2, "0"c) & Hex(buff(mvhdatombegin + 20 + 1)).PadLeft(2, "0"c) & Hex(buff(mvhdatombegin + 20 + 2)).PadLeft(2, "0"c) & Hex(buff(mvhdatombegin + 20 + 3)).PadLeft(2, "0"c))

                ' Seconds, rounded to the nearest even whole number on a tie. For example,
                ' duration 95500 over timescale 1000 gives 95.5, which becomes 96. A timescale of
                ' 0 makes CLng overflow, and the catch then returns 0.
                Return CLng(Duration / Timescale)
            End If
        Catch ex As Exception
            Return 0
        Finally
            binaryReader.Close()
            fs.Close()
        End Try

        Return 0
    End Function
    ''' <summary>
    ''' A name whose first 14 characters are all digits in the groups yyyy MM dd HH mm ss is turned
    ''' into "yyyy-MM-dd HH:mm:ss". If that is not a valid date, or the name does not match, the
    ''' file's creation time is used.
    ''' </summary>
    Private Function GetMovieStartDateByName(shortFileName As String, fi As FileInfo) As Date
        Dim d As Double
        ' Each TryParse runs only for its result, and d is thrown away. And evaluates every test,
        ' which is safe because the length check has already ensured 14 characters.
        If shortFileName.Length > 13 AndAlso
            (Double.TryParse(shortFileName.Substring(0, 4), style, culture, d) _
                And Double.TryParse(shortFileName.Substring(4, 2), style, culture, d) _
                And Double.TryParse(shortFileName.Substring(6, 2), style, culture, d) _
                And Double.TryParse(shortFileName.Substring(8, 2), style, culture, d) _
                And Double.TryParse(shortFileName.Substring(10, 2), style, culture, d) _
                And Double.TryParse(shortFileName.Substring(12, 2), style, culture, d)) Then

            Dim datestr As String = shortFileName.Substring(0, 4)
            datestr += "-"
            datestr += shortFileName.Substring(4, 2)
            datestr += "-"
            datestr += shortFileName.Substring(6, 2)
            datestr += " "
            datestr += shortFileName.Substring(8, 2)
            datestr += ":"
            datestr += shortFileName.Substring(10, 2)
            datestr += ":"
            datestr += shortFileName.Substring(12, 2)
            If IsDate(datestr) Then
                Return CDate(datestr)
            End If
        End If

        Return fi.CreationTime
    End Function
    ''' <summary>
    ''' Acts only once the file's start GPS tag is loaded. showingGPSMapFilePath is set only then,
    ''' so callers keep retrying until the tags arrive. When isAdjuctChinaGPS is on, the start point
    ''' is startTag as adjusted by GPSAdjustWorker.
    ''' </summary>
    Private Sub ShowFileGoogleMap(movieFilePath As String)
        If FileGPSTagTable.ContainsKey(movieFilePath) Then
            If FileGPSTagTable(movieFilePath).IsFileTagReadCompleted = False Then
                ' Starts or redirects the background read. Until the start tag is loaded, the rest
                ' of this method is skipped.
                ForceToReadFileTagInfo(movieFilePath)
            End If

            If FileGPSTagTable(movieFilePath).IsStartGPSTagLoaded Then
                Dim startTag As GPSTag = FileGPSTagTable(movieFilePath).StartGPSTag
                sllMovieFileType = "M"
                If MovieFileGMSTypeTable.ContainsKey(movieFilePath) Then
                    sllMovieFileType = MovieFileGMSTypeTable(movieFilePath)
                End If


                ' With adjustment on, the map is set up by GPSAdjustWorker_RunWorkerCompleted. If
                ' the worker is already busy, this request is dropped, and the label below shows
                ' the previous sllLatitude/sllLongitude.
                If isAdjuctChinaGPS Then
                    If GPSAdjustWorker.IsBusy = False Then
                        LatesGPSTag = startTag
                        GPSAdjustWorker.RunWorkerAsync()
                    End If

                Else
                    sllLatitude = startTag.Latitude
                    sllLongitude = startTag.Longitude
                    LoadGoogleMap()
                    isGoogleMapLoaded = True


                End If

                ShowGPSLatLon(sllLatitude, sllLongitude)
                If Not startTag.Speed = -1 Then
                    ShowSpeed(startTag.Speed)
                    ShowDirection(startTag.Speed, startTag.Direction)
                End If
                showingGPSMapFilePath = movieFilePath
            End If
        End If
    End Sub

    ''' <summary>
    ''' The first call generates the map page around sllLatitude/sllLongitude. Later calls add the
    ''' centre as a point when it is within 0.001 degrees of the last tag, and then roll the track
    ''' back to it.
    ''' </summary>
    Private Sub LoadGoogleMap()
        If isGoogleMapLoaded = False Then
            ctrl_ggmapBrowser.DocumentText = WebGoogleMap.iniGoogleMap(sllLatitude, sllLongitude, sllMovieFileType, ctrl_ggmapBrowser.Width, ctrl_ggmapBrowser.Height, 0)
            If ctrl_ggmapBrowser.ReadyState = WebBrowserReadyState.Complete Then
                Try
                    ctrl_ggmapBrowser.Document.Body.RaiseEvent("onload")
                Catch ex As Exception

                End Try
            End If
        Else
            If ctrl_ggmapBrowser.ReadyState = WebBrowserReadyState.Complete Then
                Try

                    If isAdjuctChinaGPS Then
                        If Math.Abs(sllLatitude - LatesGPSTag.AdjLatitude) < 0.001 And Math.Abs(sllLongitude - LatesGPSTag.AdjLongitude) < 0.001 Then
                            MapNavitoPoint(sllLatitude, sllLongitude)
                        End If
                    Else
                        If Math.Abs(sllLatitude - LatesGPSTag.Latitude) < 0.001 And Math.Abs(sllLongitude - LatesGPSTag.Longitude) < 0.001 Then
                            MapNavitoPoint(sllLatitude, sllLongitude)
                        End If
                    End If

                    MapRollBackToPoint(sllLatitude, sllLongitude, sllMovieFileType)

                Catch ex As Exception

                End Try
            End If
        End If
    End Sub


    ''' <summary>
    ''' Clicks the page's own clear button. Nothing happens while the page is still loading.
    ''' </summary>
    Private Sub ClearTrack()
        If ctrl_ggmapBrowser.ReadyState = WebBrowserReadyState.Complete Then
            Try
                ctrl_ggmapBrowser.Document.Body.All("btn_clearTrack").RaiseEvent("onclick")


            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Tags are stored in 100 ms slots offset by the file's base start. For example, base 2000 ms,
    ''' from 5000 ms and to 8000 ms gives slots 70 to 100. A backward seek gives a start above the
    ''' end, so nothing is drawn.
    ''' </summary>
    Private Sub ViewPathPtoP(fileName As String, fromTime As Long, toTime As Long)
        Dim lastP2PTag As GPSTag = Nothing
        Dim sStartTime As Long = CInt(FileGPSTagTable(fileName).BaseStartTimeMilSecond / 100)
        For i As Long = sStartTime + fromTime / 100 To CLng(sStartTime + toTime / 100)
            Dim tGpsTag As GPSTag = FileGPSTagTable(fileName).GPSTagList(i)
            If tGpsTag IsNot Nothing Then

                If lastP2PTag Is Nothing Then lastP2PTag = tGpsTag

                If isAdjuctChinaGPS Then
                    ' A tag later than the previous one extends the track, and an earlier one
                    ' rolls it back.
                    If tGpsTag.DurationTime >= lastP2PTag.DurationTime Then
                        MapNavitoPoint(tGpsTag.AdjLatitude, tGpsTag.AdjLongitude)
                    Else
                        MapRollBackToPoint(tGpsTag.AdjLatitude, tGpsTag.AdjLongitude, MovieFileGMSTypeTable(fileName))
                    End If
                    lastP2PTag = tGpsTag

                Else
                    If tGpsTag.DurationTime >= lastP2PTag.DurationTime Then
                        MapNavitoPoint(tGpsTag.Latitude, tGpsTag.Longitude)
                    Else
                        MapRollBackToPoint(tGpsTag.Latitude, tGpsTag.Longitude, MovieFileGMSTypeTable(fileName))
                    End If

                End If
            End If

        Next
    End Sub
    ''' <summary>
    ''' Writes the point into the page's hidden inputs in en-US form, then clicks btn_addTrack so
    ''' the page's script reads them. A page that is not fully loaded is skipped quietly.
    ''' </summary>
    Private Sub MapNavitoPoint(Latitude As Double, Longitude As Double)
        If isGoogleMapLoaded = False Then
            LoadGoogleMap()
            isGoogleMapLoaded = True
        End If
        Dim curDouble As Double
        If Double.TryParse(Latitude, style, culture, curDouble) And Double.TryParse(Longitude, style, culture, curDouble) Then
            If ctrl_ggmapBrowser.ReadyState = WebBrowserReadyState.Complete Then
                Try
                    ctrl_ggmapBrowser.Document.Body.All("hid_posLatitude").SetAttribute("value", Latitude.ToString(culture))
                    ctrl_ggmapBrowser.Document.Body.All("hid_posLongitude").SetAttribute("value", Longitude.ToString(culture))
                    ctrl_ggmapBrowser.Document.Body.All("btn_addTrack").RaiseEvent("onclick")

                Catch ex As Exception

                End Try
            End If
        Else
            MsgBox("请输入正确经纬度")
            Return
        End If

    End Sub
    ''' <summary>
    ''' Like MapNavitoPoint, but it also sets the path colour type and clicks btn_rollbackTrack.
    ''' </summary>
    Private Sub MapRollBackToPoint(Latitude As Double, Longitude As Double, MovieFileType As String)
        If isGoogleMapLoaded = False Then
            LoadGoogleMap()
            isGoogleMapLoaded = True
        End If
        Dim curDouble As Double
        If Double.TryParse(Latitude, style, culture, curDouble) And Double.TryParse(Longitude, style, culture, curDouble) Then
            If ctrl_ggmapBrowser.ReadyState = WebBrowserReadyState.Complete Then
                Try
                    ctrl_ggmapBrowser.Document.Body.All("hid_PathColorType").SetAttribute("value", MovieFileType)
                    ctrl_ggmapBrowser.Document.Body.All("hid_posLatitude").SetAttribute("value", Latitude.ToString(culture))
                    ctrl_ggmapBrowser.Document.Body.All("hid_posLongitude").SetAttribute("value", Longitude.ToString(culture))
                    ctrl_ggmapBrowser.Document.Body.All("btn_rollbackTrack").RaiseEvent("onclick")

                Catch ex As Exception

                End Try
            End If
        Else
            MsgBox("请输入正确经纬度")
            Return
        End If

    End Sub
    ''' <summary>
    ''' Called on every DurationTimer tick. It updates the speed, direction and coordinate displays
    ''' each tick, but moves the map only once the refresh counter exceeds 1.
    ''' </summary>
    Private Sub updatePosDemo(CurPos As Integer)

        lcurPlayPos = CurPos
        If Not isPlayScrollClicked Then
            posDurBeforeScollClicked = CurPos
        End If

        If FileGPSTagTable.ContainsKey(playingfile) Then
            ' If the map still belongs to another file and this file's start tag has arrived, the
            ' map is set up again and this tick does nothing more.
            If showingGPSMapFilePath <> playingfile Then
                If FileGPSTagTable(playingfile).IsStartGPSTagLoaded Then
                    ShowFileGoogleMap(playingfile)
                    Return
                End If
            End If

            If MovieFileGMSTypeTable.ContainsKey(playingfile) Then
                sllMovieFileType = MovieFileGMSTypeTable(playingfile)
            End If

            If FileGPSTagTable(playingfile).GPSTagList.Count > 0 Then
                ' For example, playback at 12340 ms with a base start of 3000 ms gives 123.4 + 30
                ' = 153.4, which becomes slot 153.
                Dim startMapPosition As Long = lcurPlayPos / 100 + FileGPSTagTable(playingfile).BaseStartTimeMilSecond / 100
                If Not FileGPSTagTable(playingfile).GPSTagList(startMapPosition) Is Nothing Then
                    Dim curGPSTag As GPSTag = FileGPSTagTable(playingfile).GPSTagList(startMapPosition)
                    If Not curGPSTag.Speed = -1 Then
                        ShowSpeed(curGPSTag.Speed)
                        ShowDirection(curGPSTag.Speed, curGPSTag.Direction)
                    End If

                    ShowGPSLatLon(curGPSTag.Latitude, curGPSTag.Longitude)
                    If mapRefreshTime > 1 Then

                        ' The first map update after a seek replays the skipped part of the path
                        ' instead of jumping to a single point.
                        If isPlayScrollClicked Then
                            isPlayScrollClicked = False
                            ViewPathPtoP(playingfile, posDurBeforeScollClicked, lcurPlayPos)

                        Else
                            If isAdjuctChinaGPS Then
                                ' An AdjLatitude of 0 marks a tag with no adjusted position yet.
                                ' The worker is started to fetch one for this tag, and the map is
                                ' left as it is on this tick.
                                If curGPSTag.AdjLatitude = 0 Then
                                    If GPSAdjustWorker.IsBusy = False Then
                                        LatesGPSTag = curGPSTag
                                        GPSAdjustWorker.RunWorkerAsync()
                                    End If
                                Else
                                    If curGPSTag.DurationTime >= LatesGPSTag.DurationTime Then
                                        MapNavitoPoint(curGPSTag.AdjLatitude, curGPSTag.AdjLongitude)
                                    Else
                                        MapRollBackToPoint(curGPSTag.AdjLatitude, curGPSTag.AdjLongitude, sllMovieFileType)
                                    End If
                                    mapRefreshTime = 0
                                End If
                            Else
                                ' Without adjustment the map moves only when the tag's time
                                ' differs from the last shown tag: later extends the track,
                                ' earlier rolls it back, and equal leaves the map and counter
                                ' alone.
                                If curGPSTag.DurationTime > LatesGPSTag.DurationTime Then
                                    MapNavitoPoint(curGPSTag.Latitude, curGPSTag.Longitude)

                                    mapRefreshTime = 0
                                    LatesGPSTag = curGPSTag
                                ElseIf Not curGPSTag.DurationTime = LatesGPSTag.DurationTime Then
                                    MapRollBackToPoint(curGPSTag.Latitude, curGPSTag.Longitude, sllMovieFileType)
                                    mapRefreshTime = 0
                                    LatesGPSTag = curGPSTag
                                End If
                            End If


                        End If

                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Counts ticks between map moves. updatePosDemo resets it after each move.
    ''' </summary>
    Private Sub MapRefreshTimer_Tick(sender As System.Object, e As System.EventArgs) Handles MapRefreshTimer.Tick
        mapRefreshTime = mapRefreshTime + 1
    End Sub

    ''' <summary>
    ''' Runs on the worker thread and fills in LatesGPSTag's adjusted coordinates. One failure
    ''' switches adjustment off for every later tag.
    ''' </summary>
    Private Sub GPSAdjustWorker_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles GPSAdjustWorker.DoWork
        Dim result As Boolean = GoogleGPSAdjTool.GetAdjustedGPS(LatesGPSTag)
        If Not result Then
            isAdjuctChinaGPS = False
        End If

    End Sub

    ''' <summary>
    ''' Runs on the UI thread. An AdjLatitude still 0 means nothing was adjusted, so the map stays
    ''' as it is. The first adjusted point creates the map page, and later ones are added to the
    ''' track.
    ''' </summary>
    Private Sub GPSAdjustWorker_RunWorkerCompleted(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles GPSAdjustWorker.RunWorkerCompleted

        If Not LatesGPSTag.AdjLatitude = 0 Then
            If isGoogleMapLoaded = False Then
                sllLatitude = LatesGPSTag.AdjLatitude
                sllLongitude = LatesGPSTag.AdjLongitude
                LoadGoogleMap()
                isGoogleMapLoaded = True
            Else
                MapNavitoPoint(LatesGPSTag.AdjLatitude, LatesGPSTag.AdjLongitude)
                mapRefreshTime = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' 0.62137119223733 miles per kilometre. For example, 100 km/h shows "062.137MPH" in the text
    ''' box and "062.MPH" on the dial.
    ''' </summary>
    Private Sub ShowSpeed(kmhspeed As Double)
        If isShowingmph Then
            txtSpeed.Text = (kmhspeed * 0.62137119223733).ToString("000.000") & "MPH"
            lblSpeedInround.Text = (kmhspeed * 0.62137119223733).ToString("000.") & "MPH"
            PaintSpeedRound(kmhspeed * 0.62137119223733)
        Else
            txtSpeed.Text = kmhspeed.ToString("000.000") & "Km/H"
            lblSpeedInround.Text = kmhspeed.ToString("000.") & "Km/H"
            PaintSpeedRound(kmhspeed)
        End If
    End Sub
    Private Sub ShowGPSLatLon(Lat As Double, Lon As Double)
        LabelLatLonInfo.Text = "Lat.:" & Lat.ToString("000.0000") & "/Lon.:" & Lon.ToString("000.0000")
    End Sub

    ''' <summary>
    ''' The needle points straight up at 110 and turns 1.2 degrees per unit. For example, 0 gives
    ''' 222 degrees (lower left), and 110 puts the tip at (82, 40). Y is subtracted because screen Y
    ''' grows downwards. The value is in mph when isShowingmph is set.
    ''' </summary>
    Private Sub PaintSpeedRound(kmhspeed As Double)

        Dim R1 As Rectangle = New Rectangle(0, 0, 150, 120)
        Dim newimage As Image
        Dim dstGraphic As Graphics
        newimage = New Bitmap(150, 120)
        dstGraphic = Graphics.FromImage(newimage)

        dstGraphic.DrawImage(PictureBoxSpeedClock.Image, R1, R1, GraphicsUnit.Pixel)

        Dim needlePen As New Pen(Color.Red, 4)
        Dim cirCenter As Point
        cirCenter.X = 82
        cirCenter.Y = 82

        Dim needleLength As Int32 = 42

        Dim PI As Double = 3.14159
        Dim ang As Double = (90 + (1.2 * (110 - kmhspeed))) * PI / 180
        Dim needleTip As Point
        needleTip.X = cirCenter.X + Math.Cos(ang) * needleLength
        needleTip.Y = cirCenter.Y - Math.Sin(ang) * needleLength

        dstGraphic.DrawLine(needlePen, cirCenter, needleTip)
        gpspeed = PictureBoxSpeedClock.CreateGraphics()
        gpspeed.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
        gpspeed.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
        gpspeed.DrawImage(newimage, R1, R1, GraphicsUnit.Pixel)
        gpspeed.Dispose()
        dstGraphic.Dispose()
        needlePen.Dispose()
        newimage.Dispose()

    End Sub

    ''' <summary>
    ''' Speeds of 5 or less leave the dial as it is, and angles outside 0–360 are ignored. The
    ''' needle bitmap's side is the image diagonal, so rotating it about the centre never clips. For
    ''' example, a 30x40 needle gets a 50x50 canvas.
    ''' </summary>
    Private Sub ShowDirection(speed As Double, direction As Double)
        If speed <= 5 Then Return
        If direction >= 0 And direction <= 360 Then

            Dim tobe2Rotation As Image = My.Resources.PointTotrans2
            Dim clockBg As Image = My.Resources.directionclock
            Dim newImgWidth As Single = Math.Sqrt(Math.Pow(tobe2Rotation.Width, 2) + Math.Pow(tobe2Rotation.Height, 2))
            Dim rotaeImg As Image = New Bitmap(CInt(newImgWidth), CInt(newImgWidth))
            Dim rotaeImgGraph As Graphics = Graphics.FromImage(rotaeImg)
            Dim offPos As New PointF((newImgWidth - tobe2Rotation.Width) / 2, (newImgWidth - tobe2Rotation.Height) / 2)
            rotaeImgGraph.DrawImage(tobe2Rotation, offPos.X, offPos.Y)
            ' Translating to the centre, rotating and translating back turns the drawing about the
            ' canvas centre. Positive degrees turn clockwise on screen.
            rotaeImgGraph.TranslateTransform(newImgWidth / 2, newImgWidth / 2)
            rotaeImgGraph.RotateTransform(direction)
            rotaeImgGraph.TranslateTransform(-newImgWidth / 2, -newImgWidth / 2)

            ' Rotate image.
            rotaeImgGraph.Clear(Color.Transparent)
            rotaeImgGraph.DrawImage(tobe2Rotation, offPos.X, offPos.Y)
            ' Draw rotated image.
            Dim rotatednewimage = New System.Drawing.Bitmap(PictureBoxSpeedClock.Width, PictureBoxSpeedClock.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            Dim rotatedG As Graphics = Graphics.FromImage(rotatednewimage)
            rotatedG.Clear(Color.Transparent)
            rotatedG.DrawImage(clockBg, New System.Drawing.Rectangle(0, 0, PictureBoxDirectionClock.Width, PictureBoxDirectionClock.Height), New System.Drawing.Rectangle(0, 0, PictureBoxDirectionClock.Width, PictureBoxDirectionClock.Height), GraphicsUnit.Pixel)
            ' The rotated needle is centred on point (81,81) of the dial image.
            rotatedG.DrawImage(rotaeImg, New System.Drawing.Rectangle(81 - CInt(newImgWidth) / 2, 81 - CInt(newImgWidth) / 2, newImgWidth, newImgWidth), New System.Drawing.Rectangle(0, 0, newImgWidth, newImgWidth), GraphicsUnit.Pixel)
            PictureBoxDirectionClock.Image = rotatednewimage
            PictureBoxDirectionClock.BackColor = System.Drawing.Color.Transparent
        End If
    End Sub
    Private Function ResizeToFullZoomVideo() As Boolean
        PlayerControl.fullScreen = True
        Return True
    End Function

    Private Function ResizeToNormalZoomVideo() As Boolean
        PlayerControl.fullScreen = False
        Return True
    End Function

    ''' <summary>
    ''' With the rate controls hidden, previous and next are moved next to play and stop, and the
    ''' volume controls are centred vertically in their panel.
    ''' </summary>
    Public Sub HideRateRelatedBtn()
        PicBtnBackward.Visible = False
        PicBtnForward.Visible = False
        PictureBoxRate.Visible = False
        TrackBar_SpeedRate.Visible = False
        LabelPlayRate.Visible = False
        PicBtnToPreMovie.Left = PicBtnPlay.Left - (PicBtnToPreMovie.Width)
        PicBtnToNextMovie.Left = PicBtnStop.Left + PicBtnStop.Width

        PictureBoxVolumn.Top = (PanelPlayBtnSet2.Height - PictureBoxVolumn.Height) / 2
        VolumeBar.Top = PictureBoxVolumn.Top
        LabelVolumn.Top = PictureBoxVolumn.Top


    End Sub
#Region "Read File Info"

    Private Sub btnReadGPSInfo_Click(sender As Object, e As EventArgs)
        If Not String.IsNullOrEmpty(playingfile) Then
            GPSInfoReadWorker.RunWorkerAsync(playingfile)
        ElseIf Not PlayerControl.URL = "" Then
            playingfile = PlayerControl.URL
            GPSInfoReadWorker.RunWorkerAsync(playingfile)
        End If
    End Sub
    ''' <summary>
    ''' RunWorkerAsync makes IsBusy true at once, so each call starts a read for at most the first
    ''' unfinished file. The others wait for a later call.
    ''' </summary>
    Private Sub PreLoadFileTagInfo()

        If movfileList.Count > 0 Then
            For i As Integer = 0 To movfileList.Count - 1
                If FileGPSTagTable.ContainsKey(movfileList(i)) Then
                    If FileGPSTagTable(movfileList(i)).IsFileTagReadCompleted = False Then
                        If Not GPSInfoReadWorker.IsBusy Then
                            GPSInfoReadWorker.RunWorkerAsync(movfileList(i))
                        End If
                    End If
                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Sets the flag so that the end of any running read retries ShowFileGoogleMap. IsBusy stays
    ''' true until the running DoWork returns, so the restart in Finally only happens if that read
    ''' has already ended. Otherwise the retry asks again for the wanted file.
    ''' </summary>
    Private Sub ForceToReadFileTagInfo(filePath As String)
        isForcingToReadFileGPSTagAndShow = True
        If GPSInfoReadWorker.IsBusy Then
            If TagReadingMovieFile <> filePath Then
                Try
                    GPSInfoReadWorker.CancelAsync()
                Catch ex As Exception

                Finally
                    If Not GPSInfoReadWorker.IsBusy Then
                        GPSInfoReadWorker.RunWorkerAsync(filePath)
                    End If
                End Try
            Else
                'do nothing, waiting ready read file info to show the tag info
            End If
        Else
            GPSInfoReadWorker.RunWorkerAsync(filePath)
        End If

    End Sub
    ''' <summary>
    ''' Runs on the worker thread. It resumes from FileTagScanToLength and records progress after
    ''' each chunk, so a read that fails partway continues from there next time. The completion flag
    ''' is set only after the whole file has been scanned.
    ''' </summary>
    Private Sub ReadFileGPSInfo(filePath As String)
        TagReadingMovieFile = filePath
        If Not FileGPSTagTable.ContainsKey(filePath) Then
            FileGPSTagTable.Add(filePath, New MovieFileTagInfo())
        End If
        If FileGPSTagTable.Item(filePath).IsFileTagReadCompleted Then
            Return
        End If
        Dim fs As New FileStream(filePath, FileMode.Open, FileAccess.Read)
        Dim binaryReader As New BinaryReader(fs)
        binaryReader.BaseStream.Position = 0
        Try
            Dim readEndPosition As Long = 0
            If FileGPSTagTable.Item(filePath).FileTagScanToLength > 0 Then
                readEndPosition = FileGPSTagTable.Item(filePath).FileTagScanToLength
            End If

            ' Stops once the next read offset passes the last byte of the file.
            Do While Not readEndPosition > binaryReader.BaseStream.Length - 1

                Dim buff As Byte()
                binaryReader.BaseStream.Position = readEndPosition
                buff = binaryReader.ReadBytes(FileReadBufferSize)
                Dim targetStr As String = ""
                Dim startAt As Int32 = 1
                Dim pos As Int32 = 0
                Dim pos1 As Int32 = 0

                Do Until pos = -1
                    pos = FindText(startAt, buff, "$BEGIN")
                    If Not pos = 0 And Not pos = -1 Then
                        pos1 = FindText(pos, buff, "$END")
                        Dim gCount As Long = readEndPosition + pos
                        If Not pos1 = 0 And Not pos1 = -1 Then
                            ' The block runs from the "$" of $BEGIN up to, but not including,
                            ' $END. For example, $BEGIN at 500 and $END at 620 gives 120 bytes,
                            ' and the next search starts at 620.
                            Dim gTagStr As String = System.Text.Encoding.ASCII.GetString(buff, pos, pos1 - pos) & vbCrLf
                            gpsinfoString = gpsinfoString + gTagStr

                            targetStr = ""

                            MovieFileTagDecoder.BuildGPSInfFromStr(gTagStr, FileGPSTagTable(filePath))
                            startAt = pos1
                        Else
                            ' A $BEGIN without a $END in this chunk moves the next chunk's start
                            ' to one byte before that $BEGIN, since FindText finds no match at
                            ' index 0. A $BEGIN already at index 1 is passed over, so the scan
                            ' still moves on.
                            readEndPosition = Math.Max(gCount - 1, readEndPosition + 1)
                            Exit Do
                        End If
                    Else
                        ' No more $BEGIN in this chunk, so the whole chunk is done. The next read
                        ' starts 6 bytes before its end, so that a "$BEGIN" cut by the chunk's
                        ' end is found whole.
                        readEndPosition = readEndPosition + FileReadBufferSize - Len("$BEGIN")
                    End If
                Loop
                ' Progress is stored per chunk, so ShowFileGoogleMap and others can see partly
                ' read tags while the scan continues.
                FileGPSTagTable.Item(filePath).FileTagScanToLength = readEndPosition

            Loop

            FileGPSTagTable.Item(filePath).IsFileTagReadCompleted = True

        Catch ex As Exception
        Finally
            binaryReader.Close()
            fs.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Linear ASCII search from start_at that returns the index of the target's first byte. For
    ''' example, "mvhd" starting at index 4 completes at c = 7, giving 7 - 3 = 4. No match returns
    ''' -1, and so does a match at index 0, because only results above 0 count.
    ''' </summary>
    Private Function FindText(start_at As Int32, ByRef ContentStr As Byte(), targetStr As String) As Int32
        'Declare variables, we'll look for a match here
        Dim ContentLen As Long = ContentStr.Length, MatchLen As Long = targetStr.Length
        Dim i As Long, c As Long, b As Long
        Dim tStr As Int32
        Dim OutPut As Int32

        Dim conTar() As Byte = System.Text.Encoding.ASCII.GetBytes(targetStr)
        tStr = UBound(conTar)

        'Loop through the content and test each byte against the
        'next expected byte of the target
        For c = start_at To ContentLen - 1
            If (ContentStr(c) = conTar(b)) Then
                b = b + 1 'this tallies the number of matches
            Else
                b = 0
            End If
            If b = tStr + 1 Then 'did we find the target?
                i = c - tStr 'C is now the character where we found the last character
                'of the target, minus its length gives the position of the first one
                OutPut = CInt(i)
                Exit For
            End If
        Next

        'If we didn't find the target then return -1
        If OutPut > 0 Then
            Return OutPut
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' The path comes in as the worker argument, so each run reads exactly one file.
    ''' </summary>
    Private Sub GPSInfoReadWorker_DoWork(sender As Object, e As DoWorkEventArgs) Handles GPSInfoReadWorker.DoWork

        Dim read_filePath As String = e.Argument.ToString()
        ReadFileGPSInfo(read_filePath)
    End Sub


    ''' <summary>
    ''' Runs on the UI thread after every read. Only forced reads go on to refresh the map for the
    ''' playing file.
    ''' </summary>
    Private Sub GPSInfoReadWorker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles GPSInfoReadWorker.RunWorkerCompleted
        If isForcingToReadFileGPSTagAndShow Then
            isForcingToReadFileGPSTagAndShow = False
            ShowFileGoogleMap(playingfile)
        End If
    End Sub
#End Region

#Region "G Sensor Draw"
    ''' <summary>
    ''' The labels mark +2 g at the top, +1 g at a quarter, 0 g in the middle, -1 g at three
    ''' quarters and -2 g at the bottom. For example, a 200-pixel-high box gives 50 pixels per g
    ''' with zero at 100.
    ''' </summary>
    Private Sub IniGSensorChart()
        PictureBox_GSensor.BackColor = Color.Black
        PictureBox_GSensor.ForeColor = Color.Green
        PictureBox_GSensor.Visible = True
        gp = PictureBox_GSensor.CreateGraphics
        GSensorGPWidth = PictureBox_GSensor.Width
        GSensorGPHeight = PictureBox_GSensor.Height
        GSensorGPUnitHeight = PictureBox_GSensor.Height / 4
        GSensorGPUnitWidth = PictureBox_GSensor.Width / 100
        GSensorGPZeroY = GSensorGPUnitHeight * 2
        penRed = New Pen(Color.Red)
        penBlue = New Pen(Brushes.Blue)
        penYellow = New Pen(Brushes.Yellow)
        Label_2G.Top = PictureBox_GSensor.Top
        Label_1G.Top = (PictureBox_GSensor.Top + (PictureBox_GSensor.Bottom - PictureBox_GSensor.Top) / 4) - Label_1G.Height / 2
        Label_0G.Top = (PictureBox_GSensor.Top + (PictureBox_GSensor.Bottom - PictureBox_GSensor.Top) / 2) - Label_0G.Height / 2
        Label_A1G.Top = (PictureBox_GSensor.Top + (PictureBox_GSensor.Bottom - PictureBox_GSensor.Top) * 3 / 4) - Label_A1G.Height / 2
        Label_A2G.Top = (PictureBox_GSensor.Bottom) - Label_A2G.Height / 2
    End Sub
    ''' <summary>
    ''' While the chart worker is busy, ticks are skipped, so the chart updates only as fast as the
    ''' worker draws.
    ''' </summary>
    Private Sub UpdateGSensorChart(CurPos As Integer)
        If GSensorGraphWorker.IsBusy = False Then
            GSensorGraphWorker.RunWorkerAsync(CurPos)
        End If

    End Sub
    ''' <summary>
    ''' The ".00" format drops the leading zero, so 0.5 prints as ".50" and -0.25 as "-.25".
    ''' </summary>
    Private Sub UpdateGSensorLabel()
        Label_GXText.Text = LatesGSensorTag.AccX.ToString(".00")
        Label_GYText.Text = LatesGSensorTag.AccY.ToString(".00")
        Label_GZText.Text = LatesGSensorTag.AccZ.ToString(".00")
    End Sub
    ''' <summary>
    ''' Switching files empties the sample history so two files are never mixed in one chart.
    ''' </summary>
    Private Sub GSensorGraphWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles GSensorGraphWorker.DoWork
        Dim CurPos As Integer = CInt(e.Argument)

        If ShowingGSensorGraphFile <> playingfile Then
            ShowingGSensorTagList.Clear()
            ShowingGSensorGraphFile = playingfile
        End If

        ' G-sensor samples are kept in 200 ms slots. For example, 12340 ms with a base start of
        ' 3000 ms gives 61.7 + 15 = 76.7, which becomes slot 77.
        Dim readFromTagSlot As Long = CLng(CurPos / 200 + (FileGPSTagTable(ShowingGSensorGraphFile).BaseStartTimeMilSecond / 200))

        If FileGPSTagTable.ContainsKey(ShowingGSensorGraphFile) Then
            If FileGPSTagTable(playingfile).GSensorTagList.ContainsKey(readFromTagSlot) Then
                ShowingGSensorTagList.Add(FileGPSTagTable(playingfile).GSensorTagList(readFromTagSlot))
                Dim i As Integer = 0

                ' Portion to crop
                Dim v1 As New Rectangle(0, 0, GSensorGPWidth, GSensorGPHeight)
                Dim newimage As Image = New Bitmap(GSensorGPWidth, GSensorGPHeight)
                Dim dstGraphic As Graphics = Graphics.FromImage(newimage)
                dstGraphic.Clear(Color.Black)

                Dim penZeroLine As New Pen(Color.Gray)
                Dim penQuarterLine As New Pen(Color.Gray)
                Dim penRed As New Pen(Color.Red)
                Dim penYellow As New Pen(Brushes.Yellow)
                Dim penBlue As New Pen(Brushes.DodgerBlue)
                Dim curPoint As New Point
                curPoint.X = 0
                ' Grid lines at a quarter, a half and three quarters of the height mark +1 g, 0 g
                ' and -1 g.
                curPoint.Y = GSensorGPHeight / 4
                Dim curPoint1 As New Point
                curPoint1.X = GSensorGPWidth
                curPoint1.Y = GSensorGPHeight / 4
                dstGraphic.DrawLine(penQuarterLine, curPoint, curPoint1)
                curPoint = New Point
                curPoint.X = 0
                curPoint.Y = GSensorGPHeight / 2
                curPoint1 = New Point
                curPoint1.X = GSensorGPWidth
                curPoint1.Y = GSensorGPHeight / 2
                dstGraphic.DrawLine(penZeroLine, curPoint, curPoint1)
                curPoint = New Point
                curPoint.X = 0
                curPoint.Y = GSensorGPHeight * 3 / 4
                curPoint1 = New Point
                curPoint1.X = GSensorGPWidth
                curPoint1.Y = GSensorGPHeight * 3 / 4
                dstGraphic.DrawLine(penQuarterLine, curPoint, curPoint1)

                Dim NewGSensorTagList As List(Of GSensorTag) = New List(Of GSensorTag)
                NewGSensorTagList.Clear()
                For i = 0 To ShowingGSensorTagList.Count - 1
                    ' Keeps samples no more than 100 slots (20 s) older than the current slot. A
                    ' seek backwards keeps every sample newer than the new position.
                    If ShowingGSensorTagList(i).DurationTime / 200 >= readFromTagSlot - 100 Then
                        NewGSensorTagList.Add(ShowingGSensorTagList(i))
                    End If
                Next
                ShowingGSensorTagList.Clear()

                ShowingGSensorTagList = NewGSensorTagList

                Dim pointsCount As Integer = ShowingGSensorTagList.Count
                Dim beginN As Integer = 0
                ' Only the newest 100 samples are drawn, one unit width apart, so the latest
                ' sample sits at the right edge once the chart is full.
                If pointsCount > 100 Then
                    beginN = pointsCount - 100
                End If
                Dim curGSensor As New GSensorTag
                Dim lastPointX As New Point
                Dim lastPointY As New Point
                Dim lastPointZ As New Point
                For i = beginN To pointsCount - 1
                    curGSensor = ShowingGSensorTagList(i)
                    Dim pointX As New Point
                    pointX.X = (i - beginN) * GSensorGPUnitWidth
                    ' Positive g is drawn upwards from the zero line. For example, with a height
                    ' of 200, 1 g lands at y = 50 and -2 g at y = 200.
                    pointX.Y = (-(curGSensor.AccX * GSensorGPUnitHeight) + GSensorGPZeroY)
                    Dim pointY As New Point
                    pointY.X = (i - beginN) * GSensorGPUnitWidth
                    pointY.Y = (-(curGSensor.AccY * GSensorGPUnitHeight) + GSensorGPZeroY)
                    Dim pointZ As New Point
                    pointZ.X = (i - beginN) * GSensorGPUnitWidth
                    pointZ.Y = (-(curGSensor.AccZ * GSensorGPUnitHeight) + GSensorGPZeroY)

                    If i = beginN Then
                        lastPointX = pointX
                    Else
                        dstGraphic.DrawLine(penRed, lastPointX, pointX)
                        lastPointX = pointX
                    End If

                    If i = beginN Then
                        lastPointY = pointY
                    Else
                        dstGraphic.DrawLine(penYellow, lastPointY, pointY)
                        lastPointY = pointY
                    End If
                    If i = beginN Then
                        lastPointZ = pointZ
                    Else
                        dstGraphic.DrawLine(penBlue, lastPointZ, pointZ)
                        lastPointZ = pointZ
                    End If

                Next
                ' The last drawn sample becomes the one shown in the axis labels.
                If Not curGSensor Is Nothing Then
                    LatesGSensorTag = curGSensor
                End If
                gp.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
                gp.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
                gp.DrawImage(newimage, v1, v1, GraphicsUnit.Pixel)
                For Each pen As Pen In {penZeroLine, penQuarterLine, penRed, penYellow, penBlue}
                    pen.Dispose()
                Next
                dstGraphic.Dispose()
                newimage.Dispose()
            End If
        End If



    End Sub
#End Region
    ''' <summary>
    ''' Compares the text of one column case-insensitively. ShowMovFileList uses column 2, the file
    ''' name.
    ''' </summary>
    Public Class ListViewSorter
        Implements IComparer
        Private SortIndex As Integer
        Public Sub New(ByVal SortIndex As Integer)
            Me.SortIndex = SortIndex
        End Sub

        Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
            Dim tx As ListViewItem = CType(x, ListViewItem)
            Dim ty As ListViewItem = CType(y, ListViewItem)
            Return Collections.CaseInsensitiveComparer.Default.Compare(tx.SubItems(SortIndex).Text, ty.SubItems(SortIndex).Text)
        End Function
    End Class

End Class
