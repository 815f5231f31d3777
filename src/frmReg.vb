Imports System.ComponentModel

Public Class frmReg
    Public Shared gun As String = ""
    Public Shared glic As String = ""
    Public Shared gexp As Date = Nothing

    Private Sub frmReg_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Centers the dialog over g_parentForm; a 400-wide dialog over a 1000-wide parent at Left
        ' 100 gets Left 100 + 300 = 400.
        Me.Left = g_parentForm.Left + (g_parentForm.Width - Me.Width) / 2
        Me.Top = g_parentForm.Top + (g_parentForm.Height - Me.Height) / 2
        chkLicenseSuppressWarning.Checked = licenseSuppressWarning
        tbVersion.Text = My.Application.Info.Version.ToString
        tbCurrentUser.Text = gun
        ' If gexp was never set, it holds the default Date, which still formats here.
        tbExpiry.Text = gexp.ToString("d")
    End Sub

    Private Sub btnRegister_Click(sender As Object, e As EventArgs) Handles btnRegister.Click
        Dim username As String = tbUsername.Text.Trim
        Dim license As String = tbLicense.Text.Trim
        Dim reg As New cReg(username, license)

        ' On a failed check no shared value changes; only the input boxes are cleared below.
        If (reg.isRegistered) Then
            gun = username
            glic = license
            gexp = reg.expiry
            tbCurrentUser.Text = gun
            tbExpiry.Text = reg.expiry.ToString("d")
            Refresh()
            MsgBox("Success!  CCTheater now licensed to [" & username & "], expires [" & reg.expiry.ToString("d") & "]")
            bObfuscate = False
            bObfuscateLocked = False
            ' Setting DialogResult closes a modally shown form once this handler returns, after
            ' the reload below.
            DialogResult = DialogResult.OK
            g_parentForm.doReloadFile()
        End If

        tbUsername.Text = ""
        tbLicense.Text = ""
    End Sub

    Private Sub tbUsername_TextChanged(sender As Object, e As EventArgs) Handles tbUsername.TextChanged
    End Sub

    Private Sub tbLicense_TextChanged(sender As Object, e As EventArgs) Handles tbLicense.TextChanged
    End Sub

    Private Sub BtnUnregister_Click(sender As Object, e As EventArgs) Handles btnUnregister.Click
        Dim resp As Integer = MessageBox.Show("Are you sure you wish to unregister (deactivate) this license?" & vbCrLf & "The next time you run the app, it will run in DEMO mode until registered.", "Unregister License", MessageBoxButtons.OKCancel)


        ' Only OK changes state, but DialogResult is set to OK afterwards in either case.
        If resp <> vbCancel Then
            If resp = vbOK Then
                My.Settings.username = ""
                My.Settings.license = ""
                tbCurrentUser.Text = ""
                tbExpiry.Text = ""
                bObfuscate = True
                bObfuscateLocked = True
                PublicVars.bDeactivating = True
                My.Settings.Save()
                g_parentForm.doReloadFile()
            End If
        End If

        DialogResult = DialogResult.OK
    End Sub

    Private Sub frmReg_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' Runs however the form closes, so the checkbox state is always copied back.
        PublicVars.licenseSuppressWarning = chkLicenseSuppressWarning.Checked
    End Sub
End Class
