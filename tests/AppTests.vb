Imports System.Reflection
Imports System.Text.RegularExpressions

''' <summary>
''' Registration, About, Help, the event log, the command line and exit, as the main window runs
''' them. The licence stays in force: no key is made; the keys here are made up and refused.
''' </summary>
Public Class AppTests

    ''' <summary>
    ''' Runs act, answering its message boxes with reply. Each other dialog (the registration dialog,
    ''' an InputBox) gets onReg first if it is the registration dialog, then is cancelled unless it
    ''' was closed; returns the dialogs' titles in order.
    ''' </summary>
    Private Function withDialogs(ByVal act As Action, Optional ByVal onReg As Action(Of frmReg) = Nothing, Optional ByVal reply As DialogResult = DialogResult.OK) As List(Of String)
        Dim titles As New List(Of String)
        ' Mono keeps the last DialogResult of the reused registration dialog, which answerDialogs would take as answered.
        ccTheater.My.MyProject.Forms.frmReg.DialogResult = DialogResult.None
        answerDialogs(reply, act,
            Sub(f)
                If f.Tag IsNot Nothing OrElse Not f.Visible Then Exit Sub
                f.Tag = "answering"
                titles.Add(f.Text)
                ' Posted, so a message box that onReg opens is answered by the next tick.
                f.BeginInvoke(Sub()
                                  If onReg IsNot Nothing AndAlso TypeOf f Is frmReg Then onReg(CType(f, frmReg))
                                  If f.DialogResult = DialogResult.None Then f.DialogResult = DialogResult.Cancel
                                  f.Tag = Nothing
                              End Sub)
            End Sub)
        Return titles
    End Function

    Private Function settings() As ccTheater.My.MySettings
        Return ccTheater.My.MySettings.Default
    End Function

    Private Function info() As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
        Return ccTheater.My.MyProject.Application.Info
    End Function

    Private Function logForm() As frmEventLog
        Return ccTheater.My.MyProject.Forms.frmEventLog
    End Function

    <Fact>
    Public Sub AtStartAnUnlicensedCopyShowsTheRegistrationAndDemoPromptsAndRunsInDemoMode()
        Dim frm As frmTimecode = mainForm()
        Dim bUnlocked As Boolean = True
        Assert.Equal({"Activation", "Notice of License Expiration", "Unlicensed Demo Mode"},
                     withDialogs(Sub() bUnlocked = frm.checkReg()))
        Assert.False(bUnlocked)
        Assert.True(Obfuscate.bObfuscate)
        Assert.Equal("Hewwo dewe.", Obfuscate.obfuscateIt("Hello there."))
    End Sub

    <Fact>
    Public Sub ActivateRefusesAMadeUpKeyDemoModeStaysAndSuppressWarningIsSaved()
        Dim frm As frmTimecode = mainForm()
        Dim sShown As String = "", sAfter As String = ""
        withDialogs(Sub() frm.RegistrationToolStripMenuItem.PerformClick(),
            Sub(r)
                sShown = r.tbVersion.Text & "|" & r.tbCurrentUser.Text & "|" & r.tbExpiry.Text
                r.tbUsername.Text = "Hi you"
                r.tbLicense.Text = "made-up key"
                r.chkLicenseSuppressWarning.Checked = True
                r.btnRegister.PerformClick()
                sAfter = r.tbUsername.Text & "|" & r.tbLicense.Text & "|" & r.tbCurrentUser.Text
            End Sub)
        Assert.Equal(info().Version.ToString() & "||" & Date.MinValue.ToString("d"), sShown)
        ' Refused: both boxes are cleared, no user is shown, nothing is saved, and output stays garbled.
        Assert.Equal("||", sAfter)
        Assert.Equal("", settings().license)
        Assert.True(Obfuscate.bObfuscate)
        Assert.Equal("Hewwo dewe.", Obfuscate.obfuscateIt("Hello there."))

        PublicVars.writeRegistryGeneral() ' at exit
        settings().Reload()
        Assert.True(settings().licenseSuppressWarning)
        PublicVars.licenseSuppressWarning = False
        PublicVars.writeRegistryGeneral()
    End Sub

    ''' <summary>Unregister (Deactivate, shown with Ctrl held) asks first: Cancel keeps the saved user and licence, OK clears them.</summary>
    <Fact>
    Public Sub UnregisterClearsTheSavedUserAndLicence()
        Dim frm As frmTimecode = mainForm()
        PublicVars.g_sFilePath = "" ' no script to reload
        settings().username = "someone"
        settings().license = "made-up key"
        settings().Save()
        Dim unregister = Sub(r As frmReg)
                             r.btnUnregister.Visible = True
                             r.btnUnregister.PerformClick()
                         End Sub

        withDialogs(Sub() frm.RegistrationToolStripMenuItem.PerformClick(), unregister, DialogResult.Cancel)
        settings().Reload()
        Assert.Equal("someone", settings().username)
        Assert.Equal("made-up key", settings().license)

        withDialogs(Sub() frm.RegistrationToolStripMenuItem.PerformClick(), unregister)
        settings().Reload()
        Assert.Equal("", settings().username)
        Assert.Equal("", settings().license)
        Assert.True(Obfuscate.bObfuscate)
        Assert.False(PublicVars.bDeactivating)
    End Sub

    <Fact>
    Public Sub AboutShowsTheNameAndVersion()
        mainForm().AboutMopixSQToolStripMenuItem.PerformClick()
        Dim a As frmAbout = ccTheater.My.MyProject.Forms.frmAbout
        Assert.True(a.Visible)
        ' The program's own name and version (run by hand: "CC Theater", "Version 1.0.0.0"); under the test runner they are the runner's.
        Assert.Equal("About " & info().ProductName, a.Text)
        Assert.StartsWith(info().ProductName & vbCrLf & "Version " & info().Version.ToString() & vbCrLf, a.lblAbout.Text)
        a.btnOK.PerformClick()
        Assert.False(a.Visible)
    End Sub

    ''' <summary>F1 opens Help\index.html beside the executable in the browser; the build puts it there, and it tells what each menu item does.</summary>
    <Fact>
    Public Sub F1OpensTheHelpPageBesideTheProgramThatNamesEveryMenuItem()
        Dim sLog As String = recordBrowser()
        pressKey(mainForm(), Keys.F1)
        Assert.True(pumpUntil(Function() File.ReadAllText(sLog) <> "", 5000))
        Dim sHelp As String = Path.Combine(Path.GetDirectoryName(GetType(frmTimecode).Assembly.Location), "Help", "index.html")
        Assert.Equal("file://" & sHelp & vbLf, File.ReadAllText(sLog))
        Dim sPage As String = File.ReadAllText(sHelp)
        Using designed As New frmTimecode() ' the menus as designed, before a toggle renames an item
            For Each top As ToolStripMenuItem In designed.MenuStrip1.Items
                If Not top.Available Then Continue For
                Assert.Contains(top.Text, sPage)
                For Each item As ToolStripItem In top.DropDownItems
                    If TypeOf item Is ToolStripMenuItem Then Assert.Contains("<b>" & Regex.Split(item.Text, "\s\s")(0).Trim() & "</b>", sPage)
                Next
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ShowLogTogglesTheLogWindowAndClearEmptiesIt()
        Dim frm As frmTimecode = mainForm()
        logForm().Hide()
        frm.ShowLogToolStripMenuItem.PerformClick()
        Assert.True(logForm().Visible)
        Assert.Equal("Hide Log", frm.ShowLogToolStripMenuItem.Text)
        PublicVars.log("Hi you")
        Assert.Matches(": Hi you\r?\n$", logForm().rtbLog.Text)
        logForm().btnClear.PerformClick()
        Assert.Equal("", logForm().rtbLog.Text)
        frm.ShowLogToolStripMenuItem.PerformClick()
        Assert.False(logForm().Visible)
        Assert.Equal("Show Log", frm.ShowLogToolStripMenuItem.Text)

        ' Its close box only hides it, keeping the log, and the menu follows.
        frm.ShowLogToolStripMenuItem.PerformClick()
        PublicVars.log("Hi you")
        logForm().Close()
        Assert.False(logForm().IsDisposed)
        Assert.False(logForm().Visible)
        Assert.Contains("Hi you", logForm().rtbLog.Text)
        Assert.Equal("Show Log", frm.ShowLogToolStripMenuItem.Text)

        ' Windows shutting down is not held up by it.
        Dim shutdown As New FormClosingEventArgs(CloseReason.WindowsShutDown, False)
        callPrivate(logForm(), "frmEventLog_FormClosing", logForm(), shutdown)
        Assert.False(shutdown.Cancel)
    End Sub

    ''' <summary>
    ''' Switches are matched in any case; /w takes the next argument as a stream file, and a plain
    ''' argument after it is the script again, made ready for Load to load.
    ''' </summary>
    <Fact>
    Public Sub CommandLineAddsAStreamStartsPreShowResetsSettingsAndLoadsTheScript()
        Dim frm As frmTimecode = mainForm()
        Dim sScript As String = writeTemp("cmd.txt", "#config language=en # type=caption" & vbLf & vbLf & "Hi you" & vbLf)
        Dim sStream As String = writeTemp("cmdstream.xml", "<tt/>")
        Dim files As ArrayList = GetType(frmTimecode).GetField("filesToOpen", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm)
        settings().demoDelay = 7000
        settings().Save()
        Try
            withDialogs(Sub() GetType(frmTimecode).GetMethod("parseCommandLine", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm,
                {New String() {"ccTheater.exe", "/W", sStream, "-DEMO", sScript, "/!"}}))
            Assert.Equal({sStream}, files.Cast(Of String)())
            Assert.True(PublicVars.bDemoMode)
            Assert.True(PublicVars.bResetSettings)
            Assert.True(PublicVars.g_bStartImmediately)
            Assert.Equal(sScript, PublicVars.g_sGuideScriptFilePath)
            Assert.Equal(sScript, PublicVars.g_sFilePath)
            ' Load then reads the settings, reset.
            PublicVars.readRegistryGeneral()
            Assert.Equal(3000, PublicVars.demoDelay)
        Finally
            files.Clear()
            PublicVars.bDemoMode = False
            PublicVars.bResetSettings = False
            PublicVars.g_bStartImmediately = False
        End Try
    End Sub

    ''' <summary>
    ''' File > Exit runs gracefulExit once: the log is saved to the temp folder in the form Load reads
    ''' back, the settings are saved and the log window really closes. A handler of the test's own
    ''' keeps the main window (the program's end is tried by hand).
    ''' </summary>
    <Fact>
    Public Sub ExitRunsGracefulExitOnceSavingTheLogAndSettings()
        Dim frm As frmTimecode = mainForm()
        Dim oldLog As frmEventLog = logForm()
        oldLog.Show() ' as Load makes it
        oldLog.Hide()
        PublicVars.log("Hi you")
        PublicVars.sZoomToken = "http://127.0.0.1:7499/closedcaption?id=exit"
        Dim keep As FormClosingEventHandler = Sub(s, e) e.Cancel = True
        AddHandler frm.FormClosing, keep
        Dim out As New StringWriter()
        Dim oldOut As TextWriter = Console.Out
        Console.SetOut(out)
        Try
            frm.ExitToolStripMenuItem.PerformClick()
            ' In the program, gracefulExit's Application.Exit closes the main window again (this
            ' window, never shown, is not among the forms it closes).
            frm.Close()
        Finally
            Console.SetOut(oldOut)
            RemoveHandler frm.FormClosing, keep
            PublicVars.isGracefullyClosing = False
            PublicVars.sZoomToken = ""
        End Try
        Assert.Equal(1, Regex.Matches(out.ToString(), "gracefulExit called").Count)
        Assert.True(oldLog.IsDisposed)

        Dim rtb As New RichTextBox()
        rtb.LoadFile(Path.Combine(Path.GetTempPath(), "cctheater.log"), RichTextBoxStreamType.RichText)
        Assert.Matches(": Hi you\r?\n(.*\n)*.*: TERMINATING - CCTheater\r?\n", rtb.Text)
        settings().Reload()
        Assert.Equal("http://127.0.0.1:7499/closedcaption?id=exit", settings().zoomToken)
        PublicVars.writeRegistryGeneral()
    End Sub
End Class
