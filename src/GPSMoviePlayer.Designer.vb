<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GPSMoviePlayer
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GPSMoviePlayer))
        Me.DurationTimer = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.GPSInfoReadWorker = New System.ComponentModel.BackgroundWorker()
        Me.GPSPathShowWorker = New System.ComponentModel.BackgroundWorker()
        Me.MapRefreshTimer = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFolder = New System.Windows.Forms.FolderBrowserDialog()
        Me.SaveSnapDialog = New System.Windows.Forms.SaveFileDialog()
        Me.GPSAdjustWorker = New System.ComponentModel.BackgroundWorker()
        Me.GSensorGraphWorker = New System.ComponentModel.BackgroundWorker()
        Me.DlgPageSetup = New System.Windows.Forms.PageSetupDialog()
        Me.DlgPrintPreview = New System.Windows.Forms.PrintPreviewDialog()
        Me.PanelWinToolBarBtn = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBox_ToolBar = New System.Windows.Forms.PictureBox()
        Me.PictureBoxButtonBar = New System.Windows.Forms.PictureBox()
        Me.StartMovieTimer = New System.Windows.Forms.Timer(Me.components)
        Me.PicBtnMinWin = New Miverix.PicButton()
        Me.PicBtnClose = New Miverix.PicButton()
        Me.RoundPanelGoogleMap = New Miverix.RoundPanel()
        Me.ctrl_ggmapBrowser = New System.Windows.Forms.WebBrowser()
        Me.PicBtnPrint = New Miverix.PicButton()
        Me.PicBtnSnap = New Miverix.PicButton()
        Me.PanelGensorGraph = New Miverix.RoundPanel()
        Me.LabelLatLonInfo = New System.Windows.Forms.Label()
        Me.txtSpeed = New System.Windows.Forms.Label()
        Me.Label_GZ = New System.Windows.Forms.Label()
        Me.Label_GY = New System.Windows.Forms.Label()
        Me.Label_GZText = New System.Windows.Forms.Label()
        Me.Label_GYText = New System.Windows.Forms.Label()
        Me.Label_GXText = New System.Windows.Forms.Label()
        Me.Label_GX = New System.Windows.Forms.Label()
        Me.Label_A2G = New System.Windows.Forms.Label()
        Me.Label_A1G = New System.Windows.Forms.Label()
        Me.Label_0G = New System.Windows.Forms.Label()
        Me.Label_1G = New System.Windows.Forms.Label()
        Me.Label_2G = New System.Windows.Forms.Label()
        Me.PictureBox_GSensor = New System.Windows.Forms.PictureBox()
        Me.PicButtonRemoveFile = New Miverix.PicButton()
        Me.PicBtnOpenFolder = New Miverix.PicButton()
        Me.PanelTwoRound = New Miverix.RoundPanel()
        Me.lblSpeedInround = New System.Windows.Forms.Label()
        Me.PictureBoxDirectionClock = New System.Windows.Forms.PictureBox()
        Me.PictureBoxSpeedClock = New System.Windows.Forms.PictureBox()
        Me.PanelMediaPlayer = New Miverix.RoundPanel()
        Me.PanelPlayCtlBtns = New System.Windows.Forms.Panel()
        Me.PanelPlayBtnSet2 = New System.Windows.Forms.Panel()
        Me.LabelVolumn = New System.Windows.Forms.Label()
        Me.LabelPlayRate = New System.Windows.Forms.Label()
        Me.Duration = New System.Windows.Forms.Label()
        Me.TrackBar_SpeedRate = New Miverix.PicScrollBar()
        Me.VolumeBar = New Miverix.PicScrollBar()
        Me.PictureBoxRate = New System.Windows.Forms.PictureBox()
        Me.PictureBoxVolumn = New System.Windows.Forms.PictureBox()
        Me.PanelPlayBigBtn = New System.Windows.Forms.Panel()
        Me.PicBtnToNextMovie = New Miverix.PicButton()
        Me.PicBtnForward = New Miverix.PicButton()
        Me.PicBtnToPreMovie = New Miverix.PicButton()
        Me.PicBtnPlay = New Miverix.PicButton()
        Me.PicBtnStop = New Miverix.PicButton()
        Me.PicBtnBackward = New Miverix.PicButton()
        Me.PlayScrollBar = New Miverix.PicScrollBar()
        Me.PlayerControl = New AxWMPLib.AxWindowsMediaPlayer()
        Me.Panel_FileList = New Miverix.RoundPanel()
        Me.fileListLV = New System.Windows.Forms.ListView()
        Me.PanelWinToolBarBtn.SuspendLayout()
        CType(Me.PictureBox_ToolBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RoundPanelGoogleMap.SuspendLayout()
        Me.PanelGensorGraph.SuspendLayout()
        CType(Me.PictureBox_GSensor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelTwoRound.SuspendLayout()
        CType(Me.PictureBoxDirectionClock, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxSpeedClock, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelMediaPlayer.SuspendLayout()
        Me.PanelPlayCtlBtns.SuspendLayout()
        Me.PanelPlayBtnSet2.SuspendLayout()
        CType(Me.PictureBoxRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxVolumn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelPlayBigBtn.SuspendLayout()
        CType(Me.PlayerControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_FileList.SuspendLayout()
        Me.SuspendLayout()
        '
        'DurationTimer
        '
        '
        'OpenFile
        '
        Me.OpenFile.Filter = "mp4文件(*.mp4)|*.mp4|avi文件(*.avi)|*.avi|所有文件(*.*)|*.*"
        Me.OpenFile.Multiselect = True
        Me.OpenFile.SupportMultiDottedExtensions = True
        Me.OpenFile.Title = "Choose Movie Files"
        '
        'GPSInfoReadWorker
        '
        Me.GPSInfoReadWorker.WorkerSupportsCancellation = True
        '
        'GPSPathShowWorker
        '
        '
        'MapRefreshTimer
        '
        Me.MapRefreshTimer.Interval = 200
        '
        'OpenFolder
        '
        Me.OpenFolder.ShowNewFolderButton = False
        '
        'SaveSnapDialog
        '
        Me.SaveSnapDialog.DefaultExt = "jpg"
        Me.SaveSnapDialog.Filter = "JPG文件(*.jpg)|*.jpg|所有文件(*.*)|*.*"
        '
        'GPSAdjustWorker
        '
        '
        'GSensorGraphWorker
        '
        '
        'DlgPageSetup
        '
        '
        'DlgPrintPreview
        '
        Me.DlgPrintPreview.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.DlgPrintPreview.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.DlgPrintPreview.ClientSize = New System.Drawing.Size(400, 300)
        Me.DlgPrintPreview.Enabled = True
        Me.DlgPrintPreview.Icon = CType(resources.GetObject("DlgPrintPreview.Icon"), System.Drawing.Icon)
        Me.DlgPrintPreview.Name = "DlgPrintPreview"
        Me.DlgPrintPreview.Visible = False
        '
        'PanelWinToolBarBtn
        '
        Me.PanelWinToolBarBtn.Controls.Add(Me.PicBtnMinWin)
        Me.PanelWinToolBarBtn.Controls.Add(Me.PicBtnClose)
        Me.PanelWinToolBarBtn.Location = New System.Drawing.Point(916, 4)
        Me.PanelWinToolBarBtn.Name = "PanelWinToolBarBtn"
        Me.PanelWinToolBarBtn.Size = New System.Drawing.Size(84, 24)
        Me.PanelWinToolBarBtn.TabIndex = 41
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("幼圆", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(6, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(152, 16)
        Me.Label2.TabIndex = 42
        Me.Label2.Text = "GPS Movie Player"
        '
        'PictureBox_ToolBar
        '
        Me.PictureBox_ToolBar.BackColor = System.Drawing.Color.Black
        Me.PictureBox_ToolBar.Location = New System.Drawing.Point(3, 0)
        Me.PictureBox_ToolBar.Name = "PictureBox_ToolBar"
        Me.PictureBox_ToolBar.Size = New System.Drawing.Size(1008, 31)
        Me.PictureBox_ToolBar.TabIndex = 24
        Me.PictureBox_ToolBar.TabStop = False
        '
        'PictureBoxButtonBar
        '
        Me.PictureBoxButtonBar.BackColor = System.Drawing.Color.Black
        Me.PictureBoxButtonBar.Image = My.Resources.Resources.toolbarbg
        Me.PictureBoxButtonBar.Location = New System.Drawing.Point(0, 32)
        Me.PictureBoxButtonBar.Name = "PictureBoxButtonBar"
        Me.PictureBoxButtonBar.Size = New System.Drawing.Size(1005, 36)
        Me.PictureBoxButtonBar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxButtonBar.TabIndex = 35
        Me.PictureBoxButtonBar.TabStop = False
        '
        'StartMovieTimer
        '
        Me.StartMovieTimer.Interval = 1000
        '
        'PicBtnMinWin
        '
        Me.PicBtnMinWin.ClickedImage = My.Resources.Resources.minwin_c
        Me.PicBtnMinWin.HoverImage = My.Resources.Resources.minwin_h
        Me.PicBtnMinWin.Image = My.Resources.Resources.minwin
        Me.PicBtnMinWin.Location = New System.Drawing.Point(10, 1)
        Me.PicBtnMinWin.Margin = New System.Windows.Forms.Padding(0)
        Me.PicBtnMinWin.Name = "PicBtnMinWin"
        Me.PicBtnMinWin.Size = New System.Drawing.Size(24, 24)
        Me.PicBtnMinWin.TabIndex = 40
        Me.PicBtnMinWin.ToolTip = Nothing
        '
        'PicBtnClose
        '
        Me.PicBtnClose.ClickedImage = My.Resources.Resources.close_c
        Me.PicBtnClose.HoverImage = My.Resources.Resources.close_h
        Me.PicBtnClose.Image = My.Resources.Resources.close
        Me.PicBtnClose.Location = New System.Drawing.Point(46, 1)
        Me.PicBtnClose.Margin = New System.Windows.Forms.Padding(0)
        Me.PicBtnClose.Name = "PicBtnClose"
        Me.PicBtnClose.Size = New System.Drawing.Size(24, 24)
        Me.PicBtnClose.TabIndex = 40
        Me.PicBtnClose.ToolTip = Nothing
        '
        'RoundPanelGoogleMap
        '
        Me.RoundPanelGoogleMap.BackColor = System.Drawing.Color.Black
        Me.RoundPanelGoogleMap.Border = 2
        Me.RoundPanelGoogleMap.BorderColor = System.Drawing.Color.Goldenrod
        Me.RoundPanelGoogleMap.Controls.Add(Me.ctrl_ggmapBrowser)
        Me.RoundPanelGoogleMap.InsideBackColor = System.Drawing.Color.Black
        Me.RoundPanelGoogleMap.Location = New System.Drawing.Point(664, 299)
        Me.RoundPanelGoogleMap.MatrixRound = 8
        Me.RoundPanelGoogleMap.Name = "RoundPanelGoogleMap"
        Me.RoundPanelGoogleMap.Size = New System.Drawing.Size(342, 256)
        Me.RoundPanelGoogleMap.TabIndex = 31
        '
        'ctrl_ggmapBrowser
        '
        Me.ctrl_ggmapBrowser.IsWebBrowserContextMenuEnabled = False
        Me.ctrl_ggmapBrowser.Location = New System.Drawing.Point(8, 9)
        Me.ctrl_ggmapBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.ctrl_ggmapBrowser.Name = "ctrl_ggmapBrowser"
        Me.ctrl_ggmapBrowser.ScrollBarsEnabled = False
        Me.ctrl_ggmapBrowser.Size = New System.Drawing.Size(328, 239)
        Me.ctrl_ggmapBrowser.TabIndex = 11
        Me.ctrl_ggmapBrowser.WebBrowserShortcutsEnabled = False
        '
        'PicBtnPrint
        '
        Me.PicBtnPrint.ClickedImage = My.Resources.Resources.print_c1
        Me.PicBtnPrint.HoverImage = My.Resources.Resources.print_h1
        Me.PicBtnPrint.Image = My.Resources.Resources.print1
        Me.PicBtnPrint.Location = New System.Drawing.Point(887, 33)
        Me.PicBtnPrint.Name = "PicBtnPrint"
        Me.PicBtnPrint.Size = New System.Drawing.Size(45, 33)
        Me.PicBtnPrint.TabIndex = 39
        Me.PicBtnPrint.ToolTip = "Print"
        '
        'PicBtnSnap
        '
        Me.PicBtnSnap.ClickedImage = My.Resources.Resources.snap_c1
        Me.PicBtnSnap.HoverImage = My.Resources.Resources.snap_h1
        Me.PicBtnSnap.Image = My.Resources.Resources.snap1
        Me.PicBtnSnap.Location = New System.Drawing.Point(836, 33)
        Me.PicBtnSnap.Margin = New System.Windows.Forms.Padding(0)
        Me.PicBtnSnap.Name = "PicBtnSnap"
        Me.PicBtnSnap.Size = New System.Drawing.Size(45, 33)
        Me.PicBtnSnap.TabIndex = 36
        Me.PicBtnSnap.ToolTip = "Snapshot"
        '
        'PanelGensorGraph
        '
        Me.PanelGensorGraph.BackColor = System.Drawing.Color.Black
        Me.PanelGensorGraph.Border = 2
        Me.PanelGensorGraph.BorderColor = System.Drawing.Color.Goldenrod
        Me.PanelGensorGraph.Controls.Add(Me.LabelLatLonInfo)
        Me.PanelGensorGraph.Controls.Add(Me.txtSpeed)
        Me.PanelGensorGraph.Controls.Add(Me.Label_GZ)
        Me.PanelGensorGraph.Controls.Add(Me.Label_GY)
        Me.PanelGensorGraph.Controls.Add(Me.Label_GZText)
        Me.PanelGensorGraph.Controls.Add(Me.Label_GYText)
        Me.PanelGensorGraph.Controls.Add(Me.Label_GXText)
        Me.PanelGensorGraph.Controls.Add(Me.Label_GX)
        Me.PanelGensorGraph.Controls.Add(Me.Label_A2G)
        Me.PanelGensorGraph.Controls.Add(Me.Label_A1G)
        Me.PanelGensorGraph.Controls.Add(Me.Label_0G)
        Me.PanelGensorGraph.Controls.Add(Me.Label_1G)
        Me.PanelGensorGraph.Controls.Add(Me.Label_2G)
        Me.PanelGensorGraph.Controls.Add(Me.PictureBox_GSensor)
        Me.PanelGensorGraph.InsideBackColor = System.Drawing.Color.Black
        Me.PanelGensorGraph.Location = New System.Drawing.Point(5, 559)
        Me.PanelGensorGraph.MatrixRound = 8
        Me.PanelGensorGraph.Name = "PanelGensorGraph"
        Me.PanelGensorGraph.Size = New System.Drawing.Size(658, 175)
        Me.PanelGensorGraph.TabIndex = 37
        '
        'LabelLatLonInfo
        '
        Me.LabelLatLonInfo.AutoSize = True
        Me.LabelLatLonInfo.Location = New System.Drawing.Point(483, 153)
        Me.LabelLatLonInfo.Name = "LabelLatLonInfo"
        Me.LabelLatLonInfo.Size = New System.Drawing.Size(155, 12)
        Me.LabelLatLonInfo.TabIndex = 19
        Me.LabelLatLonInfo.Text = "Lat.:00.0000/Lon.:00.0000"
        '
        'txtSpeed
        '
        Me.txtSpeed.AutoSize = True
        Me.txtSpeed.Location = New System.Drawing.Point(408, 153)
        Me.txtSpeed.Name = "txtSpeed"
        Me.txtSpeed.Size = New System.Drawing.Size(41, 12)
        Me.txtSpeed.TabIndex = 19
        Me.txtSpeed.Text = "000MPH"
        '
        'Label_GZ
        '
        Me.Label_GZ.AutoSize = True
        Me.Label_GZ.BackColor = System.Drawing.Color.Black
        Me.Label_GZ.Font = New System.Drawing.Font("幼圆", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label_GZ.ForeColor = System.Drawing.Color.DodgerBlue
        Me.Label_GZ.Location = New System.Drawing.Point(344, 155)
        Me.Label_GZ.Name = "Label_GZ"
        Me.Label_GZ.Size = New System.Drawing.Size(17, 10)
        Me.Label_GZ.TabIndex = 1
        Me.Label_GZ.Text = "Z:"
        '
        'Label_GY
        '
        Me.Label_GY.AutoSize = True
        Me.Label_GY.BackColor = System.Drawing.Color.Black
        Me.Label_GY.Font = New System.Drawing.Font("幼圆", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label_GY.ForeColor = System.Drawing.Color.Yellow
        Me.Label_GY.Location = New System.Drawing.Point(285, 155)
        Me.Label_GY.Name = "Label_GY"
        Me.Label_GY.Size = New System.Drawing.Size(17, 10)
        Me.Label_GY.TabIndex = 1
        Me.Label_GY.Text = "Y:"
        '
        'Label_GZText
        '
        Me.Label_GZText.AutoSize = True
        Me.Label_GZText.BackColor = System.Drawing.Color.Black
        Me.Label_GZText.Font = New System.Drawing.Font("幼圆", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label_GZText.ForeColor = System.Drawing.Color.DodgerBlue
        Me.Label_GZText.Location = New System.Drawing.Point(362, 155)
        Me.Label_GZText.Name = "Label_GZText"
        Me.Label_GZText.Size = New System.Drawing.Size(11, 10)
        Me.Label_GZText.TabIndex = 1
        Me.Label_GZText.Text = "0"
        '
        'Label_GYText
        '
        Me.Label_GYText.AutoSize = True
        Me.Label_GYText.BackColor = System.Drawing.Color.Black
        Me.Label_GYText.Font = New System.Drawing.Font("幼圆", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label_GYText.ForeColor = System.Drawing.Color.Yellow
        Me.Label_GYText.Location = New System.Drawing.Point(303, 155)
        Me.Label_GYText.Name = "Label_GYText"
        Me.Label_GYText.Size = New System.Drawing.Size(11, 10)
        Me.Label_GYText.TabIndex = 1
        Me.Label_GYText.Text = "0"
        '
        'Label_GXText
        '
        Me.Label_GXText.AutoSize = True
        Me.Label_GXText.BackColor = System.Drawing.Color.Black
        Me.Label_GXText.Font = New System.Drawing.Font("幼圆", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label_GXText.ForeColor = System.Drawing.Color.Red
        Me.Label_GXText.Location = New System.Drawing.Point(246, 155)
        Me.Label_GXText.Name = "Label_GXText"
        Me.Label_GXText.Size = New System.Drawing.Size(11, 10)
        Me.Label_GXText.TabIndex = 1
        Me.Label_GXText.Text = "0"
        '
        'Label_GX
        '
        Me.Label_GX.AutoSize = True
        Me.Label_GX.BackColor = System.Drawing.Color.Black
        Me.Label_GX.Font = New System.Drawing.Font("幼圆", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label_GX.ForeColor = System.Drawing.Color.Red
        Me.Label_GX.Location = New System.Drawing.Point(226, 155)
        Me.Label_GX.Name = "Label_GX"
        Me.Label_GX.Size = New System.Drawing.Size(17, 10)
        Me.Label_GX.TabIndex = 1
        Me.Label_GX.Text = "X:"
        '
        'Label_A2G
        '
        Me.Label_A2G.AutoSize = True
        Me.Label_A2G.BackColor = System.Drawing.Color.Black
        Me.Label_A2G.Font = New System.Drawing.Font("幼圆", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label_A2G.ForeColor = System.Drawing.Color.DimGray
        Me.Label_A2G.Location = New System.Drawing.Point(8, 88)
        Me.Label_A2G.Name = "Label_A2G"
        Me.Label_A2G.Size = New System.Drawing.Size(23, 10)
        Me.Label_A2G.TabIndex = 1
        Me.Label_A2G.Text = "-2G"
        Me.Label_A2G.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_A1G
        '
        Me.Label_A1G.AutoSize = True
        Me.Label_A1G.BackColor = System.Drawing.Color.Black
        Me.Label_A1G.Font = New System.Drawing.Font("幼圆", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label_A1G.ForeColor = System.Drawing.Color.DimGray
        Me.Label_A1G.Location = New System.Drawing.Point(8, 68)
        Me.Label_A1G.Name = "Label_A1G"
        Me.Label_A1G.Size = New System.Drawing.Size(23, 10)
        Me.Label_A1G.TabIndex = 1
        Me.Label_A1G.Text = "-1G"
        Me.Label_A1G.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_0G
        '
        Me.Label_0G.AutoSize = True
        Me.Label_0G.BackColor = System.Drawing.Color.Black
        Me.Label_0G.Font = New System.Drawing.Font("幼圆", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label_0G.ForeColor = System.Drawing.Color.DimGray
        Me.Label_0G.Location = New System.Drawing.Point(20, 48)
        Me.Label_0G.Name = "Label_0G"
        Me.Label_0G.Size = New System.Drawing.Size(11, 10)
        Me.Label_0G.TabIndex = 1
        Me.Label_0G.Text = "0"
        Me.Label_0G.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_1G
        '
        Me.Label_1G.AutoSize = True
        Me.Label_1G.BackColor = System.Drawing.Color.Black
        Me.Label_1G.Font = New System.Drawing.Font("幼圆", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label_1G.ForeColor = System.Drawing.Color.DimGray
        Me.Label_1G.Location = New System.Drawing.Point(14, 28)
        Me.Label_1G.Name = "Label_1G"
        Me.Label_1G.Size = New System.Drawing.Size(17, 10)
        Me.Label_1G.TabIndex = 1
        Me.Label_1G.Text = "1G"
        Me.Label_1G.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_2G
        '
        Me.Label_2G.AutoSize = True
        Me.Label_2G.BackColor = System.Drawing.Color.Black
        Me.Label_2G.Font = New System.Drawing.Font("幼圆", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label_2G.ForeColor = System.Drawing.Color.DimGray
        Me.Label_2G.Location = New System.Drawing.Point(14, 7)
        Me.Label_2G.Name = "Label_2G"
        Me.Label_2G.Size = New System.Drawing.Size(17, 10)
        Me.Label_2G.TabIndex = 1
        Me.Label_2G.Text = "2G"
        Me.Label_2G.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'PictureBox_GSensor
        '
        Me.PictureBox_GSensor.BackColor = System.Drawing.Color.Black
        Me.PictureBox_GSensor.Location = New System.Drawing.Point(36, 7)
        Me.PictureBox_GSensor.Name = "PictureBox_GSensor"
        Me.PictureBox_GSensor.Size = New System.Drawing.Size(610, 143)
        Me.PictureBox_GSensor.TabIndex = 0
        Me.PictureBox_GSensor.TabStop = False
        '
        'PicButtonRemoveFile
        '
        Me.PicButtonRemoveFile.BackColor = System.Drawing.Color.Black
        Me.PicButtonRemoveFile.ClickedImage = My.Resources.Resources.remove_c
        Me.PicButtonRemoveFile.HoverImage = My.Resources.Resources.remove_h
        Me.PicButtonRemoveFile.Image = My.Resources.Resources.remove
        Me.PicButtonRemoveFile.Location = New System.Drawing.Point(786, 33)
        Me.PicButtonRemoveFile.Margin = New System.Windows.Forms.Padding(0)
        Me.PicButtonRemoveFile.Name = "PicButtonRemoveFile"
        Me.PicButtonRemoveFile.Size = New System.Drawing.Size(43, 33)
        Me.PicButtonRemoveFile.TabIndex = 35
        Me.PicButtonRemoveFile.ToolTip = "Delete File"
        '
        'PicBtnOpenFolder
        '
        Me.PicBtnOpenFolder.BackColor = System.Drawing.Color.Black
        Me.PicBtnOpenFolder.ClickedImage = My.Resources.Resources.open_c1
        Me.PicBtnOpenFolder.HoverImage = My.Resources.Resources.open_h1
        Me.PicBtnOpenFolder.Image = My.Resources.Resources.open1
        Me.PicBtnOpenFolder.Location = New System.Drawing.Point(735, 33)
        Me.PicBtnOpenFolder.Margin = New System.Windows.Forms.Padding(0)
        Me.PicBtnOpenFolder.Name = "PicBtnOpenFolder"
        Me.PicBtnOpenFolder.Size = New System.Drawing.Size(45, 33)
        Me.PicBtnOpenFolder.TabIndex = 35
        Me.PicBtnOpenFolder.ToolTip = "Open File"
        '
        'PanelTwoRound
        '
        Me.PanelTwoRound.BackColor = System.Drawing.Color.Black
        Me.PanelTwoRound.Border = 2
        Me.PanelTwoRound.BorderColor = System.Drawing.Color.Goldenrod
        Me.PanelTwoRound.Controls.Add(Me.lblSpeedInround)
        Me.PanelTwoRound.Controls.Add(Me.PictureBoxDirectionClock)
        Me.PanelTwoRound.Controls.Add(Me.PictureBoxSpeedClock)
        Me.PanelTwoRound.InsideBackColor = System.Drawing.Color.Black
        Me.PanelTwoRound.Location = New System.Drawing.Point(664, 559)
        Me.PanelTwoRound.MatrixRound = 8
        Me.PanelTwoRound.Name = "PanelTwoRound"
        Me.PanelTwoRound.Size = New System.Drawing.Size(340, 175)
        Me.PanelTwoRound.TabIndex = 22
        '
        'lblSpeedInround
        '
        Me.lblSpeedInround.AutoSize = True
        Me.lblSpeedInround.BackColor = System.Drawing.Color.Transparent
        Me.lblSpeedInround.Font = New System.Drawing.Font("宋体", 8.0!)
        Me.lblSpeedInround.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lblSpeedInround.Location = New System.Drawing.Point(69, 130)
        Me.lblSpeedInround.Name = "lblSpeedInround"
        Me.lblSpeedInround.Size = New System.Drawing.Size(41, 11)
        Me.lblSpeedInround.TabIndex = 19
        Me.lblSpeedInround.Text = "000MPH"
        '
        'PictureBoxDirectionClock
        '
        Me.PictureBoxDirectionClock.Image = My.Resources.Resources.directionclock
        Me.PictureBoxDirectionClock.Location = New System.Drawing.Point(172, 7)
        Me.PictureBoxDirectionClock.Name = "PictureBoxDirectionClock"
        Me.PictureBoxDirectionClock.Size = New System.Drawing.Size(162, 161)
        Me.PictureBoxDirectionClock.TabIndex = 0
        Me.PictureBoxDirectionClock.TabStop = False
        '
        'PictureBoxSpeedClock
        '
        Me.PictureBoxSpeedClock.Image = My.Resources.Resources.speedclock
        Me.PictureBoxSpeedClock.Location = New System.Drawing.Point(8, 8)
        Me.PictureBoxSpeedClock.Name = "PictureBoxSpeedClock"
        Me.PictureBoxSpeedClock.Size = New System.Drawing.Size(162, 161)
        Me.PictureBoxSpeedClock.TabIndex = 0
        Me.PictureBoxSpeedClock.TabStop = False
        '
        'PanelMediaPlayer
        '
        Me.PanelMediaPlayer.BackColor = System.Drawing.Color.Black
        Me.PanelMediaPlayer.Border = 2
        Me.PanelMediaPlayer.BorderColor = System.Drawing.Color.Goldenrod
        Me.PanelMediaPlayer.Controls.Add(Me.PanelPlayCtlBtns)
        Me.PanelMediaPlayer.Controls.Add(Me.PlayScrollBar)
        Me.PanelMediaPlayer.Controls.Add(Me.PlayerControl)
        Me.PanelMediaPlayer.InsideBackColor = System.Drawing.Color.Black
        Me.PanelMediaPlayer.Location = New System.Drawing.Point(5, 70)
        Me.PanelMediaPlayer.MatrixRound = 8
        Me.PanelMediaPlayer.Name = "PanelMediaPlayer"
        Me.PanelMediaPlayer.Size = New System.Drawing.Size(658, 485)
        Me.PanelMediaPlayer.TabIndex = 38
        '
        'PanelPlayCtlBtns
        '
        Me.PanelPlayCtlBtns.BackColor = System.Drawing.Color.Black
        Me.PanelPlayCtlBtns.Controls.Add(Me.PanelPlayBtnSet2)
        Me.PanelPlayCtlBtns.Controls.Add(Me.PanelPlayBigBtn)
        Me.PanelPlayCtlBtns.Location = New System.Drawing.Point(4, 407)
        Me.PanelPlayCtlBtns.Name = "PanelPlayCtlBtns"
        Me.PanelPlayCtlBtns.Size = New System.Drawing.Size(646, 70)
        Me.PanelPlayCtlBtns.TabIndex = 26
        '
        'PanelPlayBtnSet2
        '
        Me.PanelPlayBtnSet2.Controls.Add(Me.LabelVolumn)
        Me.PanelPlayBtnSet2.Controls.Add(Me.LabelPlayRate)
        Me.PanelPlayBtnSet2.Controls.Add(Me.Duration)
        Me.PanelPlayBtnSet2.Controls.Add(Me.TrackBar_SpeedRate)
        Me.PanelPlayBtnSet2.Controls.Add(Me.VolumeBar)
        Me.PanelPlayBtnSet2.Controls.Add(Me.PictureBoxRate)
        Me.PanelPlayBtnSet2.Controls.Add(Me.PictureBoxVolumn)
        Me.PanelPlayBtnSet2.Location = New System.Drawing.Point(408, 7)
        Me.PanelPlayBtnSet2.Name = "PanelPlayBtnSet2"
        Me.PanelPlayBtnSet2.Size = New System.Drawing.Size(237, 56)
        Me.PanelPlayBtnSet2.TabIndex = 21
        '
        'LabelVolumn
        '
        Me.LabelVolumn.AutoSize = True
        Me.LabelVolumn.Font = New System.Drawing.Font("幼圆", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LabelVolumn.Location = New System.Drawing.Point(149, 38)
        Me.LabelVolumn.Name = "LabelVolumn"
        Me.LabelVolumn.Size = New System.Drawing.Size(23, 12)
        Me.LabelVolumn.TabIndex = 15
        Me.LabelVolumn.Text = "50%"
        Me.LabelVolumn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelPlayRate
        '
        Me.LabelPlayRate.AutoSize = True
        Me.LabelPlayRate.Font = New System.Drawing.Font("幼圆", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LabelPlayRate.Location = New System.Drawing.Point(143, 8)
        Me.LabelPlayRate.Name = "LabelPlayRate"
        Me.LabelPlayRate.Size = New System.Drawing.Size(29, 12)
        Me.LabelPlayRate.TabIndex = 15
        Me.LabelPlayRate.Text = "x1.0"
        '
        'Duration
        '
        Me.Duration.AutoSize = True
        Me.Duration.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Duration.Location = New System.Drawing.Point(183, 4)
        Me.Duration.Name = "Duration"
        Me.Duration.Size = New System.Drawing.Size(51, 19)
        Me.Duration.TabIndex = 0
        Me.Duration.Text = "00:00"
        '
        'TrackBar_SpeedRate
        '
        Me.TrackBar_SpeedRate.BackGroundImg = My.Resources.Resources.scrollbarbase
        Me.TrackBar_SpeedRate.ButtonClickedImg = CType(resources.GetObject("TrackBar_SpeedRate.ButtonClickedImg"), System.Drawing.Image)
        Me.TrackBar_SpeedRate.ButtonImg = CType(resources.GetObject("TrackBar_SpeedRate.ButtonImg"), System.Drawing.Image)
        Me.TrackBar_SpeedRate.CurrentPosition = 1.0R
        Me.TrackBar_SpeedRate.Location = New System.Drawing.Point(31, 9)
        Me.TrackBar_SpeedRate.MaxValue = 2.0R
        Me.TrackBar_SpeedRate.MinValue = 0.1R
        Me.TrackBar_SpeedRate.Name = "TrackBar_SpeedRate"
        Me.TrackBar_SpeedRate.ScrollStep = 0.1R
        Me.TrackBar_SpeedRate.Size = New System.Drawing.Size(104, 17)
        Me.TrackBar_SpeedRate.TabIndex = 11
        '
        'VolumeBar
        '
        Me.VolumeBar.BackGroundImg = My.Resources.Resources.scrollbarbase
        Me.VolumeBar.ButtonClickedImg = CType(resources.GetObject("VolumeBar.ButtonClickedImg"), System.Drawing.Image)
        Me.VolumeBar.ButtonImg = CType(resources.GetObject("VolumeBar.ButtonImg"), System.Drawing.Image)
        Me.VolumeBar.CurrentPosition = 50.0R
        Me.VolumeBar.Location = New System.Drawing.Point(31, 34)
        Me.VolumeBar.Margin = New System.Windows.Forms.Padding(0)
        Me.VolumeBar.MaxValue = 100.0R
        Me.VolumeBar.MinValue = 0.0R
        Me.VolumeBar.Name = "VolumeBar"
        Me.VolumeBar.ScrollStep = 1.0R
        Me.VolumeBar.Size = New System.Drawing.Size(104, 17)
        Me.VolumeBar.TabIndex = 4
        '
        'PictureBoxRate
        '
        Me.PictureBoxRate.Image = My.Resources.Resources.playrate
        Me.PictureBoxRate.Location = New System.Drawing.Point(7, 6)
        Me.PictureBoxRate.Name = "PictureBoxRate"
        Me.PictureBoxRate.Size = New System.Drawing.Size(20, 20)
        Me.PictureBoxRate.TabIndex = 12
        Me.PictureBoxRate.TabStop = False
        '
        'PictureBoxVolumn
        '
        Me.PictureBoxVolumn.Image = My.Resources.Resources.volumn1
        Me.PictureBoxVolumn.Location = New System.Drawing.Point(7, 31)
        Me.PictureBoxVolumn.Name = "PictureBoxVolumn"
        Me.PictureBoxVolumn.Size = New System.Drawing.Size(20, 20)
        Me.PictureBoxVolumn.TabIndex = 12
        Me.PictureBoxVolumn.TabStop = False
        '
        'PanelPlayBigBtn
        '
        Me.PanelPlayBigBtn.Controls.Add(Me.PicBtnToNextMovie)
        Me.PanelPlayBigBtn.Controls.Add(Me.PicBtnForward)
        Me.PanelPlayBigBtn.Controls.Add(Me.PicBtnToPreMovie)
        Me.PanelPlayBigBtn.Controls.Add(Me.PicBtnPlay)
        Me.PanelPlayBigBtn.Controls.Add(Me.PicBtnStop)
        Me.PanelPlayBigBtn.Controls.Add(Me.PicBtnBackward)
        Me.PanelPlayBigBtn.Location = New System.Drawing.Point(48, 3)
        Me.PanelPlayBigBtn.Name = "PanelPlayBigBtn"
        Me.PanelPlayBigBtn.Size = New System.Drawing.Size(342, 60)
        Me.PanelPlayBigBtn.TabIndex = 20
        '
        'PicBtnToNextMovie
        '
        Me.PicBtnToNextMovie.ClickedImage = My.Resources.Resources.tonextmovie_c
        Me.PicBtnToNextMovie.HoverImage = My.Resources.Resources.tonextmovie_h
        Me.PicBtnToNextMovie.Image = My.Resources.Resources.tonextmovie
        Me.PicBtnToNextMovie.Location = New System.Drawing.Point(281, 3)
        Me.PicBtnToNextMovie.Name = "PicBtnToNextMovie"
        Me.PicBtnToNextMovie.Size = New System.Drawing.Size(56, 56)
        Me.PicBtnToNextMovie.TabIndex = 19
        Me.PicBtnToNextMovie.ToolTip = Nothing
        '
        'PicBtnForward
        '
        Me.PicBtnForward.ClickedImage = My.Resources.Resources.forward_c
        Me.PicBtnForward.HoverImage = My.Resources.Resources.forward_h
        Me.PicBtnForward.Image = My.Resources.Resources.forward
        Me.PicBtnForward.Location = New System.Drawing.Point(225, 3)
        Me.PicBtnForward.Name = "PicBtnForward"
        Me.PicBtnForward.Size = New System.Drawing.Size(56, 56)
        Me.PicBtnForward.TabIndex = 17
        Me.PicBtnForward.ToolTip = Nothing
        '
        'PicBtnToPreMovie
        '
        Me.PicBtnToPreMovie.ClickedImage = My.Resources.Resources.topremovie_c
        Me.PicBtnToPreMovie.HoverImage = My.Resources.Resources.topremovie_h
        Me.PicBtnToPreMovie.Image = My.Resources.Resources.topremovie
        Me.PicBtnToPreMovie.Location = New System.Drawing.Point(1, 3)
        Me.PicBtnToPreMovie.Name = "PicBtnToPreMovie"
        Me.PicBtnToPreMovie.Size = New System.Drawing.Size(56, 56)
        Me.PicBtnToPreMovie.TabIndex = 18
        Me.PicBtnToPreMovie.ToolTip = Nothing
        '
        'PicBtnPlay
        '
        Me.PicBtnPlay.ClickedImage = My.Resources.Resources.Play_c
        Me.PicBtnPlay.HoverImage = My.Resources.Resources.Play_h
        Me.PicBtnPlay.Image = My.Resources.Resources.Play
        Me.PicBtnPlay.Location = New System.Drawing.Point(113, 3)
        Me.PicBtnPlay.Name = "PicBtnPlay"
        Me.PicBtnPlay.Size = New System.Drawing.Size(56, 56)
        Me.PicBtnPlay.TabIndex = 15
        Me.PicBtnPlay.ToolTip = Nothing
        '
        'PicBtnStop
        '
        Me.PicBtnStop.ClickedImage = My.Resources.Resources.stop_c
        Me.PicBtnStop.HoverImage = My.Resources.Resources.stop_h
        Me.PicBtnStop.Image = My.Resources.Resources._stop
        Me.PicBtnStop.Location = New System.Drawing.Point(169, 3)
        Me.PicBtnStop.Name = "PicBtnStop"
        Me.PicBtnStop.Size = New System.Drawing.Size(56, 56)
        Me.PicBtnStop.TabIndex = 15
        Me.PicBtnStop.ToolTip = Nothing
        '
        'PicBtnBackward
        '
        Me.PicBtnBackward.ClickedImage = My.Resources.Resources.backward_c
        Me.PicBtnBackward.HoverImage = My.Resources.Resources.backward_h
        Me.PicBtnBackward.Image = My.Resources.Resources.backward
        Me.PicBtnBackward.Location = New System.Drawing.Point(57, 3)
        Me.PicBtnBackward.Name = "PicBtnBackward"
        Me.PicBtnBackward.Size = New System.Drawing.Size(56, 56)
        Me.PicBtnBackward.TabIndex = 16
        Me.PicBtnBackward.ToolTip = Nothing
        '
        'PlayScrollBar
        '
        Me.PlayScrollBar.BackGroundImg = My.Resources.Resources.scrollbarbase
        Me.PlayScrollBar.ButtonClickedImg = My.Resources.Resources.scrollbarbtn_c
        Me.PlayScrollBar.ButtonImg = My.Resources.Resources.scrollbarbtn
        Me.PlayScrollBar.CurrentPosition = 0R
        Me.PlayScrollBar.Location = New System.Drawing.Point(4, 391)
        Me.PlayScrollBar.Margin = New System.Windows.Forms.Padding(0)
        Me.PlayScrollBar.MaxValue = 100.0R
        Me.PlayScrollBar.MinValue = 0.0R
        Me.PlayScrollBar.Name = "PlayScrollBar"
        Me.PlayScrollBar.ScrollStep = 1.0R
        Me.PlayScrollBar.Size = New System.Drawing.Size(646, 17)
        Me.PlayScrollBar.TabIndex = 18
        '
        'PlayerControl
        '
        Me.PlayerControl.Enabled = True
        Me.PlayerControl.Location = New System.Drawing.Point(7, 10)
        Me.PlayerControl.Name = "PlayerControl"
        Me.PlayerControl.OcxState = CType(resources.GetObject("PlayerControl.OcxState"), System.Windows.Forms.AxHost.State)
        Me.PlayerControl.Size = New System.Drawing.Size(643, 424)
        Me.PlayerControl.TabIndex = 0
        '
        'Panel_FileList
        '
        Me.Panel_FileList.BackColor = System.Drawing.Color.Black
        Me.Panel_FileList.Border = 2
        Me.Panel_FileList.BorderColor = System.Drawing.Color.Goldenrod
        Me.Panel_FileList.Controls.Add(Me.fileListLV)
        Me.Panel_FileList.InsideBackColor = System.Drawing.Color.Black
        Me.Panel_FileList.Location = New System.Drawing.Point(664, 70)
        Me.Panel_FileList.MatrixRound = 8
        Me.Panel_FileList.Name = "Panel_FileList"
        Me.Panel_FileList.Size = New System.Drawing.Size(342, 230)
        Me.Panel_FileList.TabIndex = 30
        '
        'fileListLV
        '
        Me.fileListLV.Location = New System.Drawing.Point(8, 12)
        Me.fileListLV.Name = "fileListLV"
        Me.fileListLV.Size = New System.Drawing.Size(328, 209)
        Me.fileListLV.TabIndex = 12
        Me.fileListLV.UseCompatibleStateImageBehavior = False
        '
        'GPSMoviePlayer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(1008, 736)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PanelWinToolBarBtn)
        Me.Controls.Add(Me.PictureBox_ToolBar)
        Me.Controls.Add(Me.RoundPanelGoogleMap)
        Me.Controls.Add(Me.PicBtnPrint)
        Me.Controls.Add(Me.PicBtnSnap)
        Me.Controls.Add(Me.PanelGensorGraph)
        Me.Controls.Add(Me.PicButtonRemoveFile)
        Me.Controls.Add(Me.PicBtnOpenFolder)
        Me.Controls.Add(Me.PanelTwoRound)
        Me.Controls.Add(Me.PanelMediaPlayer)
        Me.Controls.Add(Me.Panel_FileList)
        Me.Controls.Add(Me.PictureBoxButtonBar)
        Me.ForeColor = System.Drawing.Color.White
        Me.MinimumSize = New System.Drawing.Size(1024, 723)
        Me.Name = "GPSMoviePlayer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "GPS Movie Player"
        Me.PanelWinToolBarBtn.ResumeLayout(False)
        CType(Me.PictureBox_ToolBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RoundPanelGoogleMap.ResumeLayout(False)
        Me.PanelGensorGraph.ResumeLayout(False)
        Me.PanelGensorGraph.PerformLayout()
        CType(Me.PictureBox_GSensor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelTwoRound.ResumeLayout(False)
        Me.PanelTwoRound.PerformLayout()
        CType(Me.PictureBoxDirectionClock, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxSpeedClock, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelMediaPlayer.ResumeLayout(False)
        Me.PanelPlayCtlBtns.ResumeLayout(False)
        Me.PanelPlayBtnSet2.ResumeLayout(False)
        Me.PanelPlayBtnSet2.PerformLayout()
        CType(Me.PictureBoxRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxVolumn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelPlayBigBtn.ResumeLayout(False)
        CType(Me.PlayerControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_FileList.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PlayerControl As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents VolumeBar As Miverix.PicScrollBar
    Friend WithEvents DurationTimer As System.Windows.Forms.Timer
    Friend WithEvents OpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ctrl_ggmapBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents fileListLV As System.Windows.Forms.ListView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PanelTwoRound As Miverix.RoundPanel
    Friend WithEvents GPSInfoReadWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents GPSPathShowWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents MapRefreshTimer As System.Windows.Forms.Timer
    Friend WithEvents OpenFolder As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents PictureBox_ToolBar As System.Windows.Forms.PictureBox
    Friend WithEvents PanelPlayCtlBtns As System.Windows.Forms.Panel
    Friend WithEvents SaveSnapDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents TrackBar_SpeedRate As Miverix.PicScrollBar
    Friend WithEvents PictureBoxVolumn As System.Windows.Forms.PictureBox
    Friend WithEvents GPSAdjustWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents Panel_FileList As Miverix.RoundPanel
    Friend WithEvents PictureBox_GSensor As System.Windows.Forms.PictureBox
    Friend WithEvents GSensorGraphWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents PicBtnPlay As Miverix.PicButton
    Friend WithEvents PicBtnStop As Miverix.PicButton
    Friend WithEvents PicBtnBackward As Miverix.PicButton
    Friend WithEvents PicBtnForward As Miverix.PicButton
    Friend WithEvents PlayScrollBar As Miverix.PicScrollBar
    Friend WithEvents PicBtnOpenFolder As Miverix.PicButton
    Friend WithEvents PictureBoxButtonBar As System.Windows.Forms.PictureBox
    Friend WithEvents PicBtnSnap As Miverix.PicButton
    Friend WithEvents PanelGensorGraph As Miverix.RoundPanel
    Friend WithEvents Label_2G As System.Windows.Forms.Label
    Friend WithEvents Label_1G As System.Windows.Forms.Label
    Friend WithEvents Label_0G As System.Windows.Forms.Label
    Friend WithEvents Label_A1G As System.Windows.Forms.Label
    Friend WithEvents Label_A2G As System.Windows.Forms.Label
    Friend WithEvents Label_GX As System.Windows.Forms.Label
    Friend WithEvents Label_GY As System.Windows.Forms.Label
    Friend WithEvents Label_GZ As System.Windows.Forms.Label
    Friend WithEvents Label_GXText As System.Windows.Forms.Label
    Friend WithEvents Label_GYText As System.Windows.Forms.Label
    Friend WithEvents Label_GZText As System.Windows.Forms.Label
    Friend WithEvents PanelMediaPlayer As Miverix.RoundPanel
    Friend WithEvents PicBtnToPreMovie As Miverix.PicButton
    Friend WithEvents PicBtnToNextMovie As Miverix.PicButton
    Friend WithEvents PanelPlayBigBtn As System.Windows.Forms.Panel
    Friend WithEvents PanelPlayBtnSet2 As System.Windows.Forms.Panel
    Friend WithEvents DlgPageSetup As System.Windows.Forms.PageSetupDialog
    Friend WithEvents DlgPrintPreview As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PicBtnPrint As Miverix.PicButton
    Friend WithEvents Duration As System.Windows.Forms.Label
    Friend WithEvents LabelPlayRate As System.Windows.Forms.Label
    Friend WithEvents LabelVolumn As System.Windows.Forms.Label
    Friend WithEvents PictureBoxRate As System.Windows.Forms.PictureBox
    Friend WithEvents PicBtnMinWin As Miverix.PicButton
    Friend WithEvents PicBtnClose As Miverix.PicButton
    Friend WithEvents PanelWinToolBarBtn As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RoundPanelGoogleMap As Miverix.RoundPanel
    Friend WithEvents txtSpeed As System.Windows.Forms.Label
    Friend WithEvents PictureBoxSpeedClock As System.Windows.Forms.PictureBox
    Friend WithEvents PicButtonRemoveFile As Miverix.PicButton
    Friend WithEvents LabelLatLonInfo As System.Windows.Forms.Label
    Friend WithEvents lblSpeedInround As System.Windows.Forms.Label
    Friend WithEvents PictureBoxDirectionClock As System.Windows.Forms.PictureBox
    Friend WithEvents StartMovieTimer As System.Windows.Forms.Timer

End Class
