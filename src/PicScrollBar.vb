' Builds a horizontal scroll bar from picture boxes: the track PicBoxBg, the thumb
' PicBoxScrollBtn, the filled area PicBoxPast to the thumb's left, and two border strips. The
' value lives in newCurrentPosition. SetBtnCurPosition turns it into a thumb position through
' scrollwidth, and clicks and drags turn a pixel offset back into a value rounded to a multiple of
' ScrollStep. Load must run before the thumb is placed because it sets the layout and scrollwidth,
' and Resize computes scrollwidth again. While the thumb is held, the CurrentPosition setter
' ignores assignments, and ScrollDraged and ScrollClicked report moves and clicks.
Imports System.Windows.Forms

Public Class PicScrollBar

    ''' <summary>
    ''' True from a left press on the thumb until any release; it enables dragging and makes the
    ''' CurrentPosition setter ignore assignments.
    ''' </summary>
    Private isMouseDown As Boolean = False
    ''' <summary>
    ''' These hold the thumb location and the screen cursor position at the press, and a drag moves
    ''' the thumb by the cursor's travel since then. Example: with the thumb at 100, a press at
    ''' screen x 500 and the cursor now at 530 give a new x of 130.
    ''' </summary>
    Private BtnLocation As Point
    Private mouseOffset As Point
    ''' <summary>
    ''' Width in pixels of each border strip; the track is inset by it on both sides.
    ''' </summary>
    Private borderwidth As Integer = 3
    Private scrollwidth As Integer

    Private Sub PicScrollBar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PicBoxBg.Height = Me.Height
        PicBoxBg.Width = Me.Width - 2 * borderwidth
        PicBoxBg.Left = borderwidth

        borderLeft.Left = 0
        borderLeft.Width = borderwidth

        BorderRight.Left = Me.Width - borderwidth
        BorderRight.Width = borderwidth

        PicBoxScrollBtn.Height = Me.Height

        PicBoxPast.Height = Me.Height
        PicBoxPast.Left = borderwidth
        PicBoxPast.Width = 0

        ' An image set before Load is shown; otherwise the field takes the resource default, which
        ' the getter returns, and the picture box keeps the image it already has.
        If Not newBGImg Is Nothing Then
            PicBoxBg.Image = newBGImg
        Else
            newBGImg = My.Resources.scrollbarbase
        End If

        If Not newBtnImg Is Nothing Then
            PicBoxScrollBtn.Image = newBtnImg
        Else
            ' The thumb shows this default from its first release or track click, when newBtnImg
            ' is put on it.
            newBtnImg = My.Resources.scrollbarbtn
        End If

        If newBtnClickedImg Is Nothing Then
            newBtnClickedImg = My.Resources.scrollbarbtn_c
        End If

        ' Pixel length that click and drag positions are divided by and the thumb is placed along:
        ' the thumb's way from the left end to the right end. Example: width 632 gives a track of
        ' 626, and with a 14-pixel thumb this is 626 + 6 - 14 = 618. Resize computes it again.
        scrollwidth = PicBoxBg.Width + 2 * borderwidth - PicBoxScrollBtn.Width
        SetBtnCurPosition()
    End Sub

#Region "公共参数定义"

    ''' <summary>
    ''' 滚动条背景图片
    ''' </summary>
    Public Property BackGroundImg() As System.Drawing.Image
        Get
            Return newBGImg
        End Get
        Set(ByVal Value As System.Drawing.Image)
            ' Only stored; PicBoxBg shows it only if it is set before Load.
            newBGImg = Value
        End Set
    End Property

    ''' <summary>
    ''' 滚动块图片
    ''' </summary>
    Public Property ButtonImg() As System.Drawing.Image
        Get
            Return newBtnImg
        End Get
        Set(ByVal Value As System.Drawing.Image)
            newBtnImg = Value

        End Set
    End Property

    ''' <summary>
    ''' 单击滚动块后的图片状态
    ''' </summary>
    Public Property ButtonClickedImg() As System.Drawing.Image
        Get
            Return newBtnClickedImg
        End Get
        Set(ByVal Value As System.Drawing.Image)
            newBtnClickedImg = Value

        End Set
    End Property

    ''' <summary>
    ''' 滚动条最大步进值
    ''' </summary>
    Public Property MaxValue() As Double
        Get
            Return newMaxValue
        End Get
        Set(ByVal Value As Double)
            ' Used as the divisor when mapping between value and pixels; the thumb moves only at
            ' the next position change.
            newMaxValue = Value

        End Set
    End Property

    ''' <summary>
    ''' 滚动条最小步进值
    ''' </summary>
    Public Property MinValue() As Double
        Get
            Return newMinValue
        End Get
        Set(ByVal Value As Double)
            newMinValue = Value

        End Set
    End Property

    ''' <summary>
    ''' 滚动条最小步进长度
    ''' </summary>
    Public Property ScrollStep() As Double
        Get
            Return newScrollStep
        End Get
        Set(ByVal Value As Double)
            newScrollStep = Value
        End Set
    End Property

    ''' <summary>
    ''' 滚动条当前值
    ''' </summary>
    Public Property CurrentPosition() As Double
        Get
            Return newCurrentPosition
        End Get
        Set(ByVal Value As Double)
            Dim lastvalue = newCurrentPosition
            ' While the thumb is held, the assignment is dropped, so the thumb stays under the
            ' cursor.
            If Not isMouseDown Then

                If Value < newMinValue Then
                    newCurrentPosition = newMinValue

                ElseIf Value > newMaxValue Then
                    newCurrentPosition = newMaxValue

                Else
                    newCurrentPosition = Value

                End If
                ' Example with MinValue 0 and MaxValue 100: 150 is stored as 100, and assigning
                ' the value already held does not reposition the thumb.
                If lastvalue <> newCurrentPosition Then
                    SetBtnCurPosition()
                End If
            End If

        End Set
    End Property
#End Region

    ''' <summary>
    ''' 根据百分比设置当前位置
    ''' </summary>
    Private Sub SetBtnCurPosition()
        ' The thumb's left edge is scrollwidth * position / MaxValue, as click and drag read it.
        ' Example: scrollwidth 618, position 50, max 100 gives 309. MaxValue must not be zero.
        Me.PicBoxScrollBtn.Location = New Point(CInt(scrollwidth * (newCurrentPosition / newMaxValue)), PicBoxScrollBtn.Location.Y)
        ' Keeps the thumb inside the control when the computed position falls past either end.
        If PicBoxScrollBtn.Right > Me.Width Then
            PicBoxScrollBtn.Left = Me.Width - PicBoxScrollBtn.Width
        End If

        If PicBoxScrollBtn.Left < 0 Then
            PicBoxScrollBtn.Left = 0
        End If

        ' PicBoxPast starts at borderwidth, so its right edge lies borderwidth past the thumb's
        ' left edge: a thumb at 309 gives a width of 312, ending at 315 under the thumb.
        PicBoxPast.Width = PicBoxPast.Left + PicBoxScrollBtn.Left
    End Sub

    ''' <summary>
    ''' 滚动过程中
    ''' </summary>
    Private Sub PicBoxScrollBtn_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicBoxScrollBtn.MouseMove
        ' Any exception in the drag math is discarded, and ScrollDraged is still raised.
        Try
            Dim dbx As Integer = 0, dby As Integer = 0
            If isMouseDown = True Then
                ' Screen coordinates are used so the offset does not change as the thumb moves
                ' under the cursor.
                Dim curMousePosition = Control.MousePosition()
                dbx = mouseOffset.X - curMousePosition.X
                Dim locationChanged As New Point(BtnLocation.X - dbx, 0)

                ' Limits the thumb to 0 through Width minus the thumb width. Example: a width of
                ' 632, with the track at 3 and 626 wide and a 14-pixel thumb, gives a right limit
                ' of 3 + 626 + 3 - 14 = 618.
                If locationChanged.X < PicBoxBg.Location.X - borderwidth Then
                    locationChanged.X = PicBoxBg.Location.X - borderwidth
                End If

                If locationChanged.X > (PicBoxBg.Location.X + PicBoxBg.Width + borderwidth - PicBoxScrollBtn.Width) Then
                    locationChanged.X = PicBoxBg.Location.X + PicBoxBg.Width + borderwidth - PicBoxScrollBtn.Width
                End If

                ' Snaps to a multiple of ScrollStep. Example: x 300, scrollwidth 618, max 100,
                ' step 1 gives 48.5, which rounds to 49. ScrollStep must not be zero.
                newCurrentPosition = CInt(locationChanged.X / scrollwidth * newMaxValue / newScrollStep) * newScrollStep
                ' Rounding can leave the range, so the value is clamped again before the thumb is
                ' moved.
                If newCurrentPosition > newMaxValue Then
                    newCurrentPosition = newMaxValue
                ElseIf newCurrentPosition < MinValue Then
                    newCurrentPosition = MinValue
                End If
                SetBtnCurPosition()

            End If
        Catch ex As Exception

        End Try
        ' Raised for every mouse move over the thumb, whether or not it is held.
        RaiseEvent ScrollDraged(Me, e)
    End Sub

    ''' <summary>
    ''' 滚动条按下
    ''' </summary>
    Private Sub PicBoxScrollBtn_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicBoxScrollBtn.MouseDown
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                isMouseDown = True
                BtnLocation = PicBoxScrollBtn.Location
                mouseOffset = Control.MousePosition
                ' The clicked image stays on the thumb until MouseUp puts newBtnImg back.
                PicBoxScrollBtn.Image = newBtnClickedImg
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' 滚动条弹起
    ''' </summary>
    Private Sub PicBoxScrollBtn_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicBoxScrollBtn.MouseUp
        Try
            isMouseDown = False
            PicBoxScrollBtn.Image = newBtnImg
            ' Raised on release of any mouse button, not only the left one that starts a drag.
            RaiseEvent ScrollClicked(Me, e)
        Catch ex As Exception
        End Try
    End Sub

#Region "滚动事件"
    ''' <summary>
    ''' 滚动条被点击
    ''' </summary>
    Public Event ScrollClicked(ByVal sender As System.Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' 滚动鼠标拖动的时候
    ''' </summary>
    Public Event ScrollDraged(ByVal sender As System.Object, ByVal e As System.EventArgs)
#End Region

    ''' <summary>
    ''' 背景按下的时候
    ''' </summary>
    Private Sub PicBoxBg_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicBoxBg.MouseDown
        ' The X position is relative to the track. As in a drag, CurrentPosition clamps the value
        ' to MinValue and MaxValue.
        Dim x As Integer = e.Location.X - borderwidth

        ' Goes through the setter, so the value is clamped. Example: a click at x 312 gives 309,
        ' and 309 / 618 * 100 / 1 = 50.
        CurrentPosition = CInt(x / scrollwidth * newMaxValue / newScrollStep) * newScrollStep
        SetBtnCurPosition()
        PicBoxScrollBtn.Image = newBtnImg
        RaiseEvent ScrollClicked(Me, e)
    End Sub

    ''' <summary>
    ''' 已播放区域按下的时候
    ''' </summary>
    Private Sub PicBoxPast_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicBoxPast.MouseDown
        ' PicBoxPast starts at borderwidth like the track, so the same mapping from its X to a
        ' value applies.
        Dim x As Integer = e.Location.X - borderwidth

        CurrentPosition = CInt(x / scrollwidth * newMaxValue / newScrollStep) * newScrollStep
        SetBtnCurPosition()
        PicBoxScrollBtn.Image = newBtnImg
        RaiseEvent ScrollClicked(Me, e)
    End Sub

    Private Sub PicScrollBar_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The thumb is not moved here; it uses the new scrollwidth at its next position change.
        PicBoxBg.Height = Me.Height
        ' As in Load, the track is inset by borderwidth on each side.
        PicBoxBg.Width = Me.Width - 2 * borderwidth
        PicBoxScrollBtn.Height = Me.Height
        BorderRight.Left = Me.Width - borderwidth
        scrollwidth = PicBoxBg.Width + 2 * borderwidth - PicBoxScrollBtn.Width

    End Sub

    ''' <summary>
    ''' 滚动条左边缘按下
    ''' </summary>
    Private Sub borderLeft_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles borderLeft.MouseDown
        ' Writes the field directly, so the thumb is redrawn even when the value is already at the
        ' minimum.
        newCurrentPosition = newMinValue
        SetBtnCurPosition()
        RaiseEvent ScrollClicked(Me, e)
    End Sub

    ''' <summary>
    ''' 滚动条右边缘按下
    ''' </summary>
    Private Sub BorderRight_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BorderRight.MouseDown
        newCurrentPosition = newMaxValue
        SetBtnCurPosition()
        RaiseEvent ScrollClicked(Me, e)
    End Sub


    Private newBGImg As System.Drawing.Image
    Private newBtnImg As System.Drawing.Image
    Private newBtnClickedImg As System.Drawing.Image
    ''' <summary>
    ''' The defaults give a range of 0 to 100 in steps of 1, with the position starting at 0.
    ''' </summary>
    Private newMaxValue As Double = 100
    Private newMinValue As Double = 0
    Private newScrollStep As Double = 1
    Private newCurrentPosition As Double

End Class
