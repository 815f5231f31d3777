Imports System.Drawing
Imports System.Reflection

''' <summary>
''' Captioning from the main window on a loaded script: sending, moving, finding, Pre-Show, the
''' offset, file sets and reload, the guide track editor and the caption colours. Every script
''' opened gets a guide stream window whose SocketWrench licence is refused; its messages are
''' answered and the window closes, as in use.
''' </summary>
Public Class CaptioningTests
    Private Shared ReadOnly SCRIPT As String = "#config language=en # type=caption" & vbLf & vbLf &
        "; first comment" & vbLf & "Hi you" & vbLf & vbLf &
        "#PreShowStart" & vbLf & "Big dog" & vbLf & "on a mat" & vbLf & vbLf &
        "#PreShowEnd" & vbLf & "; second comment" & vbLf & "Same again" & vbLf & vbLf &
        "#mono" & vbLf & "Mo one" & vbLf & "Mo two" & vbLf & vbLf &
        "#popon" & vbLf & "Pop one" & vbLf & "Pop two" & vbLf

    Private ReadOnly frm As frmTimecode = mainForm()

    Public Sub New()
        PublicVars.nodeTcpHost = "127.0.0.1"
        PublicVars.nodeTcpPort = 7324
        frm.selectTimecodeType(1) ' manual: Send Caption sends
    End Sub

    Private Function row() As Integer
        Return PublicVars.dgv.CurrentRow.Index
    End Function

    <Fact>
    Public Sub SpaceButtonMenuAndMouseModeSendAndMoveOnCtrlSpaceStepsBack()
        ' Shown, so that the focus moves as in use.
        showMainForm()
        Assert.True(openAnswered(writeTemp("send.txt", SCRIPT)))
        Assert.True(pressKey(frm, Keys.Space))
        Assert.Equal("Hi you", frm.rtbCurrentText.Text)
        Assert.Equal(1, row())
        clickIt(frm.btnSendCaption)
        Assert.Equal("Big dog" & vbCrLf & "on a mat", frm.rtbCurrentText.Text)
        frm.SendCaptionToolStripMenuItem.PerformClick()
        Assert.Equal("Same again", frm.rtbCurrentText.Text)
        Assert.Equal(3, row())
        ' Ctrl+Space goes back two rows and sends: the caption before the last one sent.
        Assert.True(pressKey(frm, Keys.Space Or Keys.Control))
        Assert.Equal("Big dog" & vbCrLf & "on a mat", frm.rtbCurrentText.Text)
        Assert.Equal(2, row())
        ' Ctrl+M: a click anywhere on the overlay sends; Ctrl+M again takes it away.
        Dim overlay As frmSendButton = ccTheater.My.MyProject.Forms.frmSendButton
        PublicVars.bMouseMode = False
        Assert.True(pressKey(frm, Keys.M Or Keys.Control))
        Assert.True(overlay.Visible)
        callPrivate(overlay, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
        Assert.Equal("Same again", frm.rtbCurrentText.Text)
        Assert.Equal(3, row())
        Assert.True(pressKey(frm, Keys.M Or Keys.Control))
        Assert.False(overlay.Visible)
        ' After a click the button has the focus, and Mono's button clicks on a Space's key-up:
        ' the key-up must reach the control that the Space leaves focused, not the button.
        frm.btnSendCaption.Focus()
        Assert.True(pressKey(frm, Keys.Space))
        callPrivate(allControls(frm).First(Function(c) c.Focused), "OnKeyUp", New KeyEventArgs(Keys.Space))
        frm.Hide()
        Assert.Equal("Mo one", frm.rtbCurrentText.Text)
    End Sub

    <Fact>
    Public Sub MonologueBlockGoesOneLineASendAndPopOnBlockWhole()
        Assert.True(openAnswered(writeTemp("mono.txt", SCRIPT)))
        Assert.Equal(CInt(PublicVars.CCSTYLETYPE.MONOLOGUE), CInt(frm.myBursts.getIthBurst(4).captionStyle))
        Assert.Equal(CInt(PublicVars.CCSTYLETYPE.POPON), CInt(frm.myBursts.getIthBurst(5).captionStyle))
        Assert.Contains("***** ROLLUP", PublicVars.dgv.Rows(3).Cells(0).Value.ToString())
        frm.nextItem() : frm.nextItem() : frm.nextItem()
        frm.doSendCurrentCaption()
        Assert.Equal("Mo one", frm.rtbCurrentText.Text)
        Assert.Equal(3, row())
        frm.doSendCurrentCaption()
        Assert.Equal("Mo two", frm.rtbCurrentText.Text)
        Assert.Equal(4, row())
        frm.doSendCurrentCaption()
        Assert.Equal("Pop one" & vbCrLf & "Pop two", frm.rtbCurrentText.Text)
    End Sub

    <Fact>
    Public Sub ArrowKeysAndAClickMoveTheSelectionAndThePendingCaption()
        Assert.True(openAnswered(writeTemp1252("arrows.tds", TDS_TEST)))
        Assert.True(pressKey(frm, Keys.Down))
        Assert.Equal(1, row())
        Assert.StartsWith("Big dog ", frm.rtbNextBurst.Text)
        Assert.True(pressKey(frm, Keys.Up))
        Assert.Equal(0, row())
        Assert.StartsWith("Hi you ", frm.rtbNextBurst.Text)
        ' A click on the third row makes it the one to send.
        PublicVars.dgv.CurrentCell = PublicVars.dgv.Rows(2).Cells(0)
        callPrivate(frm, "dgv_MouseUp", frm.dgvGuideTrack, New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
        Assert.Equal(3, frm.myBursts.m_iCurBurst)
        ' A click on an empty grid changes nothing.
        dgv_code.dgvClear()
        callPrivate(frm, "dgv_MouseUp", frm.dgvGuideTrack, New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
        Assert.Equal(3, frm.myBursts.m_iCurBurst)
    End Sub

    ''' <summary>Ctrl+F, answered with sFind.</summary>
    Private Sub findInScript(ByVal sFind As String)
        answerDialogs(DialogResult.OK, Sub() pressKey(frm, Keys.F Or Keys.Control),
            Sub(f) answerOnce(f, Sub()
                                     allControls(f).OfType(Of TextBox)().First().Text = sFind
                                     CType(f.AcceptButton, Button).PerformClick()
                                 End Sub))
    End Sub

    <Fact>
    Public Sub FindAndFindAgainSearchTextAndCommentsAndHoverShowsTheComment()
        ' With nothing loaded there is nothing to find.
        frm.myBursts = New BurstCollection
        dgv_code.dgvClear()
        findInScript("dog")
        Assert.Equal("[dog] not found", frm.sbStatus.Text)
        Assert.True(openAnswered(writeTemp("find.txt", SCRIPT)))
        ' Ctrl+F asks for the text; the search starts at the current row.
        findInScript("COMMENT")
        Assert.Equal(0, row())
        Assert.True(pressKey(frm, Keys.G Or Keys.Control))
        Assert.Equal(2, row())
        Assert.True(pressKey(frm, Keys.G Or Keys.Control))
        Assert.Equal(2, row())
        Assert.Equal("[comment] not found", frm.sbStatus.Text)
        ' Hovering over the third row shows its comment.
        Dim r As Rectangle = frm.dgvGuideTrack.GetCellDisplayRectangle(0, 2, False)
        callPrivate(frm, "dgvGuideTrack_MouseMove", frm.dgvGuideTrack, New MouseEventArgs(MouseButtons.None, 0, r.X + 5, r.Y + 5, 0))
        Assert.Equal("; second comment", frm.dgvToolTip.GetToolTip(frm.dgvGuideTrack))
    End Sub

    <Fact>
    Public Sub PreShowLoopsBetweenTheMarkersAndEscapeStopsIt()
        Assert.True(openAnswered(writeTemp("preshow.txt", SCRIPT)))
        Assert.True(pressKey(frm, Keys.P Or Keys.Control))
        Assert.True(frm.TimerDemo.Enabled)
        Assert.Equal(1, row())
        Dim shown As New List(Of String)
        For i As Integer = 1 To 3
            callPrivate(frm, "TimerDemo_Tick", frm.TimerDemo, EventArgs.Empty)
            shown.Add(frm.rtbCurrentText.Text)
        Next
        Assert.Equal({"Big dog" & vbCrLf & "on a mat", "Same again", "Big dog" & vbCrLf & "on a mat"}, shown)
        Assert.Equal(PublicVars.demoDelay, frm.TimerDemo.Interval)
        callPrivate(frm, "frmTimecode_KeyPress", frm, New KeyPressEventArgs(Chr(Keys.Escape)))
        Assert.False(frm.TimerDemo.Enabled)
        Assert.False(PublicVars.bDemoMode)
        Assert.Equal(3, row()) ' the row after the Pre-Show

        ' Without the markers Pre-Show asks first; Cancel leaves it off, and Send goes on as before.
        Assert.True(openAnswered(writeTemp("nopreshow.txt", "Hi you" & vbLf & vbLf & "Big dog" & vbLf)))
        Assert.Equal({"#PreShowStart and #PreShowEnd are not set for this file. Click OK to continue with the entire file (Demo Mode)..."},
                     answerDialogs(DialogResult.Cancel, Sub() pressKey(frm, Keys.P Or Keys.Control)))
        Assert.False(PublicVars.bDemoMode)
        frm.doSendCurrentCaption()
        Assert.Equal("Hi you", frm.rtbCurrentText.Text)
        Assert.Equal(1, row())
    End Sub

    <Fact>
    Public Sub PlusAndMinusNudgeTheOffsetAndTheStatusBarShowsIt()
        Dim steps As New List(Of String)
        For Each k As Keys In {Keys.Oemplus, Keys.Add Or Keys.Control, Keys.Oemplus Or Keys.Control Or Keys.Shift,
                               Keys.Subtract, Keys.OemMinus Or Keys.Control Or Keys.Shift, Keys.OemMinus Or Keys.Control}
            Assert.True(pressKey(frm, k))
            steps.Add(frm.sbStatus.Text)
        Next
        Assert.Equal({"Offset 00:00:00:00 -> 00:00:00:01", "Offset 00:00:00:01 -> 00:00:00:16", "Offset 00:00:00:16 -> 00:00:01:16",
                      "Offset 00:00:01:16 -> 00:00:01:15", "Offset 00:00:01:15 -> 00:00:00:15", "Offset 00:00:00:15 -> 00:00:00:00"}, steps)
        Assert.Equal("00:00:00:00", PublicVars.g_sOffset)
    End Sub

    <Fact>
    Public Sub SaveFileSetWritesACctThatReopensTheGuideAndItsStreams()
        Dim sGuide As String = writeTemp("set.txt", SCRIPT)
        Dim sStream As String = writeTemp("setstream.txt", "#config language=fr # type=caption" & vbLf & vbLf & "Hi you" & vbLf)
        Dim sSet As String = Path.Combine(Path.GetDirectoryName(sGuide), "show" & Guid.NewGuid().ToString("N") & ".cct")
        Assert.True(openAnswered(sGuide))
        ' A stream file dropped on the stream list joins the set.
        answerDialogs(DialogResult.OK, Sub()
                                           callPrivate(frm, "lbStreams_DragDrop", frm.lbStreams, dropOf(sStream))
                                           waitForStreamsToClose(frm)
                                       End Sub)
        frm.SaveFileDialog.FileName = sSet
        answerDialogs(DialogResult.OK, Sub() frm.SaveFileSetToolStripMenuItem.PerformClick(),
            Sub(f) answerOnce(f, Sub() CType(f.AcceptButton, Button).PerformClick()))
        Dim xd As New Xml.XmlDocument
        xd.Load(sSet)
        Assert.Equal(sGuide, xd.SelectSingleNode("/fileset/main").InnerText)
        Assert.Equal(sStream, xd.SelectSingleNode("/fileset/streams/stream").InnerText)

        Assert.True(openAnswered(writeTemp("other.txt", "Yo yo" & vbLf)))
        Assert.Equal(1, PublicVars.dgv.Rows.Count)
        Assert.True(openAnswered(sSet))
        Assert.Equal(sGuide, frm.tbFile.Text)
        Assert.Equal(5, PublicVars.dgv.Rows.Count)
        Assert.Equal(sGuide, PublicVars.myFiles.mainFile)
        Assert.Equal({sStream}, PublicVars.myFiles.streamFiles.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub ReloadKeepsThePlaceAndPicksUpTheChangedScript()
        Dim sPath As String = writeTemp("reload.txt", SCRIPT)
        Assert.True(openAnswered(sPath))
        frm.nextItem() : frm.nextItem()
        File.AppendAllText(sPath, vbLf & "Yo yo" & vbLf)
        answerDialogs(DialogResult.OK, Sub()
                                           Assert.True(pressKey(frm, Keys.R Or Keys.Control))
                                           waitForStreamsToClose(frm)
                                       End Sub)
        Assert.Equal(6, PublicVars.dgv.Rows.Count)
        Assert.Equal(2, row())
        Assert.Equal(3, frm.myBursts.m_iCurBurst)
    End Sub

    <Fact>
    Public Sub EditorOpensAtTheCaptionFindsNumbersAndSaveReloadsTheGrid()
        Dim sPath As String = writeTemp("edit.txt", SCRIPT)
        Assert.True(openAnswered(sPath))
        frm.nextItem()
        clickIt(frm.btnEdit)
        Dim ed As frmEditor = ccTheater.My.MyProject.Forms.frmEditor
        Try
            Assert.True(ed.Visible)
            Assert.Equal(InStr(ed.rtbFile.Text, "Big dog"), ed.rtbFile.SelectionStart)
            Assert.Contains(";[2]", ed.rtbFile.Text)
            ed.tbFind.Text = "same AGAIN"
            ed.btnFind.PerformClick()
            Assert.Equal("Same again", ed.rtbFile.SelectedText)
            ed.tbPrefix.Text = "7-"
            ed.btnRenumber.PerformClick()
            ' One number line a caption, above its ;[n] marker.
            Assert.Equal({";7-1", ";7-2", ";7-3", ";7-4", ";7-5"},
                         ed.rtbFile.Text.Split(CChar(vbLf)).Where(Function(l) l.StartsWith(";7-")))
            Assert.Contains(";7-2" & vbLf & ";[2]" & vbLf & "#PreShowStart", ed.rtbFile.Text)
            ed.rtbFile.Text = ed.rtbFile.Text.Replace("Same again", "Yo yo")
            answerDialogs(DialogResult.OK, Sub()
                                               ed.btnSave.PerformClick()
                                               waitForStreamsToClose(frm)
                                           End Sub)
            Dim sSaved As String = File.ReadAllText(sPath)
            Assert.DoesNotContain(";[", sSaved)
            Assert.DoesNotContain(vbCr & vbCr, sSaved)
            Assert.Contains("Yo yo", sSaved)
            Assert.Equal("Yo yo", frm.myBursts.getIthBurst(3).clines(1))
            Assert.Equal(5, PublicVars.dgv.Rows.Count)
            Assert.Equal(1, row())
        Finally
            ed.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TextAndBackgroundSetButtonsRecolourTheCurrentCaption()
        Dim fg As Color = PublicVars.g_fgcolor, bg As Color = PublicVars.g_bgcolor
        Try
            Assert.True(openAnswered(writeTemp("colour.txt", SCRIPT)))
            pickColour(frm.cmdFgColorSet, Color.Yellow)
            pickColour(frm.cmdBgColorSet, Color.Red)
            Assert.Equal(Color.Yellow.ToArgb(), frm.tbFgColorView.BackColor.ToArgb())
            Assert.StartsWith("Red", frm.tbBgColorString.Text)
            frm.doSendCurrentCaption()
            Assert.Equal(Color.Yellow.ToArgb(), frm.rtbCurrentText.ForeColor.ToArgb())
            Assert.Equal(Color.Red.ToArgb(), frm.rtbCurrentText.BackColor.ToArgb())
        Finally
            PublicVars.g_fgcolor = fg
            PublicVars.g_bgcolor = bg
        End Try
    End Sub

    ''' <summary>Clicks b, then in the colour dialog picks the base colour c and presses OK.</summary>
    Private Sub pickColour(ByVal b As Button, ByVal c As Color)
        ' A fresh dialog each time: Mono keeps a reused dialog form's last DialogResult.
        frm.ColorDialog1 = New ColorDialog
        answerDialogs(DialogResult.OK, Sub() clickIt(b),
            Sub(f) answerOnce(f, Sub()
                                     Dim swatch As Control = allControls(f).First(Function(x) x.GetType().Name = "SmallColorControl" AndAlso
                                         CType(x.GetType().GetField("internalcolor", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(x), Color).ToArgb() = c.ToArgb())
                                     callPrivate(swatch, "OnClick", EventArgs.Empty)
                                     allControls(f).OfType(Of Button)().First(Function(x) x.Text = "OK").PerformClick()
                                 End Sub))
    End Sub

    ''' <summary>A TDS file of test captions (IBM label characters), as a caption house writes it.</summary>
    Friend Shared ReadOnly TDS_TEST As String = "øBeginHeaders" & vbCrLf & "Title=Test Reel" & vbCrLf & "FramesPerSecond=30" & vbCrLf &
        "MoPix21TestCaptions=yes" & vbCrLf & "øBeginData" & vbCrLf &
        "ù00:00:01:00" & vbCrLf & "Hi you" & vbCrLf & "ù00:00:05:00" & vbCrLf & "Big dog" & vbCrLf & "ù00:00:09:00" & vbCrLf & "Same again" & vbCrLf
End Class

''' <summary>Helpers for the script and captioning tests.</summary>
Friend Module CaptioningSupport
    ''' <summary>
    ''' Opens a script as File > Open does once the file is chosen, answering the refused licence
    ''' messages of its guide stream window, and waits until that window has closed.
    ''' </summary>
    Public Function openAnswered(ByVal sPath As String) As Boolean
        Dim bOK As Boolean
        answerDialogs(DialogResult.OK, Sub()
                                           bOK = loadScript(sPath)
                                           waitForStreamsToClose(mainForm())
                                       End Sub)
        Return bOK
    End Function

    ''' <summary>Writes text in the Windows-1252 code page, as TDS files are, to a new temp file.</summary>
    Public Function writeTemp1252(ByVal sName As String, ByVal sText As String) As String
        Dim sPath As String = writeTemp(sName, "")
        File.WriteAllText(sPath, sText, PublicVars.enc1252)
        Return sPath
    End Function

    Public Sub waitForStreamsToClose(ByVal frm As frmTimecode)
        pumpUntil(Function() frm.lbStreams.Items.Count = 0)
    End Sub

    ''' <summary>
    ''' Answers a modal dialog once: act runs posted to the dialog, which is cancelled if act
    ''' left it open.
    ''' </summary>
    Public Sub answerOnce(ByVal f As Form, ByVal act As Action)
        If f.Tag IsNot Nothing Then Exit Sub
        f.Tag = "answering"
        f.BeginInvoke(Sub()
                          Try
                              act()
                          Finally
                              If f.DialogResult = DialogResult.None Then f.DialogResult = DialogResult.Cancel
                              f.Tag = Nothing
                          End Try
                      End Sub)
    End Sub

    ''' <summary>A key as the main window gets it; True when the window handled it.</summary>
    Public Function pressKey(ByVal frm As frmTimecode, ByVal k As Keys) As Boolean
        Dim m As Message = Message.Create(frm.Handle, &H100, New IntPtr(CInt(k And Keys.KeyCode)), IntPtr.Zero)
        Return callPrivate(frm, "ProcessCmdKey", m, k)
    End Function

    ''' <summary>Clicks a button of the main window (which the tests do not show, so PerformClick would not).</summary>
    Public Sub clickIt(ByVal b As Button)
        callPrivate(b, "OnClick", EventArgs.Empty)
    End Sub

    Public Function callPrivate(ByVal o As Object, ByVal sName As String, ByVal ParamArray args() As Object) As Object
        Dim t As Type = o.GetType()
        Dim mi As MethodInfo = Nothing
        While mi Is Nothing
            mi = t.GetMethod(sName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
            t = t.BaseType
        End While
        Return mi.Invoke(o, args)
    End Function

    Public Function allControls(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(allControls(x)))
    End Function

    ''' <summary>What a drop of one file from the file manager carries.</summary>
    Public Function dropOf(ByVal sPath As String) As DragEventArgs
        Return New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {sPath}), 0, 0, 0, DragDropEffects.All, DragDropEffects.Copy)
    End Function
End Module
