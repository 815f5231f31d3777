' Manages the caption output streams of the timecode form. Streams are added from script files or
' as fixed audio and text description stubs; each one runs as a showFormClass on its own STA
' background thread and is listed in lbStreams. Streams can be found and removed, and manual sends
' go to every listed stream through Me.Invoke after the stream's tcpOut is attached. Manual
' sending moves through the guide-track grid one burst at a time, or one line at a time for
' monologue bursts, and wraps within the preshow range in demo mode. iStreamCount sets where each
' new window is placed, and the shared bInMonologue and iMonologueLine carry monologue progress
' between sends. Option Compare Text makes the string equality, InStr and Select Case tests here
' case-insensitive.
Option Compare Text

Imports System.IO
Imports System.Threading
Imports ccTheater.PublicVars

Partial Public Class frmTimecode
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads lines until the first one that starts with "#config " after lowercasing and trimming,
    ''' then splits the rest on '#' into name=value pairs. Only language, type and adsource are
    ''' applied; other keys are ignored. For "#config #language=fr #type=description.text" the
    ''' pieces are "", "language=fr" and "type=description.text", and the empty piece is skipped. If
    ''' the file can't be opened, the ByRef values are left as they were passed in.
    ''' </summary>
    Private Sub txtFileExtractLanguage(ByVal sthefilepath As String, ByRef slang As String, ByRef slangname As String, ByRef soffset As String, ByRef stype As String, ByRef ssource As String)
        Dim s As String
        Dim f As StreamReader
        s = ""
        Try
            f = New StreamReader(sthefilepath, encUtf8)
        Catch ex As Exception
            MsgBox("frmTimecode: txtFileExtractLanguage: Unable to open file [" + sthefilepath + "]." + vbCrLf + vbCrLf + "It may be open in another application.")
            Exit Sub
        End Try
        ' Defaults are set before reading, so a file with no config line yields en, caption and an
        ' empty source. soffset is always cleared and is never read from the file.
        slang = "en"
        slangname = langXmlToEnglish(slang)
        soffset = ""
        stype = "caption"
        ssource = ""
        While Not f.EndOfStream
            s = f.ReadLine
            ' The whole line is lowercased, so the values come back lowercase too.
            s = s.ToLower
            s = s.Trim
            If s.Trim.StartsWith("#config ") Then
                s = s.Replace("#config", "").Trim
                Dim stuffs() As String = s.Trim.Split("#")
                Dim namevalues() As String
                For Each substuff As String In stuffs
                    ' Pieces shorter than three characters are dropped, such as the empty piece
                    ' left before a leading '#'.
                    If substuff.Trim.Length >= 3 Then
                        namevalues = substuff.Trim.Split("=")
                        Dim keyName As String = namevalues(0).Trim
                        Dim value As String
                        ' A key with no '=' gets an empty value, so for example "language" alone
                        ' sets slang to "".
                        If namevalues.Length > 1 Then
                            value = namevalues(1).Trim
                        Else
                            value = ""
                        End If
                        Select Case keyName
                            Case "language"
                                slang = value
                                slangname = langXmlToEnglish(slang)
                            Case "type"
                                stype = value
                            Case "adsource"
                                ssource = value
                        End Select
                    End If
                Next
                ' Only the first config line counts; the rest of the file is not read.
                Exit While
            End If
        End While
        f.Close()
    End Sub
    ''' <summary>
    ''' Adds a stream with no script file, language "dvs" and type description.audio at zero offset.
    ''' It skips the duplicate check and the file-list entry that addStream performs.
    ''' </summary>
    Private Sub addDVSAudioStreamStub()
        Dim s As showFormClass
        Dim sAvid, slangName, stype As String
        Dim f As New FileOffsetClass   'just create one with no argument-becomes zero
        Dim soffsetWord As String
        Dim ssource As String

        sAvid = "dvs"
        slangName = "AD Audio"
        stype = "description.audio"
        f.fromString("00:00:00:00")
        ssource = ""
        soffsetWord = ""
        s = New showFormClass("", f, OUTPUT_DEVICE_TYPE.CAPTION_STREAMER, sAvid, slangName, stype, ssource, soffsetWord, False, nodeTcpHost, nodeTcpPort, Me)
        iStreamCount += 1
        ' iStreamCount was just incremented, so this passes the one-based position of the new
        ' stream.
        s.location = calculateStreamWindowLocation(iStreamCount)
        ' The stream form runs on a background STA thread, which Windows Forms controls need, and
        ' background status keeps the thread from holding the process open. The thread is stored
        ' on the stream object so it can be reached later.
        backgroundThread = New Thread(AddressOf s.funcStart)
        s.theThread = backgroundThread
        backgroundThread.IsBackground = True
        backgroundThread.SetApartmentState(ApartmentState.STA)
        backgroundThread.Start()
        lbStreams.Items.Add(s)
        lbStreams.Refresh()
        doStatus("Stream added.")
    End Sub
    ''' <summary>
    ''' Works the same as the audio stub but uses language "en-dvs" and type description.text; the
    ''' count is raised first so the window goes to the stream's one-based position.
    ''' </summary>
    Private Sub addDVSTextStreamStub()
        Dim s As showFormClass
        Dim sAvid, slangName, stype As String
        Dim f As New FileOffsetClass   'just create one with no argument-becomes zero
        Dim soffsetWord As String
        Dim ssource As String

        sAvid = "en-dvs"
        slangName = "AD Text"
        stype = "description.text"
        f.fromString("00:00:00:00")
        ssource = ""
        soffsetWord = ""
        s = New showFormClass("", f, OUTPUT_DEVICE_TYPE.CAPTION_STREAMER, sAvid, slangName, stype, ssource, soffsetWord, False, nodeTcpHost, nodeTcpPort, Me)
        iStreamCount += 1
        s.location = calculateStreamWindowLocation(iStreamCount)
        backgroundThread = New Thread(AddressOf s.funcStart)
        s.theThread = backgroundThread
        backgroundThread.IsBackground = True
        backgroundThread.SetApartmentState(ApartmentState.STA)
        backgroundThread.Start()
        lbStreams.Items.Add(s)
        lbStreams.Refresh()
        doStatus("Stream added.")
    End Sub

    ''' <summary>
    ''' Returns the zero-based index of the first stream whose ToString contains s in parentheses,
    ''' or -1. With s = "dvs", text containing "(DVS)" matches because comparison ignores case, but
    ''' "(en-dvs)" does not, since the parentheses must enclose exactly s.
    ''' </summary>
    Private Function findStreamIndexFromLang(s) As Integer
        Dim i As Integer
        For i = 1 To lbStreams.Items.Count
            If InStr(CType(lbStreams.Items(i - 1), showFormClass).ToString, "(" + s + ")") > 0 Then
                findStreamIndexFromLang = i - 1
                Exit Function
            End If
        Next
        findStreamIndexFromLang = -1
    End Function
    'add stream to the list of streams
    Private Function addStream(Optional ByVal bWithDialog As Boolean = False, Optional ByVal sFile As String = Nothing, Optional someOffset As FileOffsetClass = Nothing) As Boolean
        ' Derives language, type, source and offset word from the file according to
        ' g_inputFileType, then rejects a language and type pair that is already listed. Otherwise
        ' it starts the stream the way the stub methods do and rebuilds the projector menu. It
        ' returns False on a cancelled dialog, an unreadable file or a duplicate, and True
        ' otherwise.
        Dim i As Integer
        Dim s As showFormClass
        Dim sAvid, slangName, stype As String
        Dim f As New FileOffsetClass   'just create one with no argument-becomes zero
        Dim soffsetWord As String
        Dim soffset As String
        Dim ssource As String

        sAvid = "UnknownLanguage"
        slangName = "Unknown Language"
        stype = "caption"
        ssource = ""
        soffset = ""
        soffsetWord = ""

        ' With the dialog, the chosen file replaces any sFile passed in; a cancel returns before
        ' the file is touched.
        If bWithDialog Then
            dlgFileOpen.Filter = "XML Files|*.xml|TTML Files|*.ttml|All Files|*.*"
            Dim diares As Windows.Forms.DialogResult = dlgFileOpen.ShowDialog
            If diares = Windows.Forms.DialogResult.Cancel Then
                addStream = False
                Exit Function
            End If
            sFile = dlgFileOpen.FileName
        End If
        Dim aFile As StreamReader
        ' The reader is opened and closed only to prove the file can be read before anything else
        ' is changed.
        Try
            aFile = New StreamReader(sFile, encUtf8)
            aFile.Close()
            aFile.Close()
            aFile.Dispose()
        Catch ex As System.Exception
            MsgBox("frmTimecode: adstream: Unable to open file [" + sFile + "]." + vbCrLf + vbCrLf + "Make sure some other application doesn't have it open.")
            Return False
        End Try

        Select Case g_inputFileType
            Case fileType.TT
                ' stype and ssource are not passed here, so TT files keep the defaults "caption"
                ' and "".
                xmlFileExtractLanguage(sFile, sAvid, slangName, soffsetWord)
            Case fileType.TEXTBLANKSEPARATED
                ' For text files the offset word comes back empty, because txtFileExtractLanguage
                ' clears its offset argument.
                txtFileExtractLanguage(sFile, sAvid, slangName, soffsetWord, stype, ssource)
            Case Else
                sAvid = "en"
                slangName = "English"
                soffsetWord = ""
                stype = "caption"
                ssource = ""
        End Select
        ' A supplied offset replaces f only when isOffset is true; otherwise f keeps its
        ' constructed value. The file's offset word is parsed only when no offset object is given
        ' at all, as in timerAutoStart_Tick, but not in doAddStream.
        If Not someOffset Is Nothing Then
            If someOffset.isOffset Then f = someOffset
        Else
            f.fromString(soffsetWord)
        End If
        ' The duplicate key is "language,type". "fr,caption" clashes with an existing "FR,caption"
        ' under text comparison, while "en,description.text" may sit beside "en,caption".
        Dim sNewLang As String = sAvid + "," + stype
        For i = 1 To lbStreams.Items.Count
            s = lbStreams.Items(i - 1)
            Dim sCurrLang As String = s.langXml + "," + s.Type
            If sNewLang = sCurrLang Then
                doStatus("Already have stream of type=[" + sAvid + "]")
                Return False
            End If
        Next
        ' The main file and files met during a reload are not added to streamFiles.
        If Not sFile = myFiles.mainFile And Not myFiles.reloading Then
            myFiles.streamFiles.Add(sFile)
        End If
        s = New showFormClass(sFile, f, OUTPUT_DEVICE_TYPE.CAPTION_STREAMER, sAvid, slangName, stype, ssource, soffset, False, nodeTcpHost, nodeTcpPort, Me)
        iStreamCount += 1
        s.location = calculateStreamWindowLocation(iStreamCount)
        backgroundThread = New Thread(AddressOf s.funcStart)
        s.theThread = backgroundThread
        backgroundThread.IsBackground = True
        backgroundThread.SetApartmentState(ApartmentState.STA)
        backgroundThread.Start()
        lbStreams.Items.Add(s)
        lbStreams.Refresh()
        projectorMenuRebuild()
        doStatus("Stream added.")
        Return True
    End Function

    ''' <summary>
    ''' Expects s as "lang,type", for example "en,caption". It removes the first listed stream whose
    ''' langXml and Type both match, lowers iStreamCount, and then rearranges the remaining windows
    ''' even when nothing matched.
    ''' </summary>
    Sub deleteStreamByMeetingId(s As String)
        Dim i As Integer
        Dim scn As showFormClass

        For i = 1 To lbStreams.Items.Count
            scn = lbStreams.Items(i - 1)
            Dim sGuts() As String = s.Split(",")
            Dim lang As String = sGuts(0)
            Dim type As String = sGuts(1)
            If sGuts.Count = 2 Then
                If (scn.langXml = sGuts(0)) And (scn.Type = sGuts(1)) Then
                    lbStreams.Items.RemoveAt(i - 1)
                    lbStreams.Refresh()
                    iStreamCount -= 1
                    Exit For
                End If
            End If
        Next
        arrangeWindows()
    End Sub

    ''' <summary>
    ''' Moves each stream form, in list order, to its staggered slot, activating and refreshing it
    ''' first; the items are reached late-bound through Object. The zoom window and send-button form
    ''' are realigned to this form on every pass of the loop. The main form is activated again each
    ''' time, so focus returns to it after each stream form is activated.
    ''' </summary>
    Private Sub arrangeWindows()
        Dim i As Integer = 0
        For Each s As Object In lbStreams.Items
            i += 1
            s.theForm.Activate()
            s.theForm.Refresh()
            s.theForm.location = calculateStreamWindowLocation(i)
            If bZoomMode And Not IsNothing(g_zoomForm) Then
                g_zoomForm.Top = Top
                g_zoomForm.Left = Left + Width
            End If

            g_frmMain.Activate()
            If frmSendButton.Visible Then
                ' The send-button form covers this form, leaving 50 pixels at the top, 5 at each
                ' side and 25 at the bottom.
                frmSendButton.Top = Me.Top + 50
                frmSendButton.Left = Me.Left + 5
                frmSendButton.Width = Me.Width - 10
                frmSendButton.Height = Me.Height - 50 - 25
            End If
        Next
    End Sub

    ''' <summary>
    ''' Places stream i (one-based) just below this form, shifting each later stream 25 pixels right
    ''' and down. With Left=100, Top=50 and Height=400, stream 1 goes to (105, 455) and stream 3
    ''' goes to (155, 505).
    ''' </summary>
    Private Function calculateStreamWindowLocation(i As Integer) As Point
        Return New Point(Me.Left + 5 + ((i - 1) * 25), Me.Top + Me.Height + 5 + ((i - 1) * 25))
    End Function

    Private Sub doAddStream()
        ' Opens the file dialog; the fresh FileOffsetClass means the file's own offset word is not
        ' parsed on this path.
        addStream(True, "", New FileOffsetClass)
    End Sub

    Private Sub btnAddStream_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddStream.Click
        doAddStream()
    End Sub

    Private Sub btnDeleteStream_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteStream.Click
        deleteStream()
    End Sub

    ''' <summary>
    ''' Row 0 is the guide-track stream and is refused. A later selection has its form closed
    ''' through closeFormFromOutsideThread, run by Me.Invoke. The projector menu is rebuilt in every
    ''' case, refusals included.
    ''' </summary>
    Private Sub deleteStream()
        Dim selectedIndex As Integer
        selectedIndex = lbStreams.SelectedIndex
        If lbStreams.SelectedIndex >= 1 Then
            Dim scn As showFormClass
            scn = lbStreams.SelectedItem
            myFiles.streamFiles.Remove(selectedIndex)
            closeStream = New subNoParamsDelegate(AddressOf scn.theForm.closeFormFromOutsideThread)
            Me.Invoke(closeStream)

            iStreamCount -= 1
        ElseIf selectedIndex = -1 Then
            doMessage("You must select a stream to delete.")
        ElseIf selectedIndex = 0 Then
            MsgBox("Guide Track stream CANNOT be removed.", vbExclamation)
        End If
        projectorMenuRebuild()
    End Sub

    ''' <summary>
    ''' Closes the form of the first stream whose langXml matches s, ignoring case, and lowers
    ''' iStreamCount. Unlike deleteStreamByMeetingId, it neither rearranges windows nor rebuilds the
    ''' menu.
    ''' </summary>
    Private Sub deleteStreamByLangXml(s As String)
        Dim i As Integer
        Dim scn As showFormClass

        For i = 1 To lbStreams.Items.Count
            scn = lbStreams.Items(i - 1)
            If scn.langXml = s Then
                closeStream = New subNoParamsDelegate(AddressOf scn.theForm.closeFormFromOutsideThread)
                Me.Invoke(closeStream)
                iStreamCount -= 1
                Exit Sub
            End If
        Next
    End Sub

    Private Sub ArrangeWindowsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ArrangeWindowsToolStripMenuItem.Click
        ' Runs the arngWindows delegate synchronously on this form's thread, then returns focus to
        ' the guide-track grid.
        Me.Invoke(arngWindows)
        Me.Activate()
        dgvGuideTrack.Focus()
    End Sub

    ''' <summary>
    ''' Each stream's disconnect runs in list order; the delegate goes in the shared plainSub field,
    ''' and each Invoke blocks until that stream's doDisconnectOut returns.
    ''' </summary>
    Private Sub disconnectStreams()
        Dim s As showFormClass
        For Each s In lbStreams.Items
            plainSub = New subNoParamsDelegate(AddressOf s.m_form.doDisconnectOut)
            s.m_form.tcpOut.AttachThread()
            Me.Invoke(plainSub)
        Next
    End Sub

    ''' <summary>
    ''' Sends the transformed startup barker to every stream as one burst.
    ''' </summary>
    Sub sendTheBarker()
        Dim s As String
        s = Obfuscate.obfuscateIt(s_StartupBarker)
        sendManualBurstToStreams(s)
    End Sub

    Sub clearScreen()
        sendManualBurstToStreams(Obfuscate.obfuscateIt(""))
    End Sub

    ''' <summary>
    ''' Sends the same string to every listed stream in list order, guide track included. Each
    ''' stream's tcpOut is attached just before its Invoke, the same pattern every send method here
    ''' uses.
    ''' </summary>
    Private Sub sendManualBurstToStreams(s As String)
        For Each sa As showFormClass In lbStreams.Items
            sendSub = New subWithStringDelegate(AddressOf sa.m_form.sendBurst)
            sa.m_form.tcpOut.AttachThread()
            Me.Invoke(sendSub, s)
        Next
    End Sub

    ''' <summary>
    ''' The zero-based row and the one-based monologue line go to each stream as integers.
    ''' </summary>
    Private Sub sendManualMonologueLineToStreams(ithBurst As Integer, jthLine As Integer)
        Dim sIthBurst As String
        sIthBurst = ithBurst.ToString
        For Each sa As showFormClass In lbStreams.Items
            sa.m_form.tcpOut.AttachThread()
            Me.Invoke(New subWith2IntsDelegate(AddressOf sa.m_form.sendMonologueLine), ithBurst, jthLine)
        Next
    End Sub

    ''' <summary>
    ''' Each stream receives the zero-based burst row as a string.
    ''' </summary>
    Private Sub sendManualIthBurstToStreams(ByVal i As Integer)
        Dim sIthBurst As String
        sIthBurst = i.ToString
        For Each sa As showFormClass In lbStreams.Items
            sendSub = New subWithStringDelegate(AddressOf sa.m_form.sendIthBurstPublic)
            sa.m_form.tcpOut.AttachThread()
            Me.Invoke(sendSub, sIthBurst)
        Next
    End Sub
    ''' <summary>
    ''' Only the stream found with "dvs" receives the text; if none is listed, nothing is sent.
    ''' </summary>
    Private Sub sendRandomTextToStream(s)
        Dim string_s As String = s

        Dim loc = findStreamIndexFromLang("dvs")
        If loc = -1 Then Exit Sub
        Dim sa As showFormClass = lbStreams.Items(loc)
        sendSub = New subWithStringDelegate(AddressOf sa.m_form.sendRandomTextPublic)
        sa.m_form.tcpOut.AttachThread()
        Me.Invoke(sendSub, string_s)
    End Sub
    ''' <summary>
    ''' Takes a zero-based row, while bursts are one-based, so i=4 sets m_iCurBurst to 5. A
    ''' monologue burst restarts iMonologueLine at 1, so the next manual send begins with its first
    ''' line.
    ''' </summary>
    Public Sub positionAllStreamsAtCurrent(ByVal i As Integer)
        Dim ii As String
        ii = i.ToString
        myBursts.m_iCurBurst = i + 1
        If myBursts.getIthBurst(myBursts.m_iCurBurst).captionStyle = CCSTYLETYPE.MONOLOGUE Then
            bInMonologue = True
            iMonologueLine = 1
        Else
            bInMonologue = False
        End If
        For Each sa As showFormClass In lbStreams.Items
            sendSub = New subWithStringDelegate(AddressOf sa.m_form.gotoIth)
            sa.m_form.tcpOut.AttachThread()
            Me.Invoke(sendSub, ii)
        Next
    End Sub


    ''' <summary>
    ''' Disabling the timer first makes this startup work run once. Names in filesToOpen with no
    ''' backslash are joined to the current directory, so "show.xml" becomes that directory plus
    ''' "\show.xml". Passing Nothing lets each file's own offset word be parsed.
    ''' </summary>
    Private Sub timerAutoStart_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerAutoStart.Tick
        Dim sele As Object
        timerAutoStart.Enabled = False

        checkReg()

        If b_StartupBarker Then
            UIthisCaption(s_StartupBarker)
        End If

        For Each sele In filesToOpen
            If InStr(sele, "\") = 0 Then
                sele = Directory.GetCurrentDirectory + "\" + sele
            End If
            addStream(False, sele, Nothing)
            wait(0.5)
        Next
        If bZoomMode Then
            chkZoomMode.Checked = True
            zoomUIsetup(bZoomMode)
        End If
        Me.Activate()
        dgvGuideTrack.Focus()

    End Sub


    Private Sub lbStreams_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbStreams.SelectedIndexChanged

    End Sub

    Private Sub SendCaptionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SendCaptionToolStripMenuItem.Click
        doSendCurrentCaption()
    End Sub

    ''' <summary>
    ''' Manual sends require time source 1, shown as "Manual", and at least one loaded burst.
    ''' </summary>
    Public Sub doSendCurrentCaption()
        If g_iTimeSource <> 1 Then
            doStatus("Manual timing only available when ""Manual"" is the selected timecode type")
            Exit Sub
        End If
        If myBursts.Count = 0 Then
            doStatus("Nothing to send, no script file loaded. ")
            Exit Sub
        End If
        sendCurrentCaption()
    End Sub

    Private Sub sendCurrentCaption()
        Dim i, laidx As Integer
        Dim msg As String
        Dim mb As Burst
        Dim tsp As TimeSpan

        ' lRapidity holds the milliseconds since the previous send, capped at 1000: sends 350 ms
        ' apart give 350, and sends 2.5 s apart give 1000.
        timeOfThisSend = DateTime.Now
        tsp = timeOfThisSend - timeOfLastSend
        If tsp.TotalSeconds < 1 Then
            lRapidity = CLng(tsp.TotalMilliseconds)
        Else
            lRapidity = 1000 ' more than a second
        End If
        timeOfLastSend = timeOfThisSend

        ' The burst comes from the grid's current row, not from m_iCurBurst; row 0 maps to burst
        ' 1.
        laidx = dgv.CurrentRow.Index
        i = myBursts.m_iCurBurst - 1


        mb = myBursts.getIthBurst(laidx + 1)

        msg = mb.burstHtml
        msg = dgv.CurrentCell.Value?.ToString()

        bInMonologue = True
        If mb.captionStyle = CCSTYLETYPE.MONOLOGUE Then
            bInMonologue = True
        Else
            bInMonologue = False
        End If
        If Not bInMonologue Then
            ' Update Zoom Mode Window
            If bZoomMode And Not IsNothing(g_zoomForm) Then
                g_zoomForm.sendZoomBurst(laidx)
            End If
            ' A non-monologue burst goes out whole to the zoom window, the streams, this UI and
            ' the RWC, and then the row advances.
            sendManualIthBurstToStreams(laidx)
            UIthisCaption(mb.burstPlainText)
            ' The DataWall takes its rows at <br>; the caption's lines are joined with line feeds.
            sendManualBurstToRWC(mb.burstPlainText.Replace(vbLf, "<br>"))

            'Update dgv.
            If bDemoMode Then
                ' In demo mode the row wraps inside the one-based preshow range. With start 3 and
                ' end 6, rows 2 through 5 cycle: row 5 goes back to row 2.
                If laidx + 1 <= preshowIndexEnd - 1 Then
                    laidx += 1
                Else
                    laidx = preshowIndexStart - 1
                End If
            Else
                ' Outside demo mode the row stops at the last row instead of wrapping.
                If laidx >= dgv.Rows.Count() - 1 Then
                    laidx = dgv.Rows.Count() - 1
                Else
                    laidx += 1
                End If
            End If
            iMonologueLine = 1
            GoTo update_dgv

        Else
            ' We ARE 'in monologue'
            ' Update Zoom Mode Window
            If bZoomMode And Not IsNothing(g_zoomForm) Then
                g_zoomForm.sendZoomMonologueLine(laidx, iMonologueLine)
            End If
            ' A monologue sends only its current line; clines is read from 1 to Count. A
            ' three-line monologue takes three sends, and the third one advances the row and
            ' resets the line to 1.
            sendManualMonologueLineToStreams(laidx, iMonologueLine)
            UIthisCaption(mb.clines(iMonologueLine).ToString)
            sendManualBurstToRWC(mb.clines(iMonologueLine).ToString)
            If iMonologueLine < mb.clines.Count Then
                iMonologueLine += 1
            Else
                If bDemoMode Then
                    If laidx + 1 <= preshowIndexEnd - 1 Then
                        laidx += 1
                    Else
                        laidx = preshowIndexStart - 1
                    End If
                Else
                    If laidx >= dgv.Rows.Count() - 1 Then
                        laidx = dgv.Rows.Count() - 1
                    Else
                        laidx += 1
                    End If
                End If
                iMonologueLine = 1
                GoTo update_dgv
            End If
        End If


' Both paths reach here; while a monologue still has lines left, laidx is unchanged, so the same
' row stays selected.
update_dgv:
        dgv_code.dgvSetSelection(laidx)

    End Sub

    Private Sub sendManualBurstToRWC(s As String)
        If bRwcAvailable Then
            ' The RWC receives text only when bRwcAvailable is set.
            showRandomMessage(s)
        End If
    End Sub

    Private Sub AddToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddToolStripMenuItem.Click
        doAddStream()
    End Sub

    ''' <summary>
    ''' Toggles the log window, and setLogMenuState then brings the menu check and text in line with
    ''' it.
    ''' </summary>
    Private Sub ShowLogToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowLogToolStripMenuItem.Click
        If frmEventLog.Visible = False Then
            frmEventLog.Show()
        Else
            frmEventLog.Hide()
        End If
        setLogMenuState()
    End Sub

    Public Sub setLogMenuState()
        If frmEventLog.Visible = True Then
            ShowLogToolStripMenuItem.Checked = True
            ShowLogToolStripMenuItem.Text = "Hide Log"
        Else
            ShowLogToolStripMenuItem.Checked = False
            ShowLogToolStripMenuItem.Text = "Show Log"
        End If
    End Sub

    Private Sub TimerDemo_Tick(sender As Object, e As EventArgs) Handles TimerDemo.Tick
        If bDemoMode Then
            ' Each tick sends one caption and then reloads the interval from demoDelay, so a
            ' changed delay applies from the next tick.
            doSendCurrentCaption()
            TimerDemo.Interval = demoDelay
        End If


    End Sub

    Private Sub DemoModeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DemoModeToolStripMenuItem.Click
        demoStartStop(Not bDemoMode)
    End Sub

    ''' <summary>
    ''' Starting needs grid rows. If the preshow bounds are unset (below 1), the user may accept the
    ''' whole file, which becomes the range 1 to Rows.Count. The selection then moves to the first
    ''' preshow row in zero-based terms. Stopping selects the row after the preshow end, so with end
    ''' 6 that is row 6, burst 7, and sets the monologue flag from that burst.
    ''' </summary>
    Private Sub demoStartStop(bOnOff As Boolean)
        Dim msg As String

        bDemoMode = bOnOff
        If bDemoMode Then
            'check to see if we have data loaded.
            If dgv.Rows.Count = 0 Then
                MessageBox.Show("No captions to cycle through", "No Caption for PreShow Mode")
                bDemoMode = False
                Exit Sub
            End If
            If preshowIndexStart < 1 Or preshowIndexEnd < 1 Then
                msg = "#PreShowStart and #PreShowEnd are not set for this file. Click OK to continue with the entire file (Demo Mode)..."
                Dim res As DialogResult = MessageBox.Show(msg, "Preshow Not Set", MessageBoxButtons.OKCancel)
                If res <> vbOK Then
                    bDemoMode = False
                    Exit Sub
                End If
                preshowIndexStart = 1
                preshowIndexEnd = dgvGuideTrack.Rows.Count
            End If
            lblPreshowLoop.Visible = True
            dgv_code.dgvSetSelection(preshowIndexStart - 1)
            TimerDemo.Enabled = True
            DemoModeToolStripMenuItem.Checked = True
        Else
            lblPreshowLoop.Visible = False
            TimerDemo.Enabled = False
            DemoModeToolStripMenuItem.Checked = False
            ' This runs only when a row exists after the preshow end.
            If preshowIndexEnd < dgvGuideTrack.Rows.Count Then
                If myBursts.getIthBurst(preshowIndexEnd + 1).captionStyle = CCSTYLETYPE.MONOLOGUE Then
                    bInMonologue = True
                Else
                    bInMonologue = False
                End If
                dgv_code.dgvSetSelection(preshowIndexEnd)
            End If
            iMonologueLine = 1
        End If
    End Sub

    Private Sub frmTimecode_Resize(sender As Object, e As EventArgs) Handles Me.Resize

    End Sub

    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        doEdit()
    End Sub

    ''' <summary>
    ''' Loads the guide script as UTF-8 into the editor, aligned to the main form, and numbers its
    ''' lines. It then searches the text for the first line of the burst selected in the grid and
    ''' scrolls to it.
    ''' </summary>
    Private Sub doEdit()
        Dim tosearch As String
        If IsNothing(g_sGuideScriptFilePath) Then
            MsgBox("No guide track open. Nothing to edit.")
            Exit Sub
        End If
        frmEditor.Owner = Me
        frmEditor.Show()
        frmEditor.Top = g_frmMain.Top
        frmEditor.Left = g_frmMain.Left
        frmEditor.Width = g_frmMain.Width

        Dim sfilename As String = g_sGuideScriptFilePath
        Dim r As StreamReader = New StreamReader(sfilename, System.Text.Encoding.UTF8)
        Dim everything As String = r.ReadToEnd()
        frmEditor.rtbFile.Font = New System.Drawing.Font("Courier New", 9)
        ' The editor holds line feeds only, as Windows' RichTextBox gives its text back.
        frmEditor.rtbFile.Text = everything.Replace(vbCrLf, vbLf)
        r.Close()

        frmEditor.addNumbers()
        ' The selected grid row is zero-based and the burst collection is one-based, hence the +1.
        Dim mb As Burst = myBursts.Item(dgvGuideTrack.SelectedRows(0).Index + 1)
        If mb.clines.Count > 0 Then
            tosearch = mb.clines(1)
            Dim i As Integer = InStr(frmEditor.rtbFile.Text, tosearch)
            If i > 0 Then
                frmEditor.rtbFile.SelectionStart = i
                frmEditor.rtbFile.ScrollToCaret()
            End If
        End If
    End Sub

    Private Sub RegistrationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RegistrationToolStripMenuItem.Click
        ' Holding Ctrl while choosing the menu item shows the unregister button.
        If My.Computer.Keyboard.CtrlKeyDown Then
            frmReg.btnUnregister.Visible = True
        Else
            frmReg.btnUnregister.Visible = False
        End If
        doRegistration()
    End Sub

    ''' <summary>
    ''' Checks the stored username and license through cReg. When the check passes, the values cReg
    ''' holds are saved back to settings; if bDeactivating is set, it is cleared instead and nothing
    ''' is saved.
    ''' </summary>
    Private Sub doRegistration()
        Dim suser As String = My.Settings.username
        Dim slicense As String = My.Settings.license

        Dim _creg As New cReg(suser, slicense)

        If _creg.checkRegistration(suser, slicense, True) Then
            If bDeactivating Then
                bDeactivating = False
                Exit Sub
            End If
            ' save creg to settings
            My.Settings.username = _creg.username
            My.Settings.license = _creg.license
            My.Settings.Save()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same path as the Send Caption menu item.
    ''' </summary>
    Private Sub btnSendCurrent_Click(sender As Object, e As EventArgs)
        doSendCurrentCaption()
    End Sub

    Private Sub MOUSEMODEToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MOUSEMODEToolStripMenuItem.Click
        doMouseMode()
    End Sub

End Class
