''' <summary>
''' Panel that paints its own rounded box: the outer rounded shape is filled with BorderColor, then
''' a smaller one inset by Border is filled with InsideBackColor, so the border shows as a ring
''' around the fill.
''' </summary>
Public Class RoundPanel

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
	End Sub

	Private mMatrixRound As Integer = 8
	Private mBorderColor As Color = Drawing.Color.Goldenrod
	Private mInsideBackColor As Color = Drawing.Color.Black
	Private mInnerBack
	Private mBorder As Integer = 2


	Public Property BorderColor() As Color
		Get
			Return mBorderColor
		End Get
		Set(ByVal Value As Color)
			' Comparing a Color with Nothing tests for Color.Empty, so assigning Color.Empty falls
			' back to the default control back colour.
			If Value = Nothing Then
				mBorderColor = Windows.Forms.Control.DefaultBackColor
			Else
				mBorderColor = Value
			End If
			Refresh()
		End Set
	End Property

	Public Property InsideBackColor() As Color
		Get
			Return mInsideBackColor
		End Get
		Set(ByVal Value As Color)
			If Value = Nothing Then
				mInsideBackColor = Windows.Forms.Control.DefaultBackColor
			Else
				mInsideBackColor = Value
			End If
			Refresh()
		End Set
	End Property

	Public Property Border() As Integer
		Get
			Return mBorder
		End Get
		Set(ByVal Value As Integer)
			mBorder = Value
			Refresh()
		End Set
	End Property

	Public Property MatrixRound() As Integer
		Get
			Return mMatrixRound
		End Get
		Set(ByVal Value As Integer)
			mMatrixRound = Value
			Me.Refresh()
		End Set
	End Property

	''' <summary>
	''' radius is passed as the arc's bounding-box size, so each corner curve spans radius pixels
	''' across; it is at least 1, since an arc needs a size. The left and top edges sit one pixel
	''' outside rect. The segments run clockwise and the path joins them with straight lines.
	''' </summary>
	Private Function CreateRound(ByVal rect As Rectangle, ByVal radius As Integer) As Drawing2D.GraphicsPath
		radius = Math.Max(radius, 1)
		Dim path As New Drawing2D.GraphicsPath
		path.AddLine(rect.Left + radius - 1, rect.Top - 1, rect.Right - radius, rect.Top - 1)
		path.AddArc(rect.Right - radius, rect.Top - 1, radius, radius, 270, 90)

		path.AddLine(rect.Right, rect.Top + radius, rect.Right, rect.Bottom - radius)
		path.AddArc(rect.Right - radius, rect.Bottom - radius, radius, radius, 0, 90)

		path.AddLine(rect.Right - radius, rect.Bottom, rect.Left + radius, rect.Bottom)
		path.AddArc(rect.Left - 1, rect.Bottom - radius, radius, radius, 90, 90)

		path.AddLine(rect.Left - 1, rect.Top + radius, rect.Left - 1, rect.Bottom - radius)
		path.AddArc(rect.Left - 1, rect.Top - 1, radius, radius, 180, 90)
		Return path
	End Function

	Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

		Dim width As Integer = Me.Width - Me.Margin.Left - Me.Margin.Right
		Dim height As Integer = Me.Height - Me.Margin.Top - Me.Margin.Bottom
		Dim rect As New Rectangle(Me.Margin.Left, Me.Margin.Top, width, height)
		Dim path As Drawing2D.GraphicsPath = CreateRound(rect, mMatrixRound)

		e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
		Dim borderBrush As New SolidBrush(mBorderColor)
		e.Graphics.FillPath(borderBrush, path)

		' Example: Width 100 with margins of 3 gives an outer box 94 wide at x 3. Border 2 then
		' gives an inner box 90 wide at x 5, drawn with corners of MatrixRound - 2 (8 gives 6).
		Dim rect2 As New Rectangle(Me.Margin.Left + mBorder, Me.Margin.Top + mBorder, width - (mBorder * 2), height - (mBorder * 2))
		Dim path2 As Drawing2D.GraphicsPath = CreateRound(rect2, mMatrixRound - 2)

		e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
		Dim insideBrush As New SolidBrush(mInsideBackColor)
		e.Graphics.FillPath(insideBrush, path2)
		borderBrush.Dispose()
		insideBrush.Dispose()
		path.Dispose()
		path2.Dispose()
		MyBase.OnPaint(e)
	End Sub

	''' <summary>
	''' Repaints straight away because the rounded shape depends on the size.
	''' </summary>
	Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
		MyBase.OnResize(e)
		Me.Refresh()
	End Sub

End Class
