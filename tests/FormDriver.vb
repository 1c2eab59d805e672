Imports System.Reflection

''' <summary>
''' Test helpers that drive the program's forms as a user would.
''' </summary>
Public Module FormDriver

    ''' <summary>
    ''' Lets the form's timers, workers and paint run for a while.
    ''' </summary>
    Public Sub Pump(milliseconds As Integer)
        Dim until As Date = Date.Now.AddMilliseconds(milliseconds)
        Do While Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>
    ''' Answers a modal dialog from the test: once an open form passes the check, the timer stops
    ''' and hands it to answer.
    ''' </summary>
    Public Function WhenDialogOpens(check As Func(Of Form, Boolean), answer As Action(Of Form)) As Timer
        Dim poll As New Timer With {.Interval = 200}
        AddHandler poll.Tick,
            Sub()
                For Each open As Form In Application.OpenForms
                    If open.Visible AndAlso check(open) Then
                        poll.Stop()
                        answer(open)
                        Exit For
                    End If
                Next
            End Sub
        poll.Start()
        Return poll
    End Function

    ''' <summary>
    ''' Makes a fresh folder the working folder.
    ''' </summary>
    Public Function WorkingFolder() As String
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "miverix-" & Guid.NewGuid().ToString("N"))).FullName
        Environment.CurrentDirectory = folder
        Return folder
    End Function

    ''' <summary>
    ''' Raises a protected On... event method of a control, as a mouse or click would.
    ''' </summary>
    Public Sub Raise(target As Control, eventMethod As String, args As EventArgs)
        target.GetType().GetMethod(eventMethod, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {args.GetType()}, Nothing).Invoke(target, {args})
    End Sub

    ''' <summary>
    ''' A click on a PicButton lands on its inner picture box, which raises BtnClick.
    ''' </summary>
    Public Sub Click(button As PicButton)
        Raise(button.MyPic, "OnClick", EventArgs.Empty)
    End Sub

    Public Function FindButton(parent As Control, text As String) As Button
        For Each child As Control In parent.Controls
            If TypeOf child Is Button AndAlso child.Text.Replace("&", "") = text Then Return DirectCast(child, Button)
            Dim found As Button = FindButton(child, text)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Moves the X pointer, which Control.MousePosition reads.
    ''' </summary>
    Public Sub MovePointer(x As Integer, y As Integer)
        Process.Start("xdotool", "mousemove " & x & " " & y).WaitForExit()
    End Sub

    ''' <summary>
    ''' Calls a private method of the main form.
    ''' </summary>
    Public Function Invoke(player As GPSMoviePlayer, method As String, ParamArray args() As Object) As Object
        Return GetType(GPSMoviePlayer).GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(player, args)
    End Function

End Module
