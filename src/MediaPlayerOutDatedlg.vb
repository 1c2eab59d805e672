''' <summary>
''' Dialog that closes with an OK or Cancel result and offers a link that opens a fixed web page.
''' </summary>
Public Class MediaPlayerOutDatedlg

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim sUrl As String = "http://windows.microsoft.com/en-US/windows/downloads/windows-media-player"
        ' Starts explorer.exe with the address as its argument. Shell returns without waiting, and
        ' AppWinStyle.Hide sets the window style of that started process.
        Shell("explorer.exe " & sUrl, AppWinStyle.Hide)
    End Sub
End Class
