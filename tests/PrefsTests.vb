Imports System.Drawing

''' <summary>
''' Tests of Tools &gt; Options; each test opens the dialog with openOptions and ends with Cancel,
''' so the next test starts from a closed form.
''' </summary>
Public Class PrefsTests
    ''' <summary>Tools > Options, as the main window opens it.</summary>
    Private Function openOptions() As frmPrefs
        mainForm().setupPrefs()
        Return ccTheater.My.MyProject.Forms.frmPrefs
    End Function

    <Fact>
    Public Sub OkSavesAndTheValuesStandAfterARestart()
        Dim p As frmPrefs = openOptions()
        ' The up-down holds seconds and PublicVars.demoDelay holds milliseconds, so 7 here is read
        ' back as 7000 below.
        p.udDemoDelay.Value = 7
        p.tbChannelProg.Text = "myshow"
        p.tbNodeTcpPort.Text = "7224"
        p.chkRWC.Checked = True
        p.cmbBaud.SelectedItem = "38400"
        ' Apply with a blank SSL port keeps the one set. The changed port asks whether to restart
        ' the text server: No.
        Dim iSsl As Integer = PublicVars.sslPort
        p.tbSslPort.Text = ""
        Assert.Equal({"One or more Server parameter has changed. Kill and restart Text Server?"},
                     answerDialogs(DialogResult.No, Sub() p.btnApply.PerformClick()))
        Assert.Equal(iSsl, PublicVars.sslPort)
        ' The port is put back before OK, so that OK checks the same SSL port that Apply kept.
        p.tbSslPort.Text = iSsl.ToString()
        ' OK asks again: No.
        Assert.Equal({"One or more Server parameter has changed. Kill and restart Text Server?"},
                     answerDialogs(DialogResult.No, Sub() p.btnOK.PerformClick()))
        ' OK hides the dialog even when the restart question is answered No.
        Assert.False(p.Visible)

        ' Exit saves the settings; a restart reads them back.
        PublicVars.writeRegistryGeneral()
        ' Zeroing these values first shows that readRegistryGeneral restores them from the saved
        ' settings, not from what is left in memory.
        PublicVars.demoDelay = 0 : PublicVars.nodeTcpPort = 0 : PublicVars.bRwcAvailable = False
        PublicVars.readRegistryGeneral()
        Assert.Equal(7000, PublicVars.demoDelay)
        Assert.Equal(7224, PublicVars.nodeTcpPort)
        Assert.Equal("38400", PublicVars.sRwcBaudRate)

        p = openOptions()
        ' NumericUpDown.Value is a Decimal, so the expected value is written as 7D for
        ' Assert.Equal to compare like types.
        Assert.Equal(7D, p.udDemoDelay.Value)
        Assert.Equal("myshow", p.tbChannelProg.Text)
        Assert.Equal("7224", p.tbNodeTcpPort.Text)
        Assert.True(p.chkRWC.Checked)
        p.btnCancel.PerformClick()
    End Sub

    <Fact>
    Public Sub CancelKeepsTheOldValues()
        Dim p As frmPrefs = openOptions()
        ' The old values are taken before any edit, so Cancel can be checked against them.
        Dim iDelay As Integer = PublicVars.demoDelay
        Dim sProgram As String = PublicVars.theChannel.program
        p.udDemoDelay.Value = 42
        p.tbChannelProg.Text = "other"
        p.btnCancel.PerformClick()
        Assert.Equal(iDelay, PublicVars.demoDelay)
        Assert.Equal(sProgram, PublicVars.theChannel.program)
        p = openOptions()
        Assert.Equal(sProgram, p.tbChannelProg.Text)
        p.btnCancel.PerformClick()
    End Sub

    <Fact>
    Public Sub StreamPortOutOfRangeIsRefused()
        Dim p As frmPrefs = openOptions()
        Dim iPort As Integer = PublicVars.nodeTcpPort
        ' 70000 is above 65535, the highest TCP port.
        p.tbNodeTcpPort.Text = "70000"
        Assert.Equal({"Invalid streaming port. Must be between 1 and 65535."},
                     answerDialogs(DialogResult.OK, Sub() p.btnOK.PerformClick()))
        ' A refused OK leaves the dialog open and the old port in place.
        Assert.True(p.Visible)
        Assert.Equal(iPort, PublicVars.nodeTcpPort)
        p.btnCancel.PerformClick()
    End Sub

    <Fact>
    Public Sub ColourSetAndResetButtonsFillTheForm()
        Dim p As frmPrefs = openOptions()
        p.TabControl1.SelectedTab = p.TextStyle
        ' The handler sets the dialog's colour directly and closes it with OK, without clicking a
        ' swatch.
        answerDialogs(DialogResult.OK, Sub() p.cmdFgColorSet.PerformClick(),
                      Sub(f)
                          p.ColorDialog1.Color = Color.FromArgb(255, 128, 0)
                          f.DialogResult = DialogResult.OK
                      End Sub)
        ' 255, 128 and 0 in hex give FF, 80 and 00, followed by the decimal RGB form.
        Assert.Equal("#FF8000   RGB(255,128,0)", p.tbFgColorString.Text)
        p.tbTopMobile.Text = "33"
        p.btnResetBoxMobile.PerformClick()
        Assert.Equal("10", p.tbTopMobile.Text)
        p.tbFontSizeMobile.Text = "9"
        p.btnResetFontMobile.PerformClick()
        Assert.Equal("1.5", p.tbFontSizeMobile.Text)
        p.TabControl1.SelectedTab = p.TextServer
        p.btnResetPath.PerformClick()
        Assert.Equal("default", p.tbPathToTextServer.Text)
        ' Apply raises the restart question again; No still applies the chosen colour.
        answerDialogs(DialogResult.No, Sub() p.btnApply.PerformClick())
        Assert.Equal(Color.FromArgb(255, 128, 0).ToArgb(), PublicVars.g_fgcolor.ToArgb())
        p.btnCancel.PerformClick()
    End Sub
End Class
