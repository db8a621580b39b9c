Public Class frmMsg

    ''' <summary>
    ''' Shows psMsg under the title psTitle. With pbWait the caller waits until the user closes it;
    ''' without, the message stays up while the program goes on.
    ''' </summary>
    Public Sub ShowMsg(ByVal psMsg As String, ByVal psTitle As String, ByVal pbWait As Boolean)
        Text = psTitle
        lblMsg.Text = psMsg
        If pbWait Then
            ShowDialog()
        Else
            Show()
            Activate()
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        Close()
    End Sub
End Class
