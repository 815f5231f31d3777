' Loads a plain-text caption script into a burst collection and sends its bursts over a
' SocketWrench TCP client as `<line>` elements, each one HTML-encoded and then UTF-8 encoded.
' Bursts go out in two ways: startTimeLoop sends one when the timecode passes the pending burst's
' time, and the public send methods let other forms push a chosen burst, line or free text.
' Timecodes are fixed-width "hh:mm:ss:ff" strings handled by SubtractTC, AddTC, GetFmTC and
' PutToTC at g_nFileFPS frames per second. The OnConnect handler logs in, sends setup commands and
' only then sets bConnectedOut; disconnects clear it. Timers handle auto-reconnect, log draining
' and deck status. Option Compare Text makes the string =, Select Case and StrComp comparisons in
' this class case-insensitive.
Option Compare Text
Imports SocketTools
Imports System.IO
Imports System.Threading
Imports System.Net
Public Class frmThread
    Private m_od As PublicVars.OUTPUT_DEVICE_TYPE
    Private filePath As String = ""
    Private file As String
    Private theOffset As FileOffsetClass = Nothing
    ''' <summary>
    ''' Queue between doLog, which appends entries, and timerInQueue_Tick, which drains them into
    ''' rtbLog. Load creates it, so nothing may call doLog before Load has run.
    ''' </summary>
    Private inQ As qdq
    Private iInQbufferSize As Integer = 1000
    Private sQdelimiter As String = vbCrLf
    ''' <summary>
    ''' Burst number from the previous monologue call to sendMonologueLine. That method uses it to
    ''' tell a further line of the same burst from the first line of a new one.
    ''' </summary>
    Private lastBurstNum As Integer
    ''' <summary>
    ''' When true, both disconnect paths turn on timerAutoReconnectOut, so the connection is
    ''' retried. closeFormFromOutsideThread clears it before disconnecting, so a close does not
    ''' start a reconnect.
    ''' </summary>
    Public bAutoReconnect As Boolean = True
    ''' <summary>
    ''' The language and src members are filled by setMeetingInfo, and makeLoginString reads
    ''' language into the login element.
    ''' </summary>
    Private thisChannel As New c_Channel("", "", "", "", PublicVars.CCSTYLETYPE.NONE)
    ' store these as local vars so as not to trigger the auto start up of the ad goodies manager
    Private local_captionStyle As CCSTYLETYPE = PublicVars.captionStyle
    ''' <summary>
    ''' Sent as the login type. OnConnect compares it with "caption", "description.audio" and
    ''' "description.text" to choose the startup barker. Load replaces it from the script's config
    ''' and subtype.
    ''' </summary>
    Private local_channelType As String = "caption"
    Private local_channelSource As String = ""
    Private local_channelLangXml As String = ""
    Private local_channelADpreshowTrigger = ""

    ''' <summary>
    ''' Values run from 0 to 4. sendMonologueLine and setupCurNextChrome test for ROLLUP.
    ''' </summary>
    Private Enum CCSTYLETYPE
        NONE
        POPON
        ROLLUP
        PAINTON
        ''' <summary>
        ''' BLOCKROLL is the largest value; the style button wraps from it back to NONE.
        ''' </summary>
        BLOCKROLL
    End Enum
    ' output stuff
    Private sTcpOut As String = ""
    Private iTcpPortOut As Long = 5002
    ''' <summary>
    ''' Checked by sendIthBurstPublic and sendMonologueLine, which do nothing while it is false.
    ''' OnConnect sets it only after the login and setup messages, so those two methods ignore calls
    ''' made during the login sequence.
    ''' </summary>
    Private bConnectedOut As Boolean = False
    Private SOCKETWRENCH_RUNTIME_KEY As String = "YOUR_SOCKETWRENCH_RUNTIME_KEY"
    Public WithEvents tcpOut As New SocketTools.SocketWrench
    '   meeting related vars 
    Private sMeetingID As String = "UnKnownStream"
    Private sMeetingName As String = "UnKnown Stream"
    Private bMeetingPrivate As Boolean = False
    Private theBursts As New BurstCollection
    Private someBurst As Burst
    ''' <summary>
    ''' Loop flag for startTimeLoop. The Start/Stop button toggles it, and exitGracefully and a
    ''' thread abort clear it.
    ''' </summary>
    Private bGo As Boolean = False
    Private m_sTimeNow As String
    Private m_sTimePrev As String
    ''' <summary>
    ''' Starts above any real clock value, so the first loop pass sees now &lt; prev, is classed as
    ''' a backwards step (iTS = 1) and just records the time.
    ''' </summary>
    Private m_sTimeTimerPrev As String = "24:00:00:00"
    Private m_sTimeTimerNow As String

    ''' <summary>
    ''' HTML of the burst waiting to be sent. findSpot fills it, and the loop hands it to
    ''' NextBurstHtml after each send.
    ''' </summary>
    Private g_sPendingData As String = ""

    Private g_bPaused As Boolean
    Private g_bStop As Boolean
    Private g_bRanOffTheEnd As Boolean

    Private enc1252 As System.Text.Encoding = System.Text.Encoding.GetEncoding(1252)
    ''' <summary>
    ''' Used for every outgoing byte conversion and for decoding data read from the socket.
    ''' </summary>
    Private encUtf8 As System.Text.Encoding = New System.Text.UTF8Encoding
    Private thisFileEncoding As System.Text.Encoding
    ''' <summary>
    ''' Field initialisers run in declaration order, so theBursts already exists here and both names
    ''' refer to the same collection.
    ''' </summary>
    Dim myBursts As BurstCollection = theBursts
    ''' <summary>
    ''' Frames per second used for the frame borrow and carry in SubtractTC and AddTC and for
    ''' TCToFrames.
    ''' </summary>
    Dim g_nFileFPS As Integer = 30
    Dim g_szPrevGoodTime As String = "24:00:00:00"
    Dim g_szPrevBadTime As String = "24:00:00:00"
    Dim bReverse As Boolean = True
    Dim g_sFirstTime As String = "00:00:00:00"
    Dim g_sLastTime As String = "24:00:00:00"
    Dim g_sRunningTime As String = "00:00:00:00"
    ''' <summary>
    ''' Time of the next burst to send. The loop fires that burst once the clock is strictly later
    ''' than this, and compensateForBuildup may push it later.
    ''' </summary>
    Dim g_sPendingTime As String = "00:00:00:00"
    Dim g_sPendingTimeOff As String = "00:00:00:00"
    Dim g_sOffset As String = "00:00:00:00"
    Dim g_sTimeNow As String = "00:00:00:00"
    Dim g_sTimeNowEffective As String = "00:00:00:00"
    Dim g_nBadTimeConfidence As Integer = 0

    ''' <summary>
    ''' Chooses how findSpot extracts the pending data, and whether compensateForBuildup adjusts the
    ''' pending time (only for TDS_LINE_21).
    ''' </summary>
    Dim g_inputFileType As PublicVars.fileType = PublicVars.fileType.TT
    Dim g_sOffsetExternal As String = "00:00:00:00"
    Dim g_offsetType As PublicVars.offsetType = PublicVars.offsetType.EARLIER
    Dim g_bSyncNeeded As Boolean = True
    Private streamOffset As New FileOffsetClass
    Private Const STATUS_STOPPED As Integer = 0
    Private Const STATUS_REWINDING As Integer = 1
    Private Const STATUS_PLAYING As Integer = 2
    Private Const STATUS_FASTFORWARDING As Integer = 3

    Private Enum timecodeType
        System = 0
        Adrienne = 1
    End Enum
    ''' <summary>
    ''' Copied from frmTimecode.sDeckStatus by timerGetMainDeckStatus. Any value other than "PLAY"
    ''' (matched without regard to case) counts as stopped in the loop.
    ''' </summary>
    Private sLocalDeckStatus As String
    Private timeSource As timecodeType = timecodeType.System
    Private iNotPlayingCount As Integer = 0
    Private Const NOT_PLAYING_THRESHOLD As Integer = 5
    '
    '  BEGIN output functions
    '
    Private Sub startTimeLoop()
        ' Starts true so that the first normal step seeks to the burst matching the clock. It is
        ' set back to true after any clock jump or wrap.
        Dim bFindSpot As Boolean = True
        Dim l_time As String

        Dim sNow As String = ""
        Dim sThen As String = ""
        Dim sDiff As String

        Dim bHaveSentAudioTriggerStop As Boolean = False
        Dim s_mainStatus As String = ""
        Dim sOut As String = ""

        doDebug("startTimeLoop: enter")
        ' Deck status is only polled for scripts with audio triggers, because the loop reads it
        ' only then.
        If myBursts.AreAudioTriggers Then
            timerGetMainDeckStatus.Enabled = True
        End If
        ' The seek before the loop primes the pending time and data, so the first comparison has a
        ' target.
        m_sTimeNow = getTimeNow()
        g_sTimeNowEffective = m_sTimeNow
        g_sTimeNow = m_sTimeNow
        l_time = g_sTimeNowEffective
        findSpot(l_time)
        ' Runs on the calling thread and pumps messages through DoEvents. If Stop is clicked
        ' during the loop, toggleTimecodeTightLoop clears bGo and calls this method again. That
        ' nested call skips its own While and returns, and then this loop ends.
        While bGo
            Try
                m_sTimeNow = getTimeNow()

                If myBursts.AreAudioTriggers Then
                    s_mainStatus = sLocalDeckStatus
                    Select Case s_mainStatus
                        Case "PLAY"
                            bHaveSentAudioTriggerStop = False
                        Case Else
                            ' The stop trigger is sent once per change away from PLAY. It is armed
                            ' again when the status returns to PLAY.
                            If Not bHaveSentAudioTriggerStop Then
                                bHaveSentAudioTriggerStop = True
                                doMessage("Trigger stop audio")
                                sendBurst("<br /><br />")
                            End If
                    End Select
                End If

                '   do the local host time loop stuff
                '   check for delta time  out of range or <1 second/
                sThen = m_sTimeTimerPrev
                sNow = m_sTimeNow

                Dim iTS As Integer
                ' Classifies the clock step. iTS 1 means the clock went backwards (or this is the
                ' first pass), 2 means a step of at most one second, and 3 means a jump. For
                ' example, prev 01:00:00:00 and now 01:00:05:00 give a diff of 00:00:05:00, which
                ' is above 00:00:01:00, so iTS is 3. Plain StrComp works because both strings are
                ' zero-padded and the same width.
                If StrComp(sNow, sThen) < 0 Then
                    iTS = 1
                    m_sTimeTimerPrev = sNow
                Else
                    ' The 11-character filler gives PutToTC existing positions to overwrite.
                    sDiff = "--:--:--:--"
                    SubtractTC(sDiff, sNow, sThen)
                    If StrComp(sDiff, "00:00:01:00") > 0 Then
                        iTS = 3
                    Else
                        iTS = 2
                    End If
                    m_sTimeTimerPrev = sNow
                End If

                ' end of time loop stuff

                g_sTimeNow = m_sTimeNow
                g_sTimeNowEffective = g_sTimeNow
                l_time = g_sTimeNowEffective

                ' At the end of the script with repeat on, the offset is recomputed (only for the
                ' system time source with a file path). The next normal step then seeks again, so
                ' playback resumes from the burst matching the clock.
                If (myBursts.Count() > 0) And (myBursts.m_iCurBurst = myBursts.Count()) AndAlso PublicVars.bRepeat Then
                    ' need to recompute offset if loop back
                    If PublicVars.g_iTimeSource = PublicVars.TIME_SOURCE_SYSTEM Then
                        If Len(PublicVars.g_sFilePath) > 0 Then
                            computeOffset()
                        End If
                    End If
                    bFindSpot = True
                End If

                ' Bursts are only sent on normal steps. After a jump or a backwards step, the next
                ' normal step seeks again instead of sending everything in between.
                If iTS = 2 Then
                    If bFindSpot Then
                        If findSpot(l_time) Then
                            lblPendingNum.Text = "Next: " & CStr(myBursts.m_iCurBurst + 1)
                            lblPendingNum.Refresh()
                            sOut = g_sPendingData.Replace("<br />", vbCrLf)
                            rtbNextBurst.Text = sOut
                            rtbNextBurst.Refresh()


                        End If
                        bFindSpot = False
                    End If


                    ' A strict comparison, so a burst at 01:00:10:00 goes out on the first tick
                    ' later than that time, not on an equal one.
                    If strCompTime(l_time, g_sPendingTime) > 0 Then
                        ' Attaches the socket to the current thread before this thread writes to
                        ' it.
                        tcpOut.AttachThread()
                        ' The leading break makes each timed burst begin on a new line at the
                        ' receiver.
                        sendBurst("<br />" & g_sPendingData)

                        sOut = g_sPendingData.Replace("<br />", vbCrLf)
                        rtbCurrentText.Text = sOut
                        rtbCurrentText.Refresh()
                        Dim oneBurst As Burst

                        ' After the send, the collection moves on, and the pending time and data
                        ' passed here become the next comparison target. The Next preview is then
                        ' refreshed from CurrentBurst.
                        myBursts.NextBurstHtml(g_sPendingTime, g_sPendingData)
                        oneBurst = myBursts.CurrentBurst
                        lblPendingNum.Text = "Next: " & CStr(myBursts.m_iCurBurst + 1)
                        lblPendingNum.Refresh()
                        rtbNextBurst.Refresh()
                        rtbNextBurst.Text = oneBurst.burstPlainText
                        rtbNextBurst.Refresh()
                    End If
                Else
                    ' Any tick that is not a normal step makes the next normal step seek again.
                    bFindSpot = True
                    Select Case myBursts.AreAudioTriggers
                        Case True
                            ' if audio, don't output until go result transition from 
                    End Select
                End If
                ' Lets the form repaint and handle button clicks and timers between iterations.
                Application.DoEvents()
            Catch ex3 As ThreadAbortException
                bGo = False
                doDisconnectOut()
                tcpOut.Uninitialize()
                Thread.ResetAbort()
            Catch ex As Exception
                doMessage("startTimeLoop: ex=[" & ex.Message & "]")
            End Try
        End While
    End Sub


    Public Sub closeFormFromOutsideThread()
        ' Cleared first so the disconnect below does not turn on the reconnect timer.
        bAutoReconnect = False
        tcpOut.Disconnect()
        ' Under Mono, Close from another thread only posts the close and returns; Invoke waits for
        ' it, as Close does on Windows, so closes from the main window do not overlap.
        Me.Invoke(New MethodInvoker(AddressOf Me.Close))
    End Sub

    Private Sub doDebug(ByVal s As String)
        System.Console.WriteLine(s)
    End Sub
    Private Sub doStatus(ByVal s As String)
        sbStatus.Text = s
    End Sub
    Private Sub doMessage(ByVal s As String)
        sbMessage.Text = s
        StatusStrip1.Refresh()
        ' The timer clears the message on its next tick.
        timerClearMessage.Enabled = True
    End Sub
    ''' <summary>
    ''' For TIME_SOURCE_SYSTEM the offset is (first burst time − 2 s) − now. Example: a first
    ''' burst at 01:00:10:00 with now at 00:59:00:00 gives 01:00:08:00 − 00:59:00:00 =
    ''' "00:01:08:00". If now is later, the result wraps through 24 hours. Other time sources leave
    ''' g_sOffset untouched.
    ''' </summary>
    Public Sub computeOffset()


        If PublicVars.g_iTimeSource = PublicVars.TIME_SOURCE_SYSTEM Then
            Dim sFirstTime As String = "00:00:00:00"
            g_sOffset = "00:00:00:00"
            ' sFirstTime is pre-filled to 11 characters because SubtractTC writes into it by
            ' position.
            SubtractTC(sFirstTime, Me.myBursts.FirstTime, "00:00:02:00")
            g_sTimeNow = getTimeNow()
            SubtractTC(g_sOffset, sFirstTime, g_sTimeNow)

        Else
            ' do nothing. offset computed in real time

        End If
    End Sub

    ''' <summary>
    ''' Returns the same fixed test document whatever s holds; s is not read.
    ''' </summary>
    Private Function makeHtmlDoc(ByVal s As String)
        Dim sOut As String

        sOut = ""
        sOut = sOut & "<html>"
        sOut = sOut & "<head>"
        sOut = sOut & "<style type=""text/css"" >"
        sOut = sOut & ".red {color:red; }"
        sOut = sOut & "</style>"
        sOut = sOut & "</head>"
        sOut = sOut & "<body>"
        sOut = sOut & "The word<br /><span class='red'>red</span> is red"
        sOut = sOut & "</body>"
        sOut = sOut & "</html>"

        Return sOut
    End Function

    ''' <summary>
    ''' Normalises line breaks to "&lt;br /&gt;", URL-encodes the whole text (so spaces become "+"
    ''' and "&lt;" becomes "%3C"), converts it to UTF-8 and writes the raw bytes. Empty input sends
    ''' a single break. Write errors are swallowed. GetBytes runs before the Try, so text whose
    ''' UTF-8 form is longer than the 4097-byte buffer throws to the caller.
    ''' </summary>
    Public Sub sendBurst(ByVal s As String)
        '
        Dim sEncoded As String = s

        Dim outBuff(4096) As Byte
        Dim aStops() As String = {"br /"}
        Dim iOutLen As Integer
        'now send to client
        If sEncoded.Length = 0 Then
            sEncoded = "<br />"
        End If
        ' The order matters: both "<br>" spellings become "<br />" before CRLF is replaced. For
        ' example, "a<br>b" + CRLF + "c" ends as "a<br />b<br />c".
        sEncoded = sEncoded.Replace("<br>", "<br />")   ' this screws up the next step.  repair it
        sEncoded = sEncoded.Replace("<br/>", "<br />")
        sEncoded = sEncoded.Replace(vbCrLf, "<br />")
        sEncoded = WebUtility.UrlEncode(sEncoded)   ' added 20130220
        iOutLen = encUtf8.GetBytes(sEncoded, 0, sEncoded.Length, outBuff, 0)
        Try
            Me.tcpOut.WriteStream(outBuff, iOutLen)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Wraps free text in a `&lt;line&gt;` element whose attributes come from the global PublicVars
    ''' defaults. An istyle of 0 keeps the current style, and any other value replaces
    ''' local_captionStyle for later sends too. The body is HTML-encoded, so markup such as "&lt;br
    ''' /&gt;" travels as "&amp;lt;br /&amp;gt;". A failed write shows LastErrorString in the status
    ''' bar. The current preview shows the original text with breaks turned back into CRLF.
    ''' </summary>
    Public Sub sendBurstPublic(ByVal s As String, Optional ByVal istyle As Integer = 0,
                               Optional ByVal bgimage As String = "",
                               Optional ByVal imageDir As String = "",
                               Optional ByVal bBoxOff As Boolean = False
                               )
        Dim sEncoded As String = s
        Dim ssrc As String = s
        Dim outBuff(4096) As Byte
        Dim aStops() As String = {"br /"}
        If sEncoded.Length = 0 Then
            sEncoded = "<br />"
        End If
        If istyle <> 0 Then
            Me.local_captionStyle = istyle
        End If

        sEncoded = sEncoded.Replace("<br>", "<br />")   ' this screws up the next step.  repair it
        sEncoded = sEncoded.Replace("<br/>", "<br />")
        sEncoded = sEncoded.Replace(vbCrLf, "<br />")
        sEncoded = PublicVars.etoiMagicChars(sEncoded)
        sEncoded = WebUtility.HtmlEncode(sEncoded)   ' added 20130220 && 20140414
        Dim ss As String
        ss = "<line captionStyle=""" + PublicVars.itoeCaptionStyle(Me.local_captionStyle) + """"
        ' The image attributes are added only when bgimage is not blank; imageDir is sent only
        ' alongside it.
        ss = ss + IIf((bgimage.Trim.Length > 0), " imageDir=""" + imageDir + """ bgImage=""" + bgimage + """", "")
        ss = ss + IIf(bBoxOff, " boxOff=""true""", "")
        ss = ss + " uiBoxMobile=""" + PublicVars.makeBoxAttribute("default", "mobile") + """"
        ss = ss + " uiBoxHybrid=""" + PublicVars.makeBoxAttribute("default", "hybrid") + """"
        ss = ss + " uiBoxProjector=""" + PublicVars.makeBoxAttribute("default", "projector") + """"

        ss = ss + " fontSizeHybrid=""" + PublicVars.g_iFontSizeValHybrid.ToString + PublicVars.g_sFontSizeUnitHybrid + """"

        ss = ss + " fontSizeMobile=""" + PublicVars.g_iFontSizeValMobile.ToString + PublicVars.g_sFontSizeUnitMobile + """"
        ss = ss + " fontSizeProjector=""" + PublicVars.g_iFontSizeValProjector.ToString + PublicVars.g_sFontSizeUnitProjector + """"

        ss = ss + " fontFamilyHybrid=""" + PublicVars.g_sFontFamilyHybrid + """"
        ss = ss + " fontFamilyMobile=""" + PublicVars.g_sFontFamilyMobile + """"
        ss = ss + " fontFamilyProjector=""" + PublicVars.g_sFontFamilyProjector + """"
        ss = ss + " color=""" + PublicVars.makeColorAttribute("default") + """"
        ss = ss + " bgcolor=""" + PublicVars.makeBgColorAttribute("default") + """"
        ss = ss + " textAlign=""" + PublicVars.makeTextAlignAttribute("default", Me.local_captionStyle) + """"
        ss = ss + " blockAlign=""" + PublicVars.makeBlockAlignAttribute("default", Me.local_captionStyle) + """"
        ss = ss + ">" & sEncoded & "</line>"
        Dim iOutLen As Integer
        ' GetBytes is outside the Try, so an element longer than 4097 bytes in UTF-8 throws to the
        ' caller.
        iOutLen = encUtf8.GetBytes(ss, 0, ss.Length, outBuff, 0)
        Try
            If Not Me.tcpOut.WriteStream(outBuff, iOutLen) Then
                Me.doStatus("lastErrorString=[" + Me.tcpOut.LastErrorString + "]")
            End If
            ssrc = ssrc.Replace("<br />", vbCrLf)
            ssrc = ssrc.Replace("<br/>", vbCrLf)
            ssrc = ssrc.Replace("<br>", vbCrLf)

            Me.rtbCurrentText.Text = ssrc
            rtbCurrentText.Refresh()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Sends with istyle 0, so the current caption style is kept.
    ''' </summary>
    Public Sub sendRandomTextPublic(ByVal s As String)
        sendBurstPublic(s)
    End Sub
    ''' <summary>
    ''' s_ith is a 0-based burst index as text. It is clamped to the last burst and passed to
    ''' SomeBurst as a 1-based number. For example, with 10 bursts, "12" becomes index 9 and
    ''' SomeBurst(10). CDbl runs first, so text that is not a number throws.
    ''' </summary>
    Public Sub sendIthBurstPublic(ByVal s_ith As String)
        '
        Dim iBurstNum As Integer
        Dim l_burst As Burst = Nothing
        Dim sEncoded As String = ""
        Dim ssrc As String = ""
        Dim outBuff(4096) As Byte
        Dim iOutLen As Integer

        Dim sTC As String = ""
        Dim sBurst As String = ""
        Dim sBgImage As String = ""
        Dim sImageDir As String = ""
        Dim bBoxOff As Boolean = False

        Dim langXml As String = ""

        Me.rtbCurrentText.BackColor = PublicVars.g_bgcolor
        Me.rtbCurrentText.ForeColor = PublicVars.g_fgcolor

        If bConnectedOut Then
            If CDbl(s_ith) > myBursts.Count() - 1 Then


                iBurstNum = myBursts.Count() - 1
            Else
                iBurstNum = Val(s_ith)
            End If
            myBursts.SomeBurst(iBurstNum + 1, sTC, sBurst)

            l_burst = myBursts.CurrentBurst
            langXml = myBursts.LanguageXml

            sEncoded = l_burst.burstHtml()
            ' Colours the burst and adds dir=rtl for the languages he, yi, ar and ur, compared
            ' without regard to case.
            sEncoded = "<span style='color:" + PublicVars.makeColorAttribute(l_burst.color) + ";'" + IIf(langXml = "he" Or langXml = "yi" Or langXml = "ar" Or langXml = "ur", " dir=rtl", "") + ">" + sEncoded + "</span>"
            If l_burst.preformat Then
                sEncoded = "<pre style='margin:0px; white-space:pre-wrap; font-size:" & l_burst.fontSize & ";'>" & sEncoded & "</pre>"

            End If
            ssrc = sEncoded
            Dim sOut As String = l_burst.burstPlainText
            sBgImage = l_burst.bgImage
            sImageDir = l_burst.imageDir
            bBoxOff = l_burst.boxOff
            ' The burst's own style replaces local_captionStyle, and the replacement lasts beyond
            ' this call.
            local_captionStyle = l_burst.captionStyle
            sEncoded = sEncoded.Replace("<br>", "<br />")   ' this screws up the next step.  repair it
            sEncoded = sEncoded.Replace("<br/>", "<br />")
            sEncoded = sEncoded.Replace(vbCrLf, "<br />")
            sEncoded = PublicVars.etoiMagicChars(sEncoded)

            ' In BLOCKROLL, each burst that is neither the "<blank>" marker nor a continuation
            ' gets a leading break, so it starts on its own line.
            If (Me.local_captionStyle = CCSTYLETYPE.BLOCKROLL) And (l_burst.burstHtml.Trim <> "<blank>") And Not l_burst.isContinuation Then
                sEncoded = "<br />" + sEncoded
            End If
            ' Every "%" is sent as "%25", and this happens before HtmlEncode, which leaves "%"
            ' alone.
            sEncoded = sEncoded.Replace("%", "%25")
            sEncoded = WebUtility.HtmlEncode(sEncoded)   ' added 20130220
            ' ROLLUP bursts carry per-burst font sizes and a left-aligned inline-block wrapper.
            ' The other styles carry rollupSpeed, rollupType (the burst's line count), rollupBase
            ' 15, the global font sizes and the script's fontSizeScript.
            If Me.local_captionStyle = CCSTYLETYPE.ROLLUP Then
                sEncoded = "<line captionStyle=""" + PublicVars.itoeCaptionStyle(Me.local_captionStyle) + """" +
                    IIf((sBgImage.Length > 0), " imageDir= """ + sImageDir + """ bgImage=""" + sBgImage + """", "") +
                    IIf(bBoxOff, " boxOff=""true""", "") +
                    " uiBoxMobile=""" + PublicVars.makeBoxAttribute(l_burst.boxTLHW, "mobile") + """" +
                    " uiBoxHybrid=""" + PublicVars.makeBoxAttribute(l_burst.boxTLHW, "hybrid") + """" +
                    " uiBoxProjector=""" + PublicVars.makeBoxAttribute(l_burst.boxTLHW, "projector") + """" +
                    " fontSizeHybrid=""" + PublicVars.makeFontSizeAttribute(l_burst.fontSize, "hybrid") + """" +
                    " fontSizeMobile=""" + PublicVars.makeFontSizeAttribute(l_burst.fontSize, "mobile") + """" +
                    " fontSizeProjector=""" + PublicVars.makeFontSizeAttribute(l_burst.fontSize, "projector") + """" +
                    " fontFamilyHybrid=""" + PublicVars.g_sFontFamilyHybrid + """" +
                    " fontFamilyMobile=""" + PublicVars.g_sFontFamilyMobile + """" +
                    " fontFamilyProjector=""" + PublicVars.g_sFontFamilyProjector + """" +
                    " color=""" + PublicVars.makeColorAttribute(l_burst.color) + """" +
                    " bgcolor=""" + PublicVars.makeBgColorAttribute(l_burst.bgcolor) + """" +
                    " textAlign=""" + PublicVars.makeTextAlignAttribute(l_burst.textALign, Me.local_captionStyle) + """" +
                    " blockAlign=""" + PublicVars.makeBlockAlignAttribute(l_burst.blockALign, Me.local_captionStyle) + """" +
                    ">" + "<br/>" + "<span style='display:inline-block; text-align:left;'>" + sEncoded + "</span></line>"
            Else
                sEncoded = "<line rollupSpeed=""" + PublicVars.lRapidity.ToString + """ rollupType=""" + l_burst.clines.Count.ToString + """ rollupBase=""15"" captionStyle=""" + PublicVars.itoeCaptionStyle(Me.local_captionStyle) + """" +
                    IIf((sBgImage.Length > 0), " imageDir= """ + sImageDir + """ bgImage=""" + sBgImage + """", "") +
                    IIf(bBoxOff, " boxOff=""true""", "") +
                    " uiBoxMobile=""" + PublicVars.makeBoxAttribute(l_burst.boxTLHW, "mobile") + """" +
                    " uiBoxHybrid=""" + PublicVars.makeBoxAttribute(l_burst.boxTLHW, "hybrid") + """" +
                    " uiBoxProjector=""" + PublicVars.makeBoxAttribute(l_burst.boxTLHW, "projector") + """" +
                    " fontSizeHybrid=""" + PublicVars.g_iFontSizeValHybrid.ToString + PublicVars.g_sFontSizeUnitHybrid + """" +
                    " fontSizeMobile=""" + PublicVars.g_iFontSizeValMobile.ToString + PublicVars.g_sFontSizeUnitMobile + """" +
                    " fontSizeProjector=""" + PublicVars.g_iFontSizeValProjector.ToString + PublicVars.g_sFontSizeUnitProjector + """" +
                    " fontSizeScript=""" + l_burst.fontSize + """" +
                    " fontFamilyHybrid=""" + PublicVars.g_sFontFamilyHybrid + """" +
                    " fontFamilyMobile=""" + PublicVars.g_sFontFamilyMobile + """" +
                    " fontFamilyProjector=""" + PublicVars.g_sFontFamilyProjector + """" +
                    " color=""" + PublicVars.makeColorAttribute(l_burst.color) + """" +
                    " bgcolor=""" + PublicVars.makeBgColorAttribute(l_burst.bgcolor) + """" +
                    " textAlign=""" + PublicVars.makeTextAlignAttribute(l_burst.textALign, Me.local_captionStyle) + """" +
                    " blockAlign=""" + PublicVars.makeBlockAlignAttribute(l_burst.blockALign, Me.local_captionStyle) + """" +
                    ">" + sEncoded + "</line>"
            End If


            ' Conversion happens before the Try, so an element longer than 4097 bytes in UTF-8
            ' throws to the caller.
            iOutLen = encUtf8.GetBytes(sEncoded, 0, sEncoded.Length, outBuff, 0)

            Try
                If Not Me.tcpOut.WriteStream(outBuff, iOutLen) Then
                    Me.doStatus("lastErrorString=[" + Me.tcpOut.LastErrorString + "]")
                End If

                Me.rtbCurrentText.Text = sOut
                Me.lblCurrentNum.Text = "Current: " & CStr(iBurstNum + 1)
                rtbCurrentText.Refresh()

                ' After the send, the collection advances. The Next preview reads Bursts at the
                ' new m_iCurBurst, and the label prints that same number.
                Me.myBursts.NextBurst(sTC, sBurst)
                iBurstNum = myBursts.m_iCurBurst
                l_burst = myBursts.Bursts(iBurstNum)
                sOut = l_burst.burstPlainText
                rtbNextBurst.Text = sOut
                Me.lblPendingNum.Text = "Next: " & CStr(iBurstNum)
                rtbNextBurst.Refresh()

            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Sends a server command element carrying PublicVars.privateDir as an attribute; the element
    ''' text is fixed. An exception is reported in a message box.
    ''' </summary>
    Public Sub sendPrivateDir()
        Dim outBuff(1024) As Byte
        Dim iOutLen As Integer

        Dim sOut As String

        sOut = "<line serverCommand=""true"" setPrivateDir=""" + PublicVars.privateDir + """>junk</line>"
        iOutLen = encUtf8.GetBytes(sOut, 0, sOut.Length, outBuff, 0)

        Try
            If Not Me.tcpOut.WriteStream(outBuff, iOutLen) Then
                Me.doStatus("lastErrorString=[" + Me.tcpOut.LastErrorString + "]")
            End If
        Catch ex As Exception
            MsgBox("frmThread: sendPrivateDir: caught exception")
        End Try
    End Sub

    ''' <summary>
    ''' The parameter is not read; the value sent and logged is PublicVars.sImageDir. doLog needs
    ''' inQ, which Load creates before it calls this.
    ''' </summary>
    Private Sub sendImageDir(ByVal s As String)
        Dim outBuff(1024) As Byte
        Dim iOutLen As Integer
        Dim sOut As String

        doStatus("sendIMageDir: ENTER simagedir=[" + PublicVars.sImageDir + "]")
        doLog("sendIMageDir: ENTER simagedir=[" + PublicVars.sImageDir + "]")

        sOut = "<line serverCommand=""true"" setImageDir=""" + PublicVars.sImageDir + """>junk</line>"
        iOutLen = encUtf8.GetBytes(sOut, 0, sOut.Length, outBuff, 0)

        Try
            If Not Me.tcpOut.WriteStream(outBuff, iOutLen) Then
                Me.doStatus("lastErrorString=[" + Me.tcpOut.LastErrorString + "]")
            End If
        Catch ex As Exception
            MsgBox("frmThread: sendIMageDir: caught exception")
        End Try
    End Sub

    ''' <summary>
    ''' The parameter is not read; the directory comes from PublicVars.sADsourceDir and is sent as a
    ''' server command element.
    ''' </summary>
    Private Sub sendADsourceDir(ByVal s As String)
        Dim outBuff(1024) As Byte
        Dim iOutLen As Integer
        Dim sOut As String

        doStatus("sendADsourceDir: ENTER sADsourceDir=[" + PublicVars.sADsourceDir + "]")
        doLog("sendADsourceDir: ENTER sADsourceDir=[" + PublicVars.sADsourceDir + "]")

        sOut = "<line serverCommand=""true"" setADsourceDir=""" + PublicVars.sADsourceDir + """>junk</line>"
        iOutLen = encUtf8.GetBytes(sOut, 0, sOut.Length, outBuff, 0)

        Try
            If Not Me.tcpOut.WriteStream(outBuff, iOutLen) Then
                Me.doStatus("lastErrorString=[" + Me.tcpOut.LastErrorString + "]")
            End If
        Catch ex As Exception
            MsgBox("frmThread: sendADsourceDir: caught exception")
        End Try
    End Sub
    ''' <summary>
    ''' The path and the file name are sent as separate attributes. They are joined with a backslash
    ''' only in the status and log text.
    ''' </summary>
    Private Sub sendLogoPath(ByVal s As String)
        Dim outBuff(1024) As Byte
        Dim iOutLen As Integer
        Dim sOut As String

        doStatus("sendLogoPath: fullpath=[" + PublicVars.sLogoPath + "\" + PublicVars.sLogoFile + "]")
        doLog("sendLogoPath:  fullpath=[" + PublicVars.sLogoPath + "\" + PublicVars.sLogoFile + "]")
        sOut = "<line serverCommand=""true"" setLogoPath=""" + PublicVars.sLogoPath + """ logoFile=""" + PublicVars.sLogoFile + """>junk</line>"
        iOutLen = encUtf8.GetBytes(sOut, 0, sOut.Length, outBuff, 0)

        Try
            If Not Me.tcpOut.WriteStream(outBuff, iOutLen) Then
                Me.doStatus("lastErrorString=[" + Me.tcpOut.LastErrorString + "]")
            End If
        Catch ex As Exception
            MsgBox("frmThread: sendLogoPath: caught exception")
        End Try
    End Sub

    ''' <summary>
    ''' HtmlEncode turns "&amp;nbsp;" into "&amp;amp;nbsp;", so one level of decoding at the
    ''' receiver gives back the entity. The element always uses ROLLUP style, whatever
    ''' local_captionStyle holds.
    ''' </summary>
    Private Sub sendBlankLine()
        Dim sBlank As String = "&nbsp;"
        Dim outBuff(1024) As Byte

        sBlank = WebUtility.HtmlEncode(sBlank)
        sBlank = "<line captionStyle=""" + PublicVars.itoeCaptionStyle(CCSTYLETYPE.ROLLUP) + """" +
            " color=""" + PublicVars.makeColorAttribute("default") + """" +
            " textAlign=""" + PublicVars.makeTextAlignAttribute("default", CCSTYLETYPE.ROLLUP) + """" +
            " blockAlign=""" + PublicVars.makeBlockAlignAttribute("default", CCSTYLETYPE.ROLLUP) + """" +
            ">" + sBlank + "</line>"

        Dim iOutLen As Integer
        iOutLen = encUtf8.GetBytes(sBlank, 0, sBlank.Length, outBuff, 0)

        Try
            If Not Me.tcpOut.WriteStream(outBuff, iOutLen) Then
                Me.doStatus("lastErrorString=[" + Me.tcpOut.LastErrorString + "]")
            End If
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Sends one line of one burst. ithBurst is 0-based and becomes a 1-based burst number. ithLine
    ''' is used as-is as the index into clines, bounded above by its Count. Nothing is sent when the
    ''' stream is disconnected or either index is past the end.
    ''' </summary>
    Public Sub sendMonologueLine(ByVal ithBurst As Integer, ByVal ithLine As Integer)
        '
        Dim iBurstNum As Integer
        Dim iLineNum As Integer
        Dim l_burst As Burst = Nothing
        Dim sEncoded As String = ""
        Dim outBuff(4096) As Byte
        Dim iOutLen As Integer

        Dim sTC As String = ""
        Dim sBurst As String = ""
        Dim sBgImage As String = ""
        Dim sImageDir As String = ""
        Dim bBoxOff As Boolean = False
        Dim bDontEcho As Boolean = False
        Dim langXml As String = ""
        Dim ss As String = ""

        Me.rtbCurrentText.BackColor = PublicVars.g_bgcolor
        Me.rtbCurrentText.ForeColor = PublicVars.g_fgcolor

        If bConnectedOut Then
            iBurstNum = ithBurst + 1
            iLineNum = ithLine
            If iBurstNum <= myBursts.Bursts.Count Then
                myBursts.SomeBurst(iBurstNum, sTC, sBurst)
                l_burst = myBursts.CurrentBurst
                langXml = myBursts.LanguageXml
                If iLineNum <= l_burst.clines.Count Then
                    ' A line holding only the "<blank>" marker is sent as "<erase>", which
                    ' HtmlEncode below turns into "&lt;erase&gt;".
                    If (l_burst.clines.Item(ithLine).ToString.Trim = "<blank>") Then
                        ss = "<erase>"
                    Else
                        sEncoded = l_burst.clines.Item(ithLine).ToString()
                        sEncoded = "<span style='color:" + PublicVars.makeColorAttribute(CStr(l_burst.clinesColor.Item(ithLine))) + ";'" + IIf(langXml = "he" Or langXml = "yi" Or langXml = "ar" Or langXml = "ur", " dir=rtl", "") + ">" + sEncoded + "</span>"
                        If l_burst.preformat Then
                            sEncoded = "<pre style='margin:0px;'>" + sEncoded + "</pre>"
                        End If
                        ss = sEncoded
                    End If
                    ' The burst's style replaces local_captionStyle before the branch below reads
                    ' it.
                    local_captionStyle = l_burst.captionStyle

                    sBgImage = l_burst.bgImage
                    sImageDir = l_burst.imageDir
                    bBoxOff = l_burst.boxOff
                    ' The Next preview is updated before the send, from the same burst and line
                    ' numbers.
                    setupCurNextChrome(iBurstNum, iLineNum)
                    ss = ss.Replace("<br>", "<br />")
                    ss = ss.Replace("<br/>", "<br />")
                    ss = ss.Replace(vbCrLf, "<br />")
                    ' 20120927
                    ss = PublicVars.etoiMagicChars(ss)
                    ss = WebUtility.HtmlEncode(ss)   ' added 20130220
                    ' Roll-up bursts, and every burst in monologue mode, go out one line per
                    ' element. Other styles send a shorter element with the global colours.
                    If (Me.local_captionStyle = CCSTYLETYPE.ROLLUP) Or PublicVars.bInMonologue Then
                        ' PASS LINE AT A TIME

                        If PublicVars.bInMonologue Then
                            ' In monologue mode, a further line of the same burst is sent as it
                            ' is. The first line of a new burst that is not a continuation is
                            ' prefixed with an encoded break, so it starts on a fresh line.
                            ' Monologue elements always declare ROLLUP style.
                            If (iBurstNum = Me.lastBurstNum) Then
                                ss = "<line captionStyle=""" + PublicVars.itoeCaptionStyle(CCSTYLETYPE.ROLLUP) + """" +
                                    "  rollupSpeed=""" + PublicVars.lRapidity.ToString + """" +
                                    IIf((sBgImage.Length > 0), " imageDir= """ + sImageDir + """ bgImage=""" + sBgImage + """", "") +
                                    IIf(bBoxOff, " boxOff=""true""", "") +
                                " uiBoxMobile=""" + PublicVars.makeBoxAttribute(l_burst.boxTLHW, "mobile") + """" +
                                " uiBoxHybrid=""" + PublicVars.makeBoxAttribute(l_burst.boxTLHW, "hybrid") + """" +
                                " uiBoxProjector=""" + PublicVars.makeBoxAttribute(l_burst.boxTLHW, "projector") + """" +
                                " fontSizeHybrid=""" + PublicVars.g_iFontSizeValHybrid.ToString + PublicVars.g_sFontSizeUnitHybrid + """" +
                                " fontSizeMobile=""" + PublicVars.g_iFontSizeValMobile.ToString + PublicVars.g_sFontSizeUnitMobile + """" +
                                " fontSizeProjector=""" + PublicVars.g_iFontSizeValProjector.ToString + PublicVars.g_sFontSizeUnitProjector + """" +
                                " fontSizeScript=""" + l_burst.fontSize + """" +
                                " fontFamilyHybrid=""" + PublicVars.g_sFontFamilyHybrid + """" +
                                " fontFamilyMobile=""" + PublicVars.g_sFontFamilyMobile + """" +
                                " fontFamilyProjector=""" + PublicVars.g_sFontFamilyProjector + """" +
                                " color=""" + PublicVars.makeColorAttribute(l_burst.color) + """" +
                                " bgcolor=""" + PublicVars.makeBgColorAttribute(l_burst.bgcolor) + """" +
                                " textAlign=""" + PublicVars.makeTextAlignAttribute(l_burst.clinesTextAlign.Item(ithLine), Me.local_captionStyle) + """" +
                                " blockAlign=""" + PublicVars.makeBlockAlignAttribute(l_burst.blockALign, Me.local_captionStyle) + """" +
                                ">" + WebUtility.HtmlEncode("<span style='display:inline-block;'>") +
                                ss + WebUtility.HtmlEncode("</span>") + "</line>"
                            Else

                                If l_burst.isContinuation = False Then
                                    bDontEcho = True
                                End If
                                ss = "<line captionStyle=""" + PublicVars.itoeCaptionStyle(CCSTYLETYPE.ROLLUP) + """" +
                                     "  rollupSpeed=""" + PublicVars.lRapidity.ToString + """" +
                                     IIf((sBgImage.Length > 0), " imageDir= """ + sImageDir + """ bgImage=""" + sBgImage + """", "") +
                                     IIf(bBoxOff, " boxOff=""true""", "") +
                                " uiBoxMobile=""" + PublicVars.makeBoxAttribute(l_burst.boxTLHW, "mobile") + """" +
                                " uiBoxHybrid=""" + PublicVars.makeBoxAttribute(l_burst.boxTLHW, "hybrid") + """" +
                                " uiBoxProjector=""" + PublicVars.makeBoxAttribute(l_burst.boxTLHW, "projector") + """" +
                                " fontSizeHybrid=""" + PublicVars.g_iFontSizeValHybrid.ToString + PublicVars.g_sFontSizeUnitHybrid + """" +
                                " fontSizeMobile=""" + PublicVars.g_iFontSizeValMobile.ToString + PublicVars.g_sFontSizeUnitMobile + """" +
                                " fontSizeProjector=""" + PublicVars.g_iFontSizeValProjector.ToString + PublicVars.g_sFontSizeUnitProjector + """" +
                                " fontSizeScript=""" + l_burst.fontSize + """" +
                                " fontFamilyHybrid=""" + PublicVars.g_sFontFamilyHybrid + """" +
                                " fontFamilyMobile=""" + PublicVars.g_sFontFamilyMobile + """" +
                                " fontFamilyProjector=""" + PublicVars.g_sFontFamilyProjector + """" +
                                     " color=""" + PublicVars.makeColorAttribute(l_burst.color) + """" +
                                     " bgcolor=""" + PublicVars.makeBgColorAttribute(l_burst.bgcolor) + """" +
                                     " textAlign=""" + PublicVars.makeTextAlignAttribute(l_burst.clinesTextAlign.Item(ithLine), Me.local_captionStyle) + """" +
                                     " blockAlign=""" + PublicVars.makeBlockAlignAttribute(l_burst.blockALign, Me.local_captionStyle) + """" +
                                     ">" + WebUtility.HtmlEncode("<span style='display:inline-block;'>") +
                                     IIf(bDontEcho, WebUtility.HtmlEncode(" <br/>"), "") +
                                     ss + WebUtility.HtmlEncode("</span>") + "</line>"
                            End If
                            ' Only monologue sends record the burst number; the other branches
                            ' leave lastBurstNum as it was.
                            lastBurstNum = iBurstNum
                        Else
                            ' passes slugline at a time when roll up and just a quick shot at legacy cc captions
                            ss = "<line captionStyle=""" + PublicVars.itoeCaptionStyle(Me.local_captionStyle) + """" +
                                 "  rollupSpeed=""" + PublicVars.lRapidity.ToString + """" +
                           IIf((sBgImage.Length > 0), " imageDir= """ + sImageDir + """ bgImage=""" + sBgImage + """", "") +
                           IIf(bBoxOff, " boxOff=""true""", "") +
                                " uiBoxMobile=""" + PublicVars.makeBoxAttribute(l_burst.boxTLHW, "mobile") + """" +
                                " uiBoxHybrid=""" + PublicVars.makeBoxAttribute(l_burst.boxTLHW, "hybrid") + """" +
                                " uiBoxProjector=""" + PublicVars.makeBoxAttribute(l_burst.boxTLHW, "projector") + """" +
                                " fontSizeHybrid=""" + PublicVars.g_iFontSizeValHybrid.ToString + PublicVars.g_sFontSizeUnitHybrid + """" +
                                " fontSizeMobile=""" + PublicVars.g_iFontSizeValMobile.ToString + PublicVars.g_sFontSizeUnitMobile + """" +
                                " fontSizeProjector=""" + PublicVars.g_iFontSizeValProjector.ToString + PublicVars.g_sFontSizeUnitProjector + """" +
                                " fontSizeScript=""" + l_burst.fontSize + """" +
                                " fontFamilyHybrid=""" + PublicVars.g_sFontFamilyHybrid + """" +
                                " fontFamilyMobile=""" + PublicVars.g_sFontFamilyMobile + """" +
                                " fontFamilyProjector=""" + PublicVars.g_sFontFamilyProjector + """" +
                                 " color=""" + PublicVars.makeColorAttribute(l_burst.color) + """" +
                                 " bgcolor=""" + PublicVars.makeBgColorAttribute(l_burst.bgcolor) + """" +
                                 " textAlign=""" + PublicVars.makeTextAlignAttribute(l_burst.clinesTextAlign.Item(ithLine), Me.local_captionStyle) + """" +
                                 " blockAlign=""" + PublicVars.makeBlockAlignAttribute(l_burst.blockALign, Me.local_captionStyle) + """" +
                                 ">" + WebUtility.HtmlEncode("<span style='display:inline-block;color:" + PublicVars.makeColorAttribute(CStr(l_burst.clinesColor.Item(ithLine))) + ";'>") + ss + WebUtility.HtmlEncode("</span>") + "</line>"
                        End If

                        sEncoded = ss
                    Else
                        ' not roll up
                        sEncoded = "<line captionStyle=""" & PublicVars.itoeCaptionStyle(Me.local_captionStyle) + """ " +
                        IIf((sBgImage.Length > 0), " imageDir= """ + sImageDir + """ bgImage=""" + sBgImage + """", "") +
            IIf(bBoxOff, " boxOff=""true""", "") +
         " fgColor=""" + System.Drawing.ColorTranslator.ToHtml(PublicVars.g_fgcolor) + """" +
         " bgColor=""" + System.Drawing.ColorTranslator.ToHtml(PublicVars.g_bgcolor) + """" +
         ">" + ss + "</line>" ' horizontal position depends on default or alternate caption style
                    End If
                    ' Conversion happens before the Try, so an element longer than 4097 bytes in
                    ' UTF-8 throws to the caller.
                    iOutLen = encUtf8.GetBytes(sEncoded, 0, sEncoded.Length, outBuff, 0)


                    Try
                        If Not Me.tcpOut.WriteStream(outBuff, iOutLen) Then
                            Me.doStatus("lastErrorString=[" + Me.tcpOut.LastErrorString + "]")
                        End If

                    Catch ex As Exception
                    End Try
                    ' For a ROLLUP burst the preview shows just the sent line; otherwise it shows
                    ' the whole burst.
                    If CType(myBursts.Bursts.Item(iBurstNum), Burst).captionStyle = CCSTYLETYPE.ROLLUP Then

                        sEncoded = CStr(CType(myBursts.Bursts.Item(iBurstNum), Burst).clines.Item(iLineNum))
                        Me.rtbCurrentText.Text = sEncoded
                        Me.lblCurrentNum.Text = "Current Caption:" & CStr(iBurstNum) & "  Line:" & CStr(iLineNum)
                    Else
                        l_burst = myBursts.Bursts.Item(iBurstNum)
                        sEncoded = l_burst.burstPlainText
                        Me.rtbCurrentText.Text = sEncoded
                        Me.lblCurrentNum.Text = "Current Caption:" & CStr(iBurstNum)
                    End If

                    rtbCurrentText.Refresh()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fills the "Next" preview for the item after (iburst, iline). iburst is a 1-based index into
    ''' Bursts, and an iline of 0 means the burst is just starting. Roll-up bursts preview
    ''' line by line, and others as a whole. After the last line it moves to the next burst; on the
    ''' last burst it keeps showing that burst.
    ''' </summary>
    Private Sub setupCurNextChrome(ByVal iburst As Integer, ByVal iline As Integer)
        Dim curBurst As Integer = 0
        Dim nextBurst As Integer = 0
        Dim curLine As Integer = 0
        Dim nextLine As Integer = 0
        curBurst = iburst
        curLine = iline
        ' 
        If curLine = 0 Then 'new burst
            nextBurst = curBurst
            If CType(myBursts.Bursts.Item(nextBurst), Burst).captionStyle = CCSTYLETYPE.ROLLUP Then
                nextLine = 1
                Me.rtbNextBurst.Text = CStr(CType(myBursts.Bursts.Item(nextBurst), Burst).clines.Item(nextLine))
                Me.lblPendingNum.Text = "Next Caption: " & CStr(nextBurst) & "  Line:" & CStr(nextLine)
            Else
                Me.rtbNextBurst.Text = CType(myBursts.Bursts.Item(nextBurst), Burst).burstPlainText
                Me.lblPendingNum.Text = "Next Caption: " & CStr(nextBurst)
            End If

        Else
            If (curLine + 1) <= CType(myBursts.Bursts.Item(curBurst), Burst).clines.Count Then
                nextLine = curLine + 1
                Me.rtbNextBurst.Text = CStr(CType(myBursts.Bursts.Item(curBurst), Burst).clines.Item(nextLine))
                Me.lblPendingNum.Text = "Next Caption:" & CStr(curBurst) & "  Line:" & CStr(nextLine)

            Else
                If (curBurst + 1 <= myBursts.Bursts.Count) Then
                    nextBurst = curBurst + 1
                Else
                    nextBurst = curBurst
                End If

                If CType(myBursts.Bursts.Item(nextBurst), Burst).captionStyle = CCSTYLETYPE.ROLLUP Then
                    nextLine = 1

                    Me.rtbNextBurst.Text = CStr(CType(myBursts.Bursts.Item(nextBurst), Burst).clines.Item(nextLine))
                    Me.lblPendingNum.Text = "Next Caption: " & CStr(nextBurst) & "  Line:" & CStr(nextLine)
                Else
                    Me.rtbNextBurst.Text = CType(myBursts.Bursts.Item(nextBurst), Burst).burstPlainText
                    Me.lblPendingNum.Text = "Next Caption: " & CStr(nextBurst)
                End If
            End If

        End If
        Me.rtbNextBurst.Refresh()
    End Sub

    ''' <summary>
    ''' s is a 0-based index. Val turns text that is not a number into 0, which gives burst 1. Only
    ''' the collection position and the Next preview change; nothing is sent.
    ''' </summary>
    Public Sub gotoIth(ByVal s As String)

        Dim iBurstNum As Integer
        Dim l_burst As Burst
        Dim sTC As String = ""
        Dim sBurst As String = ""

        iBurstNum = Val(s) + 1

        myBursts.SomeBurst(iBurstNum, sTC, sBurst)
        l_burst = myBursts.CurrentBurst

        setupCurNextChrome(iBurstNum, 0)

    End Sub
    Private Function getMainDeckStatus() As String
        getMainDeckStatus = frmTimecode.sDeckStatus
    End Function

    ''' <summary>
    ''' Each call also shows the time in lblTC, so the label updates on every loop pass.
    ''' </summary>
    Private Function getTimeNow() As String

        Dim s As String = frmTimecode.GetTimeNow
        lblTC.Text = s

        Return s
    End Function
    ''' <summary>
    ''' DateAndTime.Timer gives seconds since midnight, and frames are counted at a fixed 30 per
    ''' second. For example, 3725.5 s gives 500 ms → 15 frames, 3725 s → 62 min 5 s → 1 h 2 min, so
    ''' the result is "01:02:05:15".
    ''' </summary>
    Private Function GetTimeSystem() As String
        ' get system time and return it in TC format

        Dim cs As Single
        Dim tempInt As Object
        Dim tmp1 As Object
        Dim tmp2 As Object
        Dim tmp3 As Object

        cs = DateAndTime.Timer
        tmp1 = Int(cs * 1000) Mod 1000
        tmp2 = Int((tmp1 * 30) / 1000)
        tmp1 = Int(cs)
        tmp3 = Int(tmp1 / 60)
        tmp1 = tmp1 Mod 60
        tempInt = Int(tmp3 / 60)
        tmp3 = tmp3 Mod 60
        GetTimeSystem = Format(tempInt, "00:") & Format(tmp3, "00:") & Format(tmp1, "00:") & Format(tmp2, "00")

    End Function
    ''' <summary>
    ''' Returns False when FindPending finds nothing, and then leaves the pending time, data and
    ''' previews unchanged. On success, the pending data is taken according to g_inputFileType and
    ''' may be delayed by compensateForBuildup.
    ''' </summary>
    Public Function findSpot(ByVal sWhere As String) As Boolean
        ' finds the item  >= sWhere in the rec collection.  if item == sWhere, returns it.
        ' if not == find the next pending record (return this in g_iCurItem), 
        ' and transition records that might have occured in between the first and last and their end times.
        Dim bRet As Boolean = False
        If myBursts.FindPending(sWhere) Then
            g_sPendingTime = myBursts.GetCurBurstTime()
            If (g_inputFileType = PublicVars.fileType.TT) Then
                g_sPendingData = myBursts.CurrentBurst.burstHtml()
            ElseIf (g_inputFileType = PublicVars.fileType.TDS_TEST_CAPTIONS) Then
                ' need to take just the text part of all the array elements as one big string
                g_sPendingData = myBursts.GetCurBurstTextLines()
            Else
                g_sPendingData = myBursts.GetCurBurstData()
            End If

            compensateForBuildup(g_sPendingData)
            Me.rtbNextBurst.Text = g_sPendingData
            Me.lblPendingNum.Text = "Next: " & CStr(myBursts.m_iCurBurst + 1)

            bRet = True

        End If
        Return bRet
    End Function

    ''' <summary>
    ''' Only TDS_LINE_21 input is adjusted. Example: 40 decoded characters, 4 of them below ASCII
    ''' 32, give iEffectiveLen 8 and a base of 32, and (32 + 8) / 2 = 20. Taking off 5 leaves 15, so
    ''' "00:00:00:15" is added to the pending time; with pair doubling, (32 + 16) / 2 = 24 gives 19
    ''' frames.
    ''' </summary>
    Private Sub compensateForBuildup(ByVal sIn As String)
        ' if the data is one big string of ~<BxxxxF>{}~ and has been converted
        ' from 2 char strings into a string where only the first of the two
        ' is a character.  ei   'ab cd" becomes "ac "
        ' count the ascii space chars in the string.  Subtract them AND the number of
        ' Actual chars that are spaces from the total number of chars.
        ' add 2 * (total number - 5)/2 to the time so that the OFF time of the stuff happens 
        ' directly on the 3rd second
        ' 
        Dim sData As String = ""
        Dim iLen As Integer
        Dim i As Integer
        Dim iNonAscii As Integer = 0
        Dim iEffectiveLen As Integer

        Dim sAdjust As String = ""
        Dim iTargetSecondBase As Integer
        Dim iValueFrames As Integer
        Dim iSeconds As Integer
        Dim iRem As Integer

        If (g_inputFileType <> PublicVars.fileType.TDS_RWC_RAW) Then
            If (g_inputFileType <> PublicVars.fileType.TT) Then
                If (g_inputFileType <> PublicVars.fileType.TDS_TEST_CAPTIONS) Then
                    If (g_inputFileType = PublicVars.fileType.TDS_LINE_21) Then
                        ' compensate for string to 2 byte conversion
                        sData = PublicVars.fromReadable(sIn)
                        iLen = Len(sData)
                        iNonAscii = 0
                        For i = 1 To iLen
                            If (Asc(Mid(sData, i, 1)) < 32) Then
                                iNonAscii = iNonAscii + 1
                            End If
                        Next
                        iEffectiveLen = iNonAscii * 2
                        iTargetSecondBase = iLen - iEffectiveLen
                        If PublicVars.g_bAutoPairDoubling Then
                            iEffectiveLen = iEffectiveLen * 2
                        End If
                        ' "/" yields a Double, and storing it in an Integer rounds half to even,
                        ' so 41 / 2 = 20.5 becomes 20.
                        iTargetSecondBase = ((iTargetSecondBase + iEffectiveLen) / 2)

                        If (iTargetSecondBase > 5) Then
                            ' convert to ss:ff
                            iValueFrames = iTargetSecondBase - 5

                            ' iSeconds is the seconds field and iRem the frames field of the
                            ' adjustment, so 65 frames becomes "00:00:02:05".
                            iSeconds = iValueFrames \ 30
                            iRem = iValueFrames - (30 * iSeconds)   ' modulo
                            sAdjust = "00:00:" & Format(iSeconds, "00") & ":" & Format(iRem, "00")
                            ' The 11-character filler gives AddTC's positional writes existing
                            ' characters to overwrite.
                            Dim sA As String = "  :  :  :  "
                            AddTC(sA, g_sPendingTime, sAdjust)
                            g_sPendingTime = sA
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    '      START   TCP&IP related functionality

    ' begin frmThread-specific functionality 

    Private Sub doConnect()

        ' Toggles the connection: it connects when disconnected and disconnects otherwise. The
        ' reconnect timer only calls it while disconnected.
        If Not bConnectedOut Then
            doConnectOut()

        Else
            doDisconnectOut()
        End If
    End Sub
    ''' <summary>
    ''' Starts a non-blocking connect and returns at once. Success arrives later in
    ''' tcpOut_OnConnect, which sets bConnectedOut.
    ''' </summary>
    Private Sub doConnectOut()
        If Not bConnectedOut Then
            Try
                tcpOut.Blocking = False
                tcpOut.AttachThread()
                tcpOut.Connect(sTcpOut, iTcpPortOut)

            Catch ex As Exception
                doStatus("Error trying to connect output: error=[" + ex.Message + "]")
            End Try

        End If

    End Sub
    ''' <summary>
    ''' With auto-reconnect on, this turns the reconnect timer back on, so even a manual disconnect
    ''' is followed by a reconnect on the next tick.
    ''' </summary>
    Public Sub doDisconnectOut()

        bConnectedOut = False
        Try
            tcpOut.AttachThread()
            tcpOut.Disconnect()
        Catch ex As Exception

        End Try
        bConnectedOut = False

        ledConnected.FillColor = Color.Red
        doStatus("Disconnected")

        btnConnect.Text = "Connect"
        If bAutoReconnect Then
            timerAutoReconnectOut.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Initialises the socket object with its runtime key. Load closes the form when this returns
    ''' False.
    ''' </summary>
    Private Function checkLicense() As Boolean

        Dim bRet As Boolean

        ' initialize one with the appropriate key for the instance
        If Not tcpOut.Initialize(SOCKETWRENCH_RUNTIME_KEY) Then
            MsgBox("Unable to initialize SocketWrench tcpOut with key")
            bRet = False
        Else
            bRet = True
        End If
        Return bRet
    End Function
    ''' <summary>
    ''' Example: id "en,caption", name "Stream" and public give
    ''' "]]serverMeetingID=en,caption;Stream;public[[".
    ''' </summary>
    Private Sub sendMeetingId()
        Dim sOut As String
        sOut = "]]serverMeetingID=" + getAdminMeetingIdPacket() + "[["
        tcpOut.Write(sOut, sOut.Length)

    End Sub
    Private Function getAdminMeetingIdPacket() As String
        Return "" + sMeetingID + ";" + sMeetingName + ";" + IIf(bMeetingPrivate, "private", "public")

    End Function

    ''' <summary>
    ''' thisChannel.language gets sId before the type is appended to sMeetingID. For example, sId
    ''' "en" and sType "caption" leave the language as "en" and sMeetingID as "en,caption".
    ''' </summary>
    Public Sub setMeetingInfo(ByVal sId As String, ByVal sName As String, ByVal sType As String, ByVal sSource As String, ByVal bPrivate As Boolean)
        sMeetingID = sId
        sMeetingName = sName
        bMeetingPrivate = bPrivate
        PublicVars.sChannelType = sType
        PublicVars.sChannelSource = sSource
        local_channelSource = sSource
        local_channelLangXml = sSource
        local_channelType = sType
        thisChannel.program = PublicVars.theChannel.program
        thisChannel.type = PublicVars.theChannel.type
        thisChannel.language = sId
        thisChannel.src = sSource
        sMeetingID = sMeetingID & "," & sType

    End Sub
    ''' <summary>
    ''' The file name is taken from the path here, but Load computes it again from filePath by
    ''' splitting at the last backslash, and that value wins.
    ''' </summary>
    Public Sub setTcpInfo(ByVal sTcpString As String, ByVal iPortNum As Long, ByVal fp As String)

        sTcpOut = sTcpString
        iTcpPortOut = iPortNum
        filePath = fp
        If Not IsNothing(fp) Then
            If fp.Length > 0 Then
                If filePath.Length > 0 Then
                    Dim fi As New System.IO.FileInfo(filePath)
                    file = fi.Name
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Nothing is ignored, so an earlier offset object is kept.
    ''' </summary>
    Public Sub setOffsetInfo(ByVal off As FileOffsetClass)

        If Not IsNothing(off) Then
            theOffset = off
        End If

    End Sub
    ''' <summary>
    ''' Needs the "id,type" form made by setMeetingInfo: with no comma, args(1) does not exist and
    ''' this throws. A type containing "caption" shows CC, one containing "audio" shows AD Audio
    ''' triggers, and anything else shows AD Text TTS.
    ''' </summary>
    Public Sub setTitleBar()
        ' parse out various strings that have what needed in them
        Dim delim As Char() = {","}
        Dim args As String() = sMeetingID.Split(delim)
        Me.Text = "Stream: " & PublicVars.langXmlToEnglish(args(0)) & IIf(args(1).Contains("caption"), " CC", IIf(args(1).Contains("audio"), " AD Audio triggers", " AD Text TTS")) & " (" + sMeetingID + ") " + "   File=[" + file + "]"

    End Sub
    ''' <summary>
    ''' Date ticks are 100 ns, so wait(1) spins for 10,000,000 ticks while pumping messages. Event
    ''' handlers and timers can run during the wait.
    ''' </summary>
    Private Sub wait(ByVal isecs As Single)
        Dim lWait As Long
        Dim lStart As Long

        lWait = isecs * 10000000
        lStart = Date.Now.Ticks

        While (Date.Now.Ticks < (lStart + lWait))

            Application.DoEvents()
        End While

    End Sub
    ''' <summary>
    ''' Clears bGo so a running loop ends, disconnects and releases the socket object. It then
    ''' passes sMeetingID to PublicVars.delByMtgId on the form's thread.
    ''' </summary>
    Private Sub exitGracefully()
        Try

            timerAutoReconnectOut.Enabled = False
            bGo = False
            doDisconnectOut()
            tcpOut.Uninitialize()
            Me.Invoke(PublicVars.delByMtgId, sMeetingID)
        Catch ex3 As ThreadAbortException
            Thread.ResetAbort()
        End Try
    End Sub

    Public Sub foomessage()
        MsgBox("foo")
    End Sub
    Public foomsg As PublicVars.subNoParamsDelegate
    ''' <summary>
    ''' inQ must be created before sendLogoPath and sendImageDir run, because they log through
    ''' doLog. If the licence check fails, Close does not stop this handler; the rest of it still
    ''' runs.
    ''' </summary>
    Private Sub frmThread_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim oneBurst As Burst = Nothing
        foomsg = AddressOf foomessage
        Me.Owner = frmTimecode
        rbTcAdrienne.Checked = True
        timeSource = timecodeType.Adrienne
        chkAutoReconnect.Checked = bAutoReconnect
        Me.rtbCurrentText.BackColor = PublicVars.g_bgcolor
        Me.rtbCurrentText.ForeColor = PublicVars.g_fgcolor
        Me.Location = calculateStreamWindowLocation(PublicVars.iStreamCount)
        Dim i As Integer = InStrRev(filePath, "\")
        If i > 0 Then
            file = Mid(filePath, i + 1)
        Else
            file = "UNKNOWN"
        End If
        '
        inQ = New qdq(iInQbufferSize)
        inQ.delimiter = sQdelimiter
        If Not checkLicense() Then
            tcpOut.Uninitialize()
            MsgBox("Socket Wrench TCP/IP object not properly installed.")
            Me.Close()
        End If

        Dim sType As String = ""
        Dim sSubtype As String = ""
        Dim sLogoPath As String = ""
        Dim iStyle_Local As CCSTYLETYPE = CCSTYLETYPE.NONE
        Dim sADdir As String = ""
        Dim sADsourceDir As String = ""
        Dim sSourceParam As String = ""
        Dim sADpreshowTrigger As String = ""
        ' The config read from the script file fills the locals declared above. A subtype of "dvs"
        ' or "en-dvs" (matched without regard to case) then overrides the channel type.
        PublicVars.txtFileExtractConfig(filePath, sType, sSubtype, sLogoPath, iStyle_Local, sADdir, sADsourceDir, sSourceParam, sADpreshowTrigger)

        local_channelType = sType
        local_channelSource = sSourceParam
        local_channelADpreshowTrigger = sADpreshowTrigger
        PublicVars.sADsourceDir = sADsourceDir
        Me.local_captionStyle = iStyle_Local
        If (sSubtype = "dvs") Then
            local_channelType = "description.audio"
        Else
            If sSubtype = "en-dvs" Then
                local_channelType = "description.text"
            End If
        End If

        ' The script is always read as UTF-8.
        myBursts.loadFromFilePlainTextBlankLine(filePath, New System.Text.UTF8Encoding)

        If (PublicVars.sLogoPath.Trim.Length > 0) Then
            sendLogoPath(PublicVars.sLogoPath)
        End If
        If (PublicVars.sImageDir.Trim.Length > 0) Then
            sendImageDir(PublicVars.sImageDir)
        End If

        ' Bursts is 1-based here, so this is the first burst. An empty script makes this line
        ' throw.
        oneBurst = myBursts.Bursts.Item(1)
        Me.lblPendingNum.Text = "Next: 1"
        Me.rtbNextBurst.Text = oneBurst.burstPlainText
        Me.lblCurrentNum.Text = "Current:"
        Me.rtbCurrentText.Text = ""
        Me.btnCaptionStyle.Text = "Style: " + PublicVars.itoeCaptionStyle(Me.local_captionStyle)

        doStatus("Ready")

        ' Its first tick turns on the reconnect timer, so a connection starts shortly after Load
        ' without user action.
        timerAutoStart.Enabled = True


    End Sub
    ''' <summary>
    ''' Cascades stream windows 25 px right and down below the parent form. For example, stream 3
    ''' goes to parent.Left + 50, parent.Bottom + 50.
    ''' </summary>
    Private Function calculateStreamWindowLocation(ByVal i As Integer) As Point
        calculateStreamWindowLocation = New Point(PublicVars.g_parentForm.Left + ((i - 1) * 25), PublicVars.g_parentForm.Top + PublicVars.g_parentForm.Height + (((i - 1) * 25)))

    End Function
    ''' <summary>
    ''' Builds 720 test bursts, one every 5 seconds from 01:00:00:00 to 01:59:55:00, numbered 0001
    ''' to 0720 with the meeting name in the text.
    ''' </summary>
    Private Sub wireSomeBursts()
        Dim c As Integer = 1
        Dim testBurst As Burst
        Dim sOut As String
        Dim sTC As String
        Dim ix As Integer
        Dim iy As Integer
        For iy = 0 To 59
            For ix = 0 To 59 Step 5
                testBurst = New Burst

                sTC = "01:" + Format(iy, "00") + ":" + Format(ix, "00") + ":00"
                testBurst.sTC = sTC
                sOut = Format(c, "0000") + "     Lang = [" + sMeetingName + "]   Time=[" + sTC + "]"

                c = c + 1
                testBurst.burstHtml() = sOut
                myBursts.Add(testBurst)
            Next
        Next
    End Sub
    Private Sub frmThread_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing is refused while the guide track is locked to this stream's id and type. Any
        ' other close shuts the stream down.
        ' Under Mono a window closed inside its Load (a refused licence) stays in
        ' Application.OpenForms, so Application.Exit raises this again on the closed window.
        If IsDisposed Then Exit Sub
        If PublicVars.guideStreamLocked And (sMeetingID = PublicVars.sGuideLangXml) And (local_channelType = PublicVars.sChannelType) Then
            e.Cancel = True
            MsgBox("Cannot close stream associated with Guide Track")
        Else
            exitGracefully()
        End If
    End Sub

    ''' <summary>
    ''' One-shot: it turns itself off and hands over to the reconnect timer.
    ''' </summary>
    Private Sub timerAutoStart_Tick(sender As Object, e As EventArgs) Handles timerAutoStart.Tick
        timerAutoStart.Enabled = False
        timerAutoReconnectOut.Enabled = True
    End Sub

    ''' <summary>
    ''' Only timeSource changes; getTimeNow reads frmTimecode whatever timeSource holds.
    ''' </summary>
    Private Sub rbTcAdrienne_CheckedChanged(sender As Object, e As EventArgs) Handles rbTcAdrienne.CheckedChanged
        If rbTcAdrienne.Checked Then
            timeSource = timecodeType.Adrienne
        Else
            timeSource = timecodeType.System
        End If
    End Sub

    Private Sub rbTcSystem_CheckedChanged(sender As Object, e As EventArgs) Handles rbTcSystem.CheckedChanged
        If rbTcSystem.Checked Then
            timeSource = timecodeType.System
        Else
            timeSource = timecodeType.Adrienne
        End If
    End Sub

    Private Sub btnConnect_Click(sender As Object, e As EventArgs) Handles btnConnect.Click
        doConnect()
    End Sub

    Private Sub tcpOut_OnCancel(sender As Object, e As EventArgs) Handles tcpOut.OnCancel
        doStatus("tcpout onCancel")
    End Sub

    Private Sub tcpOut_OnError(sender As Object, e As EventArgs) Handles tcpOut.OnError
        doStatus("tcpout onError")
    End Sub

    ''' <summary>
    ''' This event can arrive off the UI thread, so control and timer changes go through
    ''' BeginInvoke when InvokeRequired.
    ''' </summary>
    Private Sub tcpOut_OnDisconnect() Handles tcpOut.OnDisconnect
        ' The flag is cleared at once on the event's thread, so gated sends stop before the UI
        ' update runs.
        tcpOut.AttachThread()
        bConnectedOut = False
        If InvokeRequired Then
            BeginInvoke(Sub()
                            doStatus("Disconnected")
                            btnConnect.Text = "Connect"
                            ledConnected.FillColor = Color.Red
                            If bAutoReconnect Then timerAutoReconnectOut.Enabled = True
                        End Sub)
        Else
            doStatus("Disconnected")
            btnConnect.Text = "Connect"
            Try
                ledConnected.FillColor = Color.Red
            Catch ex As Exception

            End Try
            If bAutoReconnect Then
                timerAutoReconnectOut.Enabled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the self-closing login element from the program name, local_channelType,
    ''' thisChannel.language and local_channelSource. Attribute values are inserted unescaped.
    ''' </summary>
    Public Function makeLoginString() As String
        Return "<login user=""tcp"" password=""YOUR_TCP_PASSWORD"" program=""" + PublicVars.ProgNameHardwired + """ type=""" + local_channelType + """ language=""" + thisChannel.language + """ src=""" + local_channelSource + """/>"

    End Function

    ''' <summary>
    ''' The order is: stop retrying, show the state, enable keep-alive, log in, pause one second,
    ''' send the logo, image and private directories, and send the optional barker. Only then does
    ''' bConnectedOut become true. Each barker goes through sendBurstPublic with POPON, so
    ''' local_captionStyle is POPON afterwards.
    ''' </summary>
    Private Sub tcpOut_OnConnect() Handles tcpOut.OnConnect

        timerAutoReconnectOut.Enabled = False
        doStatus("Connected")
        If InvokeRequired Then
            BeginInvoke(Sub()
                            ledConnected.FillColor = Color.Lime
                        End Sub)

        Else
            'Has GUI been created?
            'YES--so change controls directly
            Try
                ledConnected.FillColor = Color.Lime
            Catch ex As Exception

            End Try
        End If
        doStatus("Connected")

        tcpOut.KeepAlive = True
        If InvokeRequired Then
            BeginInvoke(Sub()
                            btnConnect.Text = "Disconnect"
                        End Sub)
        Else
            'Has GUI been created?
            'YES--so change controls directly
            btnConnect.Text = "Disconnect"
        End If
        Dim s As String = ""
        s = makeLoginString()

        tcpOut.Write(s, s.Length)

        wait(1)
        sendLogoPath(PublicVars.sLogoPath)
        sendImageDir(PublicVars.sImageDir)
        sendPrivateDir()
        If (PublicVars.b_StartupBarker) Then
            If local_channelType = "caption" Then
                sendBurstPublic(Obfuscate.obfuscateIt(PublicVars.s_StartupBarker), CCSTYLETYPE.POPON, PublicVars.s_StartupBgImage)
            Else
                If (local_channelType = "description.audio") Then
                    ' The audio channel sends the script's preshow trigger only when it is not
                    ' blank.
                    If (myBursts.ADpreshowTrigger.Trim.Length > 0) Then
                        sendBurstPublic(myBursts.ADpreshowTrigger, CCSTYLETYPE.POPON)
                    End If
                Else
                    If (local_channelType = "description.text") Then
                        sendBurstPublic(Obfuscate.obfuscateIt(PublicVars.s_startupBarkerADtext), CCSTYLETYPE.POPON)
                    End If

                End If

            End If

        End If

        ' Set last, so sendIthBurstPublic and sendMonologueLine ignore calls made during the login
        ' sequence above.
        bConnectedOut = True
        bConnectedOut = True

    End Sub

    ''' <summary>
    ''' Reads up to 1025 bytes per event and decodes them as UTF-8 with trailing spaces removed. The
    ''' text goes to the log queue instead of straight into the control, because this event may come
    ''' from another thread.
    ''' </summary>
    Private Sub tcpOut_OnRead(sender As Object, e As EventArgs) Handles tcpOut.OnRead


        Dim sLog As String = String.Empty
        Dim iBytesRead As Integer
        Dim bufferOut As Byte() = New Byte(1024) {}
        iBytesRead = tcpOut.Read(bufferOut)
        If iBytesRead > 0 Then
            sLog = RTrim(encUtf8.GetString(bufferOut, 0, iBytesRead))

            doLog(sLog)
        Else

        End If

    End Sub


    ''' <summary>
    ''' The delimiter is appended, so each entry ends with CRLF in rtbLog. It also means an entry is
    ''' never empty, which keeps the drain loop from stopping early.
    ''' </summary>
    Private Sub doLog(ByVal s As String)
        timerInQueue.Enabled = True
        inQ.enQ(s + sQdelimiter)
    End Sub

    ' end of output functionality
    '
    Private Sub btnTightLoop_Click(sender As Object, e As EventArgs) Handles btnTightLoop.Click
        toggleTimecodeTightLoop()
    End Sub



    ''' <summary>
    ''' Flips bGo and enters startTimeLoop either way; with bGo now false, that call only primes the
    ''' pending burst and returns.
    ''' </summary>
    Private Sub toggleTimecodeTightLoop()
        bGo = Not bGo
        btnTightLoop.Text = IIf(bGo, "Stop", "Start")
        startTimeLoop()

    End Sub
    Private Sub btnDisconnect_Click(sender As Object, e As EventArgs) Handles btnDisconnect.Click
        doDisconnectOut()
    End Sub

    ''' <summary>
    ''' Subtracts field by field, borrowing from frames (mod g_nFileFPS) up to hours, and wraps
    ''' through 24 hours. Example: 00:00:00:05 − 00:00:01:10 gives frames −5 → 25, seconds −2 → 58,
    ''' minutes −1 → 59 and hours −1 → 23, so "23:59:58:25". d must already hold 11 characters.
    ''' </summary>
    Private Sub SubtractTC(ByRef d As String, ByVal s1 As String, ByVal s2 As String)
        ' This is generic so that you can subtract a difference and put it into the original
        ' variable without overwriting it and messing up the calculation
        Dim nMax As Integer

        Dim nDif As Integer
        Dim nBorrow As Integer

        nMax = g_nFileFPS
        nDif = GetFmTC(s1, FRM) - GetFmTC(s2, FRM)
        nBorrow = 0
        If nDif < 0 Then
            nBorrow = nBorrow + 1
            nDif = nDif + nMax
        End If
        PutToTC(d, FRM, nDif)
        nDif = GetFmTC(s1, SEC) - GetFmTC(s2, SEC) - nBorrow
        nBorrow = 0
        If nDif < 0 Then
            nBorrow = nBorrow + 1
            nDif = nDif + 60
        End If
        PutToTC(d, SEC, nDif)
        nDif = GetFmTC(s1, MNS) - GetFmTC(s2, MNS) - nBorrow
        nBorrow = 0
        If nDif < 0 Then
            nBorrow = nBorrow + 1
            nDif = nDif + 60
        End If
        PutToTC(d, MNS, nDif)
        nDif = GetFmTC(s1, HRS) - GetFmTC(s2, HRS) - nBorrow
        nBorrow = 0   ' nobody is goint to ask about the next numher after 23
        If nDif < 0 Then
            nDif = nDif + 24
        End If
        PutToTC(d, HRS, nDif)
    End Sub
    ''' <summary>
    ''' Adds with carries from frames to hours and wraps at 24 hours. Example: 01:59:59:20 +
    ''' 00:00:00:15 gives frames 35 → 5 (carry), seconds 60 → 0 (carry), minutes 60 → 0 (carry) and
    ''' hours 2, so "02:00:00:05". s must already hold 11 characters.
    ''' </summary>
    Private Sub AddTC(ByRef s As String, ByVal s1 As String, ByVal s2 As String)
        ' s_x = s_y + s_z
        Dim nMax As Integer

        Dim nDif As Integer
        Dim nBorrow As Integer

        nMax = g_nFileFPS
        nDif = GetFmTC(s1, FRM) + GetFmTC(s2, FRM)
        nBorrow = 0
        If nDif >= nMax Then
            nBorrow = nBorrow + 1
            nDif = nDif - nMax
        End If
        PutToTC(s, FRM, nDif)
        nDif = GetFmTC(s1, SEC) + GetFmTC(s2, SEC) + nBorrow
        nBorrow = 0
        If nDif > 59 Then
            nBorrow = nBorrow + 1
            nDif = nDif - 60
        End If
        PutToTC(s, SEC, nDif)
        nDif = GetFmTC(s1, MNS) + GetFmTC(s2, MNS) + nBorrow
        nBorrow = 0
        If nDif > 59 Then
            nBorrow = nBorrow + 1
            nDif = nDif - 60
        End If
        PutToTC(s, MNS, nDif)
        nDif = GetFmTC(s1, HRS) + GetFmTC(s2, HRS) + nBorrow
        nBorrow = 0
        If nDif > 23 Then
            nDif = nDif - 24
        End If
        PutToTC(s, HRS, nDif)
    End Sub

    ''' <summary>
    ''' Reads the two ASCII digits at 1-based position i as a number. For example, "01:02:05:15" at
    ''' position 4 gives 2; characters other than digits give meaningless values.
    ''' </summary>
    Private Function GetFmTC(ByVal s As String, ByVal i As Integer) As Integer
        GetFmTC = 10 * (Asc(Mid(s, i, 1)) - 48) + Asc(Mid(s, i + 1, 1)) - 48
    End Function
    ''' <summary>
    ''' Writes v as two digits, tens at position i and units at i + 1, by overwriting characters. v
    ''' must be 0 to 99.
    ''' </summary>
    Private Sub PutToTC(ByRef s As String, ByVal i As Integer, ByVal v As Integer)
        Dim j As Integer
        j = v Mod 10
        Mid(s, i + 1, 1) = Chr(j + 48)
        j = v \ 10
        Mid(s, i, 1) = Chr(j + 48)
    End Sub

    ''' <summary>
    ''' Example: "00:01:08:00" at 30 fps gives (1 × 60 + 8) × 30 = 2040 frames.
    ''' </summary>
    Private Function TCToFrames(ByVal s As String) As Long
        TCToFrames = 0 + GetFmTC(s, FRM) + GetFmTC(s, SEC) * g_nFileFPS + GetFmTC(s, MNS) * g_nFileFPS * 60 + GetFmTC(s, HRS) * g_nFileFPS * 3600

    End Function
    ''' <summary>
    ''' The difference wraps through 24 hours when sLittle is later than sBig, so the result is then
    ''' a large frame count rather than a negative one.
    ''' </summary>
    Private Function diffTCfr(ByVal sBig As String, ByVal sLittle As String) As Long
        Dim sDiffTC As String = Space(11)

        SubtractTC(sDiffTC, sBig, sLittle)

        Return TCToFrames(sDiffTC)
    End Function
    ''' <summary>
    ''' Accepts "hh:mm:ss:ff" or "hhmmssff", for example "01:00:00:10" → "01000010", and then
    ''' compares the strings. Any other length compares as an empty string, so it sorts before every
    ''' valid time.
    ''' </summary>
    Private Function strCompTime(ByVal str1 As String, ByVal str2 As String) As Integer
        ' compare 2 times hh:mm:ss:ff or hhmmssff

        Dim sStripStr1 As String = ""
        Dim sStripStr2 As String = ""

        If Len(str1) = 11 Then sStripStr1 = Mid(str1, 1, 2) & Mid(str1, 4, 2) & Mid(str1, 7, 2) & Mid(str1, 10, 2)
        If Len(str1) = 8 Then sStripStr1 = str1

        If Len(str2) = 11 Then sStripStr2 = Mid(str2, 1, 2) & Mid(str2, 4, 2) & Mid(str2, 7, 2) & Mid(str2, 10, 2)
        If Len(str2) = 8 Then sStripStr2 = str2

        strCompTime = StrComp(sStripStr1, sStripStr2)

    End Function


    Private Sub initGlobals()

        g_nFileFPS = 30


        g_szPrevGoodTime = "24:00:00:00"
        g_szPrevBadTime = "24:00:00:00"
        bReverse = True
        PublicVars.iMusicSub = PublicVars.iMusicSub

        g_sFirstTime = "00:00:00:00"
        g_sLastTime = "24:00:00:00"
        g_sRunningTime = "00:00:00:00"
        g_sPendingTime = "00:00:00:00"
        g_sPendingTimeOff = "00:00:00:00"

        g_sOffset = "00:00:00:00"
        g_sTimeNow = "00:00:00:00"
        g_sTimeNowEffective = "00:00:00:00"
        g_nBadTimeConfidence = 0
        g_inputFileType = PublicVars.fileType.UNKNOWN
        g_sOffsetExternal = "00:00:00:00"
        g_offsetType = PublicVars.offsetType.EARLIER
        g_bSyncNeeded = True


    End Sub


    Private Sub timerClearMessage_Tick(sender As Object, e As EventArgs) Handles timerClearMessage.Tick
        timerClearMessage.Enabled = False
        sbMessage.Text = ""
    End Sub

    ''' <summary>
    ''' deQ returns "" once the queue is empty, which ends the drain loop.
    ''' </summary>
    Private Sub timerInQueue_Tick(sender As Object, e As EventArgs) Handles timerInQueue.Tick
        ' The timer is off while draining, so a slow drain cannot overlap the next tick. Each entry
        ' is appended to rtbLog, which is cleared once it passes 5000 characters.
        timerInQueue.Enabled = False
        Dim sn As String = ""
        sn = inQ.deQ()
        While sn <> ""
            Try
                If rtbLog.Text.Length > 5000 Then rtbLog.Clear()
                rtbLog.AppendText(sn)
            Catch ex As Exception

            End Try
            sn = inQ.deQ()

        End While
        timerInQueue.Enabled = True
    End Sub

    ''' <summary>
    ''' Retries on every tick while disconnected and turns itself off once connected. OnConnect also
    ''' turns it off directly.
    ''' </summary>
    Private Sub timerAutoReconnectOut_Tick(sender As Object, e As EventArgs) Handles timerAutoReconnectOut.Tick
        If bConnectedOut Then
            timerAutoReconnectOut.Enabled = False
        Else
            doConnect()
        End If
    End Sub

    Private Sub chkAutoReconnect_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoReconnect.CheckedChanged
        bAutoReconnect = chkAutoReconnect.Checked
    End Sub

    Private Sub timerGetMainDeckStatus_Tick(sender As Object, e As EventArgs) Handles timerGetMainDeckStatus.Tick
        sLocalDeckStatus = frmTimecode.sDeckStatus
    End Sub

    Private Sub MenuStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles MenuStrip1.ItemClicked

    End Sub

    ''' <summary>
    ''' Cycles through the enum's values from NONE up to BLOCKROLL and wraps back to NONE. The
    ''' chosen style stays in local_captionStyle for later sends.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btnCaptionStyle.Click
        'cycle thru the different caption styles
        If Me.local_captionStyle = CType([Enum].GetValues(GetType(CCSTYLETYPE)), Int32()).Max Then
            Me.local_captionStyle = CType([Enum].GetValues(GetType(CCSTYLETYPE)), Int32()).Min

        Else
            Me.local_captionStyle += 1

        End If
        btnCaptionStyle.Text = "Style: " + PublicVars.itoeCaptionStyle(Me.local_captionStyle)
    End Sub

    ''' <summary>
    ''' Sends a fixed test element as raw bytes, skipping the break normalisation and HTML encoding
    ''' that the other send methods apply.
    ''' </summary>
    Private Sub btnFoo_Click(sender As Object, e As EventArgs) Handles btnFoo.Click
        Dim s As String
        Dim iLen As Integer

        Dim outBuff(1024 * 2) As Byte

        s = "<line captionStyle='popon' rollupType='2' rollupBase='15'>hello &amp;&amp;nbsp;&amp;nbsp;&amp;nbsp;mud<br />world</line>"
        iLen = encUtf8.GetBytes(s, 0, s.Length, outBuff, 0)
        tcpOut.Write(outBuff, iLen)

    End Sub
End Class
