<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PicScrollBar
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PicBoxScrollBtn = New System.Windows.Forms.PictureBox
        Me.BorderRight = New System.Windows.Forms.PictureBox
        Me.borderLeft = New System.Windows.Forms.PictureBox
        Me.PicBoxPast = New System.Windows.Forms.PictureBox
        Me.PicBoxBg = New System.Windows.Forms.PictureBox
        CType(Me.PicBoxScrollBtn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BorderRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.borderLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicBoxPast, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicBoxBg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PicBoxScrollBtn
        '
        Me.PicBoxScrollBtn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicBoxScrollBtn.Image = My.Resources.Resources.scrollbarbtn
        Me.PicBoxScrollBtn.Location = New System.Drawing.Point(62, 0)
        Me.PicBoxScrollBtn.Margin = New System.Windows.Forms.Padding(0)
        Me.PicBoxScrollBtn.Name = "PicBoxScrollBtn"
        Me.PicBoxScrollBtn.Size = New System.Drawing.Size(14, 17)
        Me.PicBoxScrollBtn.TabIndex = 1
        Me.PicBoxScrollBtn.TabStop = False
        '
        'BorderRight
        '
        Me.BorderRight.Image = My.Resources.Resources.scrollbarborderright
        Me.BorderRight.Location = New System.Drawing.Point(316, 0)
        Me.BorderRight.Name = "BorderRight"
        Me.BorderRight.Size = New System.Drawing.Size(1, 17)
        Me.BorderRight.TabIndex = 4
        Me.BorderRight.TabStop = False
        '
        'borderLeft
        '
        Me.borderLeft.Image = My.Resources.Resources.scrollbarborderleft
        Me.borderLeft.Location = New System.Drawing.Point(470, 0)
        Me.borderLeft.Name = "borderLeft"
        Me.borderLeft.Size = New System.Drawing.Size(1, 17)
        Me.borderLeft.TabIndex = 3
        Me.borderLeft.TabStop = False
        '
        'PicBoxPast
        '
        Me.PicBoxPast.Image = My.Resources.Resources.scrollbarpast
        Me.PicBoxPast.Location = New System.Drawing.Point(0, 0)
        Me.PicBoxPast.Margin = New System.Windows.Forms.Padding(0)
        Me.PicBoxPast.Name = "PicBoxPast"
        Me.PicBoxPast.Size = New System.Drawing.Size(67, 17)
        Me.PicBoxPast.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicBoxPast.TabIndex = 2
        Me.PicBoxPast.TabStop = False
        '
        'PicBoxBg
        '
        Me.PicBoxBg.Image = My.Resources.Resources.scrollbarbase
        Me.PicBoxBg.Location = New System.Drawing.Point(0, 0)
        Me.PicBoxBg.Margin = New System.Windows.Forms.Padding(0)
        Me.PicBoxBg.Name = "PicBoxBg"
        Me.PicBoxBg.Size = New System.Drawing.Size(470, 17)
        Me.PicBoxBg.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicBoxBg.TabIndex = 0
        Me.PicBoxBg.TabStop = False
        '
        'PicScrollBar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PicBoxScrollBtn)
        Me.Controls.Add(Me.BorderRight)
        Me.Controls.Add(Me.borderLeft)
        Me.Controls.Add(Me.PicBoxPast)
        Me.Controls.Add(Me.PicBoxBg)
        Me.Name = "PicScrollBar"
        Me.Size = New System.Drawing.Size(632, 17)
        CType(Me.PicBoxScrollBtn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BorderRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.borderLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicBoxPast, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicBoxBg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PicBoxBg As System.Windows.Forms.PictureBox
    Friend WithEvents PicBoxScrollBtn As System.Windows.Forms.PictureBox
    Friend WithEvents PicBoxPast As System.Windows.Forms.PictureBox
    Friend WithEvents borderLeft As System.Windows.Forms.PictureBox
    Friend WithEvents BorderRight As System.Windows.Forms.PictureBox

End Class
