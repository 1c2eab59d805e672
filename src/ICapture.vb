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
            g.CopyFromScreen(frm.Location, Point.Empty, frm.Size)
        End Using
        Return img
    End Function

End Class
