''' <summary>
''' Screen captures of the program's windows.
''' </summary>
Public Class ICapture

    ''' <summary>
    ''' Returns the program's active window as it is on the screen, its top-left at (0,0). With no
    ''' active form (as under a display without a window manager), the first open form is taken.
    ''' </summary>
    Public Shared Function ActiveWindow() As Image
        Dim frm As Form = Form.ActiveForm
        If frm Is Nothing AndAlso Application.OpenForms.Count > 0 Then frm = Application.OpenForms(0)
        Dim img As New Bitmap(frm.Width, frm.Height)
        Using g As Graphics = Graphics.FromImage(img)
            ' Only the part on the screen is copied, to its place in the window; the rest stays empty.
            Dim shown As Rectangle = Rectangle.Intersect(frm.Bounds, SystemInformation.VirtualScreen)
            g.CopyFromScreen(shown.Location, New Point(shown.X - frm.Left, shown.Y - frm.Top), shown.Size)
        End Using
        Return img
    End Function

End Class
