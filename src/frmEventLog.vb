Option Explicit On
Option Strict On

Imports System

Public Class frmEventLog
    Private bFirstShowing As Boolean = True

    ''' <summary>
    ''' A close by the user, not at the program's exit or Windows' shutdown, only hides the window, so the log text is kept for the
    ''' next showing; the main menu check is cleared to match.
    ''' </summary>
    Private Sub frmEventLog_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If isGracefullyClosing Or e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        Me.Hide()
        g_frmMain.ShowLogToolStripMenuItem.Checked = False
        frmTimecode.setLogMenuState()
        e.Cancel = True
    End Sub

    Private Sub frmEventLog_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Not IsNothing(g_frmMain) Then
            Me.Left = g_frmMain.Left
            Me.Top = g_frmMain.Top
        End If
    End Sub

    Public Sub log(s As String)
        ' Inserts at the caret, which stays at the end unless the user moves it.
        rtbLog.SelectedText = s + vbCrLf
        rtbLog.ScrollToCaret()
    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        rtbLog.Text = ""
    End Sub

    Private Sub frmEventLog_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        If Not IsNothing(g_frmMain) And bFirstShowing Then
            bFirstShowing = False
            Me.Left = g_frmMain.Left
            Me.Top = g_frmMain.Top
        End If
    End Sub

End Class
