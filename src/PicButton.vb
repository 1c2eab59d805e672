''' <summary>
''' Makes a picture act as a button by showing one of three images in the inner picture box MyPic:
''' normal when idle, hover while the cursor is over it, and clicked while pressed. The mouse
''' handlers swap MyPic's image directly and record the matching code in btnState. The image setters
''' call Invalidate so that PicButton_Paint reapplies the image for the recorded state. A click on
''' MyPic raises BtnClick with this control as sender, and size and tooltip text reach MyPic only in
''' Load and RefreshImg.
''' </summary>
Public Class PicButton

    ''' <summary>
    ''' 按钮状态码
    ''' </summary>
    ''' <remarks>
    ''' 0表示正常，1启动状态，2普通按下状态，3按下弹起
    ''' </remarks>
    Private btnState As Integer = 0

    ''' <summary>
    ''' 文字提示
    ''' </summary>
    Dim _toolTipctl As New System.Windows.Forms.ToolTip

#Region "事件与模型定义"
    ''' <summary>
    ''' 按键按下代码
    ''' </summary>
    Public Event BtnClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' 提示文字
    ''' </summary>
    Private _ToolTip As String

#End Region

#Region "公共属性定义"

    ''' <summary>
    ''' Fills the control with MyPic from the top-left corner and starts with the normal image; the
    ''' tooltip appears after a 200 ms hover and shows the ToolTip text as it is at load time.
    ''' </summary>
    Private Sub PicButton_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyPic.Left = 0
        MyPic.Top = 0
        MyPic.Height = Me.Height
        MyPic.Width = Me.Width
        MyPic.Image = newNormalImage

        _toolTipctl.InitialDelay = 200
        _toolTipctl.SetToolTip(MyPic, ToolTip)
    End Sub

    ''' <summary>
    ''' The setter only stores the text; MyPic's tooltip picks it up in Load or RefreshImg.
    ''' </summary>
    Public Property ToolTip() As String
        Get
            Return _ToolTip
        End Get
        Set(ByVal value As String)
            _ToolTip = value
        End Set
    End Property

    Public Property Image() As System.Drawing.Image

        Get
            Return newNormalImage
        End Get
        Set(ByVal Value As System.Drawing.Image)
            newNormalImage = Value
            ' Invalidate leads to PicButton_Paint, which puts this image on MyPic only while
            ' btnState is 0; the other two image setters work the same way for states 1 and 2.
            Invalidate()
        End Set
    End Property

    Public Property HoverImage() As System.Drawing.Image

        Get
            Return newHoverImage
        End Get
        Set(ByVal Value As System.Drawing.Image)
            newHoverImage = Value
            Invalidate()
        End Set
    End Property

    Public Property ClickedImage() As System.Drawing.Image

        Get
            Return newClickedImage
        End Get
        Set(ByVal Value As System.Drawing.Image)
            newClickedImage = Value
            Invalidate()
        End Set
    End Property
#End Region

    Private newNormalImage As System.Drawing.Image
    Private newHoverImage As System.Drawing.Image
    Private newClickedImage As System.Drawing.Image

#Region "模拟按钮按下与弹起状态"

    Private Sub MyPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyPic.Click
        If Not newClickedImage Is Nothing Then MyPic.Image = newClickedImage

        btnState = 2
        ' Handlers of BtnClick run after the clicked image is shown and btnState is 2.
        RaiseEvent BtnClick(Me, e)
    End Sub

    Private Sub MyPic_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyPic.MouseEnter
        If Not newHoverImage Is Nothing Then
            MyPic.Image = newHoverImage
        Else
            MyPic.Image = newNormalImage
        End If
        btnState = 1
    End Sub

    Private Sub MyPic_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyPic.MouseLeave
        ' With no normal image, the previous image stays on MyPic.
        If Not newNormalImage Is Nothing Then
            MyPic.Image = newNormalImage
        End If
        btnState = 0
    End Sub

    Private Sub MyPic_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyPic.MouseDown
        If Not newClickedImage Is Nothing Then
            MyPic.Image = newClickedImage

        End If

        btnState = 2
    End Sub

    Private Sub MyPic_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyPic.MouseUp
        If Not newHoverImage Is Nothing Then
            MyPic.Image = newHoverImage
        Else
            ' As in MouseEnter, with no hover image the normal image is shown.
            MyPic.Image = newNormalImage
        End If

        btnState = 1
    End Sub
#End Region

#Region "按钮刷新函数"
    Private Sub PicButton_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Any state other than 0, 1 or 2, or a missing image for the state, leaves MyPic's image
        ' as it is.
        If btnState = 0 Then
            If Not newNormalImage Is Nothing Then
                MyPic.Image = newNormalImage
            End If

        ElseIf btnState = 1 Then
            If Not newHoverImage Is Nothing Then
                MyPic.Image = newHoverImage
            End If

        ElseIf btnState = 2 Then
            If Not newClickedImage Is Nothing Then
                MyPic.Image = newClickedImage
            End If
        End If

    End Sub
#End Region

#Region "刷新图片"
    ''' <summary>
    ''' Call after resizing the control or changing ToolTip: MyPic is resized but not moved, the
    ''' tooltip text is bound again, and a repaint reapplies the image for the current state.
    ''' </summary>
    Public Sub RefreshImg()
        MyPic.Height = Me.Height
        MyPic.Width = Me.Width
        _toolTipctl.SetToolTip(MyPic, ToolTip)
        Invalidate()
    End Sub
#End Region

End Class
