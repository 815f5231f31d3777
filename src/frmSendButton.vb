''' <summary>
''' Acts as a clickable send control: any mouse press on the form sends the current caption through
''' frmTimecode, and Ctrl+M switches frmTimecode into mouse mode.
''' </summary>
Public Class frmSendButton

    Private Sub frmSendButton_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub frmSendButton_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        frmTimecode.doSendCurrentCaption()
    End Sub

    Private Sub frmSendButton_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.M
                If e.Control Then
                    frmTimecode.doMouseMode()
                End If
        End Select
    End Sub
End Class
