<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PicButton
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
        Me.MyPic = New System.Windows.Forms.PictureBox
        CType(Me.MyPic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MyPic
        '
        Me.MyPic.Location = New System.Drawing.Point(0, 0)
        Me.MyPic.Margin = New System.Windows.Forms.Padding(0)
        Me.MyPic.Name = "MyPic"
        Me.MyPic.Size = New System.Drawing.Size(110, 53)
        Me.MyPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.MyPic.TabIndex = 0
        Me.MyPic.TabStop = False
        '
        'PicButton
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.MyPic)
        Me.Name = "PicButton"
        Me.Size = New System.Drawing.Size(112, 56)
        CType(Me.MyPic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MyPic As System.Windows.Forms.PictureBox

End Class
