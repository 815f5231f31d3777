Option Compare Text

Imports System.IO

Partial Public Class frmTimecode
    Inherits System.Windows.Forms.Form

    Public Function doLoadFile(ByVal bWithDialog As Boolean) As Boolean
        '***************************************************************************************************************************************************************************
        ' * fm_doLoadFile
        ' *
        ' **************************************************************************************************************************************************************************/
        Dim iPos As Integer

        Dim szFilePathOnly As String

        Dim strPrevCaptionStyle As String = ""
        Dim strPrevColor As String = ""
        Dim strPrevBgColor As String = ""
        Dim strPrevSize As String = ""

        Dim strTmp As String

        Dim strCaption As String

        Dim strAlign As String = ""

        Dim strCaptionStyle As String = ""

        Dim strColor As String = ""

        Dim strBgColor As String = ""

        Dim strFontSize As String = ""

        Dim strBgImage As String

        Dim strPrevBgImage As String = ""

        Dim strPrevAlign As String = ""

        Dim bOK As Boolean

        ' pause everything
        demoStartStop(False)

        If bWithDialog Then

            FileDialog.InitialDirectory = PublicVars.g_sPath
            FileDialog.FileName = PublicVars.g_sFilePath
            FileDialog.Filter = "Text(*.txt)|*.txt|File set (*.cct)|*.cct|All files (*.*)|*.*"

            If FileDialog.ShowDialog(Me) = DialogResult.OK Then

                PublicVars.g_sFilePath = FileDialog.FileName

                PublicVars.g_sFile = New IO.FileInfo(PublicVars.g_sFilePath).Name

                iPos = InStrRev(PublicVars.g_sFilePath, "\")

                ' The path keeps its trailing backslash, e.g. "C:\shows\a.txt" gives "C:\shows\".
                PublicVars.g_sPath = Mid$(PublicVars.g_sFilePath, 1, iPos)

            Else

                ' user cancelled
                Return False

            End If

        End If

        ' String.EndsWith ignores Option Compare Text, so it is told to ignore case. A file set
        ' returns before encoding and type detection.
        If PublicVars.g_sFilePath.Trim.EndsWith(".cct", StringComparison.OrdinalIgnoreCase) Then

            doLoadFileSet(PublicVars.g_sFilePath)

            Return True

        End If

        'check to make sure the file can be opened
        Try

            ' Opening a reader fails if the file is missing or held by another program; it is done
            ' before any shared state is changed, so a failure here leaves the current show
            ' intact.
            Dim a As New System.IO.StreamReader(PublicVars.g_sFilePath)
            a.Close()
            a.Close()
            a.Dispose()

        Catch ex As Exception
            MsgBox("frmTimecode: doLoadFile: Unable to open file [" & PublicVars.g_sFilePath & "]." & vbCrLf & vbCrLf & "Make sure some other application doesn't have it open.")
            Return False
        End Try

        'make sure the guideStream cannot be started or moved out of the way
        PublicVars.guideStreamLocked = False

        deleteStreamByLangXml(PublicVars.sGuideLangXml)

        closeAllStreams()

        ' When rebuilding from a file set, the switching list is kept; only a fresh load clears
        ' it.
        If PublicVars.myFiles.reloading = False Then
            'We will wipe out the switching list only if we are loading a new file (not recreated from .cct)
            PublicVars.myFiles.mainFile = ""
            PublicVars.myFiles.streamFiles.Clear()
        End If

        PublicVars.g_sGuideScriptFilePath = Path.GetFullPath(PublicVars.g_sFilePath)

        PublicVars.myFiles.mainFile = PublicVars.g_sGuideScriptFilePath

        PublicVars.preshowIndexStart = 0
        PublicVars.preshowIndexEnd = 0

        ' The offset file shares the script's base name, e.g. "show.txt" gives "show.off". When
        ' none exists, g_sOffsetFilePath keeps its earlier value.
        iPos = InStrRev(PublicVars.g_sFilePath, ".")
        If iPos > 0 Then
            'if there is an .off file, use it
            szFilePathOnly = Mid$(PublicVars.g_sFilePath, 1, iPos - 1)

            szFilePathOnly = Mid$(PublicVars.g_sFilePath, 1, iPos - 1) & ".off"

            If FileExists(szFilePathOnly) Then

                PublicVars.g_sOffsetFilePath = szFilePathOnly

            End If
        End If

        ' InStr matches the extension text anywhere in the path, not only at the end. The branches
        ' are tried in order, so a folder named "x.tt" makes a .txt script load as timed text. The
        ' TDS branch leaves the type UNKNOWN for LoadFromFileTDS to set from the file's headers.
        If (InStr(PublicVars.g_sFilePath.ToLower, ".tds") > 0) Or (InStr(PublicVars.g_sFilePath.ToLower, ".raw") > 0) Then

            PublicVars.g_inputFileType = PublicVars.fileType.UNKNOWN

            PublicVars.thisFileEncoding = PublicVars.enc1252

        ElseIf (InStr(PublicVars.g_sFilePath.ToLower, ".xml") > 0) Or (InStr(PublicVars.g_sFilePath.ToLower, ".tt") > 0) Or (InStr(PublicVars.g_sFilePath.ToLower, ".dfxp") > 0) Then

            PublicVars.g_inputFileType = PublicVars.fileType.TT

            PublicVars.thisFileEncoding = PublicVars.encUtf8

        ElseIf (InStr(PublicVars.g_sFilePath.ToLower, ".txt") > 0) Then

            PublicVars.g_inputFileType = PublicVars.fileType.TEXTBLANKSEPARATED

            PublicVars.thisFileEncoding = PublicVars.encUtf8

        Else
            'should not fall through to this point
            PublicVars.thisFileEncoding = PublicVars.enc1252
        End If

        ' This runs after the offset path and encoding are chosen above.
        readOffsetFile()

        Select Case PublicVars.g_inputFileType

            Case PublicVars.fileType.UNKNOWN, PublicVars.fileType.TDS_LINE_21, PublicVars.fileType.TDS_RWC_RAW, PublicVars.fileType.TDS_TEST_CAPTIONS

                bOK = myBursts.LoadFromFileTDS(PublicVars.g_sFilePath, PublicVars.thisFileEncoding)

                If Not bOK Then

                    doLoadFile = False
                    makeMLB()
                    Return False

                End If

            Case PublicVars.fileType.TT

                ' The Timed Text ingest does NOT require a FPS conversion (from 25 to 30, etc)
                ' because the Timed Text playouts output on the output FPS selected by the user in the GUI
                ' so the timecode as listed in the file is ELAPSED and that maps to the control events embedded
                ' in COMPLETE captions in Timed Text format document
                ' and do NOT run any FPS conversion
                ' the player object itself makes the conversion to the playout TC format when outputting to the decoder
                bOK = myBursts.loadFromTT(PublicVars.g_sFilePath, Nothing)

                If Not bOK Then
                    doLoadFile = False
                    makeMLB()
                    Return False
                End If

            Case PublicVars.fileType.TEXTBLANKSEPARATED


                bOK = myBursts.loadFromFilePlainTextBlankLine(PublicVars.g_sFilePath, PublicVars.thisFileEncoding)

                If Not bOK Then
                    'wrong file encoding set
                    doLoadFile = False
                    makeMLB()
                    ' The grid list is rebuilt before returning, so nothing of the failed file is
                    ' shown.
                    Return False
                End If

        End Select

        'guideStreamLangXml is not set elsewhere on this form or it's code files as it is not a GW channel
        PublicVars.sGuideLangXml = myBursts.LanguageXml 'we may run into some issues here - will see - good to be able to have sub'd out streams 'controlable'
        PublicVars.sChannelType = myBursts.ChannelType

        If PublicVars.g_inputFileType = PublicVars.fileType.TDS_TEST_CAPTIONS Then
            selectTimecodeType(1) ' they have non drop frame TC
        End If

        g_nFileFPS = myBursts.FPS

        PublicVars.g_sFirstTime = myBursts.FirstTime

        PublicVars.g_sLastTime = myBursts.LastTime

        tbMessages.Text = "Event Count: " & myBursts.Count().ToString & vbCrLf &
                          "Language: " & myBursts.Language & vbCrLf
        tbMessages.Text = tbMessages.Text & "Channel Type: " & myBursts.ChannelType.ToUpper & vbCrLf &
                          "Default Display Style: " & PublicVars.itoeCaptionStyle(PublicVars.fileCaptionStyle).ToUpper & vbCrLf &
                          myBursts.Messages

        tbFile.Text = PublicVars.g_sFilePath
        tbFile.Focus()
        tbFile.Select(tbFile.TextLength, 0)
        tbFile.ScrollToCaret()

        'set the program in the GUI only if the TT had a Title element set
        'otherwise let it write over with the last 
        If myBursts.Title.Trim.Length > 0 Then
            tbProgram.Text = myBursts.Title.Trim

            PublicVars.theChannel.program = tbProgram.Text

            tbChannelProgram.Text = PublicVars.theChannel.program
        Else
            tbProgram.Text = PublicVars.theChannel.program
        End If


        ' Running time is last minus first in HH:MM:SS:FF form, then converted to a frame count.
        SubtractTC(PublicVars.g_sRunningTime, myBursts.LastTime, myBursts.FirstTime)

        PublicVars.g_lRunningTime = TCToFrames(PublicVars.g_sRunningTime)

        Dim newitem As String = ""

        Dim aBurst As Burst

        Dim nBurst As Integer

        Dim nPrevCaptionStyle As Integer

        PublicVars.bInMonologue = False

        makeMLB()

        dgv_code.dgvClear()

        dgv_code.dgvSetUiMode(PublicVars.UI_MODE_RUN)

        Dim colIndex As Integer

        'use the guideStreamLangXml in this code b/c the entire guide is done with one single lank CODE in the file and leave other channels to the language switch streams
        colIndex = dgv_code.dgvAddColumn(PublicVars.sGuideLangXml, PublicVars.langXmlToEnglish(PublicVars.sGuideLangXml) & " (" & PublicVars.sGuideLangXml & ") - " & PublicVars.sChannelType)

        'make the primary code langauge bold
        PublicVars.dgv.Columns.Item(colIndex).HeaderCell.Style.Font = New Font(PublicVars.guideFont, FontStyle.Bold)

        PublicVars.dgv.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing

        ' This is wide enough for five-digit row numbers plus 10 pixels of padding.
        PublicVars.dgv.RowHeadersWidth = dgv_code.dgvComputeTextWidth("00000") + 10

        For nBurst = 1 To myBursts.Count

            aBurst = myBursts.Item(nBurst)

            newitem = ""

            strAlign = aBurst.textALign

            strFontSize = aBurst.fontSize

            strCaptionStyle = aBurst.captionStyle

            strColor = aBurst.color

            strBgColor = aBurst.bgcolor


            Select Case PublicVars.g_inputFileType

                Case PublicVars.fileType.TDS_LINE_21, PublicVars.fileType.TDS_RWC_RAW

                    strCaption = aBurst.sBurst

                Case PublicVars.fileType.TDS_TEST_CAPTIONS

                    'use the natural HTMLBREAK formatting (Compatible with SOX/Dataworld and PACdisplay outputs
                    strCaption = aBurst.burstHtml

                Case PublicVars.fileType.TT

                    'strip italic
                    'as soon as it is read in use the natural HTMLBREAK formatting (Compatible with SOX/Dataworld and PACdisplay outputs
                    'otherwise all the <FORMATTEDREADOUT> tags need to be fixed inside the burst
                    strCaption = htmlStripItalics(aBurst.burstHtml)

                Case PublicVars.fileType.TEXTBLANKSEPARATED

                    strCaption = aBurst.burstPlainText

                Case Else

                    ' Returning here leaves the grid partly filled and the guide unlocked.
                    Return False

            End Select

            ' Preformatted captions keep their leading spaces for layout; the others are trimmed
            ' on both sides. If evaluates only the branch it takes, so the caption is decoded once.
            strCaption = If(aBurst.preformat, RTrim(convertAndDecode(strCaption)), Trim(convertAndDecode(strCaption)))
            strCaption = strCaption.Replace("<line>", "")

            strTmp = strCaption.Replace(vbCrLf, "")


            ' CType of a Boolean to Integer gives -1 for True and 0 for False, and -1 And'ed with
            ' the InStr position keeps that position. So the test passes only when the trimmed
            ' caption is exactly "<blank>". For "<blank>" it is -1 And 1 = 1; for "Hi <blank>" it
            ' is 0 And 4 = 0.
            If ((CType(strCaption.Trim.ToLower = "<blank>", Integer) And InStr(strCaption.ToLower, "<blank>")) <> 0) Then
                strTmp = ""
            Else
                'This is a legendary caption with no text.
                'Change it for rendering in tabluation.
                If aBurst.captionStyle = CCSTYLETYPE.POPON Then
                    ' Sox and DW both produce very wacky output if they see the invalid Ex,D EOC command bytes in markup text
                    ' when decoding an EOC text burst originating as a pop-on caption (all red boxes and such)
                    strCaption = strCaption.Replace("<blank>", "XXXXXXX ERASE XXXXXXX") 'changed from (Ex, D) command codes
                End If
            End If

            ' Only the upper-cased file name is shown, but changes are detected on the full
            ' bgImage value.
            strBgImage = Path.GetFileName(aBurst.bgImage.ToUpper)

            ' strTmp is the caption with CRLF removed, so a caption that is only line breaks also
            ' takes the blank branch.
            If Trim$(strTmp).Length = 0 Then
                'a blank caption line of text is displayed as a simple tabulation text
                newitem = newitem & IIf(nBurst = PublicVars.preshowIndexStart, " *** PRESHOW - START   ", "")
                newitem = newitem & IIf(nBurst = PublicVars.preshowIndexEnd, "   *** PRESHOW-END   ", "")
                newitem = newitem & IIf(strAlign <> strPrevAlign, " *** ALIGN: " & aBurst.textALign & "   ", "")

                newitem = newitem & IIf(strFontSize <> strPrevSize, " *** SIZE: " & aBurst.fontSize & "", "")

                'set for the next line compare
                strPrevAlign = strAlign

                newitem = newitem & IIf(aBurst.bgImage <> strPrevBgImage, "   *** " & strBgImage & " ***** ", "")

                newitem = newitem & vbCrLf & "XXXXXXX ERASE XXXXXXX"

                newitem = newitem & IIf(aBurst.adText.Length > 0, vbCrLf & "+++++++ AD: " & aBurst.adText, "")

                addToList(newitem)

                dgv_code.dgvAddToColumn(colIndex, newitem)

            Else

                'need to evaluate each row for its textalkign
                'we can only receive textalign at the beginning (not per row)
                'if a caption is center, there is not reason to show its row align
                'if a caption is not center, underline when a row is not what it should be.


                'cleanup the code reminders
                '1. convert the special stop commands which come from decrunching back to where they really belong:
                strCaption = strCaption.Replace("<STOP>", "[stop]").Replace("<stop>", "[stop]").Replace("<NOP>", "[nop]").Replace("<nop>", "[nop]")

                '2. remove all the remaining <formated><codes></please> some code may look like <br/><blank><br/><TEXTALIGN:CENTER/> to fix tabulation
                strCaption = System.Text.RegularExpressions.Regex.Replace(strCaption, "\<.*?\>", "")

                '3. now put back these highest priority stop commands if you removed some inside sleeping codes (should be last arbitrary replace all)
                strCaption = strCaption.Replace("[stop]", "<STOP>").Replace("[nop]", "<NOP>")

                strCaption = System.Text.RegularExpressions.Regex.Replace(strCaption, "&nbsp;", "")

                newitem = newitem & IIf(aBurst.isContinuation, "--continue", "")

                newitem = newitem & IIf(strCaptionStyle <> strPrevCaptionStyle, " ***** " & PublicVars.itoeCaptionStyle(aBurst.captionStyle).ToUpper, "")

                strPrevCaptionStyle = strCaptionStyle

                newitem = newitem & IIf(aBurst.preformat, " *** PREFORMAT", "")

                newitem = newitem & IIf(nBurst = PublicVars.preshowIndexStart, " *** PRESHOW - START", "")
                newitem = newitem & IIf(nBurst = PublicVars.preshowIndexEnd, " *** PRESHOW-END", "")

                newitem = newitem & IIf(strAlign <> strPrevAlign, " *** ALIGN: " & aBurst.textALign.ToUpper & "", "")
                strPrevAlign = strAlign

                newitem = newitem & IIf(strColor <> strPrevColor, " *** COLOR: " & aBurst.color.ToUpper & "", "")
                strPrevColor = strColor

                newitem = newitem & IIf(strBgColor <> strPrevBgColor, " *** BGCOLOR: " & aBurst.bgcolor.ToUpper & "", "")
                strPrevBgColor = strBgColor

                newitem = newitem & IIf(strFontSize <> strPrevSize, " *** SIZE: " & UCase(aBurst.fontSize) & "", "")
                strPrevSize = strFontSize

                newitem = newitem & IIf(aBurst.musicWrap = True, " *** MUSICON ", "")

                'look for the '#' marker inside the lines to 
                Dim lines() As String = strCaption.Split(New String() {vbLf}, StringSplitOptions.None)

                Dim strLineColor As String

                Dim index As Integer = 1

                ' Row alignment and color are tagged only when they change, and the previous
                ' values carry over from earlier captions, so an unchanged row gets no tag.
                For Each l As String In lines
                    ' clinesTextAlign and clinesColor are read with a 1-based row number, while
                    ' lines() is 0-based; hence lines(index - 1) below. Timed Text and TDS captions
                    ' carry no per-row values, so their rows keep the caption's.
                    If index <= aBurst.clinesTextAlign.Count Then
                        strAlign = aBurst.clinesTextAlign(index)
                        strLineColor = aBurst.clinesColor(index)
                    End If

                    If strAlign <> strPrevAlign Then
                        l = l & "  #" & strAlign.ToUpper
                        strPrevAlign = strAlign
                    End If

                    If strLineColor <> strPrevColor Then
                        l = l & "  #COLOR" & "=" & strLineColor.ToUpper
                        strPrevColor = strLineColor
                    End If

                    lines(index - 1) = l

                    index += 1

                Next

                strCaption = String.Join(vbCrLf, lines)

                newitem = newitem & IIf(aBurst.bgImage <> strPrevBgImage, " ***** " & strBgImage, "")

                newitem = newitem & vbCrLf & strCaption

                newitem = newitem & IIf(aBurst.adText.Length > 0, vbCrLf & "+++++++ AD: " & aBurst.adText, "")

                addToList(newitem)

                dgv_code.dgvAddToColumn(colIndex, newitem)

            End If

            strPrevBgImage = aBurst.bgImage

            nPrevCaptionStyle = aBurst.captionStyle

            ' After the row loop, strAlign holds the last row's alignment, so the next caption is
            ' compared against that row, not its caption-level value.
            strPrevAlign = strAlign
        Next

        ' Burst numbering is 1-based.
        myBursts.m_iCurBurst = 1

        ' With no rows, CurrentCell would be Nothing, so selection and stream alignment are
        ' skipped.
        If PublicVars.dgv.Rows.Count > 0 Then
            dgv_code.dgvSetSelection(0)
            positionAllStreamsAtCurrent(PublicVars.dgv.CurrentCell.RowIndex)
        End If

        addStream(False, PublicVars.g_sFilePath, New FileOffsetClass)

        wait(0.5)

        Invoke(PublicVars.arngWindows)

        Activate()

        PublicVars.dgv.Focus()


        myBursts.m_iCurBurst = 1

        PublicVars.guideStreamLocked = True

        PublicVars.guideTrackEventsCount = myBursts.Count()

        Return True
    End Function

    Public Sub addToList(ByVal s As String, Optional ByVal sComments As String = "")

        Exit Sub
    End Sub

    Public Sub nextItem()
        '*********************************************************************************
        ' * nextItem
        ' *
        ' * Purpose: This is bound to the down arrow key.
        ' *			The down arrow key selects the next line in our list box.
        ' *
        ' *********************************************************************************/

        If PublicVars.dgv.SelectedRows(0).Index < (PublicVars.dgv.Rows.Count - 1) Then

            ' The monologue line resets only when stepping forward.
            PublicVars.iMonologueLine = 1

            dgv_code.dgvSetSelection(PublicVars.dgv.SelectedRows(0).Index + 1)

            nextCaption()

            'rewire all other streams to point to the same line number (regardless of number of bursts in them all individually)
            positionAllStreamsAtCurrent(PublicVars.dgv.SelectedRows(0).Index)

        End If

    End Sub

    Public Sub prevItem()
        '*********************************************************************************
        ' * prevItem
        ' *
        ' * Purpose: This is bound to the up arrow key.
        ' *			The up arrow key selects the previous line in our list box.
        ' *
        ' **********************************************************************************

        If PublicVars.dgv.SelectedRows(0).Index > 0 Then

            dgv_code.dgvSetSelection(PublicVars.dgv.SelectedRows(0).Index - 1)

            prevCaption()

            'rewire all other streams to point to the same line number (regardless of number of bursts in them all individually)
            positionAllStreamsAtCurrent(PublicVars.dgv.SelectedRows(0).Index)

        End If


    End Sub

    Public Sub selectItem(ByVal i As Integer)
        '*********************************************************************************
        ' * selectItem
        ' *
        ' * Purpose: Selects an item in the list box.
        ' *
        ' *********************************************************************************/

    End Sub

    Public Sub scrollListDown()
        '*********************************************************************************
        ' * scrollListDown
        ' *
        ' * Purpose: Scrolls the listbox down.
        ' *
        ' *********************************************************************************/

    End Sub

    Public Sub scrollListUp()
        '*********************************************************************************
        ' * scrollListUp
        ' *
        ' * Purpose: Scrolls the listbox up (back).
        ' *
        ' *********************************************************************************/

    End Sub


    Public Sub initGlobals()
        '*********************************************************************************
        ' * initGlobals
        ' *
        ' * Purpose: Initializes all the global variables.
        ' *
        ' *********************************************************************************/

        PublicVars.iFormTop = 0
        PublicVars.iFormLeft = 0

        g_nFileFPS = 30

        ' "24:00:00:00" lies past any time of day and marks no previous time.
        PublicVars.g_szPrevGoodTime = "24:00:00:00"

        PublicVars.g_szPrevBadTime = "24:00:00:00"

        PublicVars.bReverse = True

        PublicVars.iMusicSub = PublicVars.iMusicSub

        PublicVars.g_sFirstTime = "00:00:00:00"
        ' The last time starts at the end of the day so any file time falls before it.
        PublicVars.g_sLastTime = "24:00:00:00"
        PublicVars.g_sRunningTime = "00:00:00:00"
        PublicVars.g_sPendingTime = "00:00:00:00"
        PublicVars.g_sPendingTimeOff = "00:00:00:00"
        PublicVars.g_sOffset = "00:00:00:00"
        PublicVars.g_sTimeNow = "00:00:00:00"
        PublicVars.g_sTimeNowEffective = "00:00:00:00"
        PublicVars.g_nBadTimeConfidence = 0
        PublicVars.g_inputFileType = PublicVars.fileType.UNKNOWN
        PublicVars.g_sOffsetExternal = "00:00:00:00"
        PublicVars.g_offsetType = PublicVars.offsetType.EARLIER
        PublicVars.g_bSyncNeeded = True

        ' The decoder memory starts empty for the first decode.
        Line21ToDataWall.initDecoder()

        PublicVars.myFiles.streamFiles = New Collection

    End Sub

    Public Sub doMainLoop()
        '*********************************************************************************
        ' * doMainLoop
        ' *	The background timer processor. Runs every so many seconds (specified in SetTimer
        ' *	call) to update our internal clock. We use information from the input file(s) 
        ' *	for the bulk of our processing.
        ' *
        ' *********************************************************************************

    End Sub

    '***************************************************************************************************************************************************************************
    ' * fromReadable
    ' *
    ' * Purpose: The cleaner file inputs send the data as a string of ANSI characters
    ' *          that are encoded so they should be displayable... This converts that
    ' *          string back to the raw character data.
    ' *
    ' **************************************************************************************************************************************************************************/

    Public Function fromReadable(ByVal strSrc As String) As String
        '// Converts the input data into the original 0's and 1's

        Dim iValue As Integer
        Dim i As Integer
        Dim szChar As String
        Dim szTempDW As String

        szTempDW = ""

        For i = 1 To Len(strSrc)
            szChar = Mid$(strSrc, i, 1)

            ' The marker is followed by two hex digits that become one character, e.g. "û41" gives
            ' Chr(&H41) = "A". The two i increments plus Next skip the marker and both digits. If
            ' the marker is last, Val("&h") is 0 and Chr(0) is appended.
            If szChar = "û" Then

                i = i + 1

                iValue = CType(Val("&h" & Mid$(strSrc, i, 2)), Integer)
                ' Chr maps values above 127 through the current ANSI code page.
                szTempDW = szTempDW & Chr(iValue)
                i = i + 1

            Else

                szTempDW = szTempDW & szChar

            End If

        Next

        fromReadable = szTempDW

    End Function

    Public Sub doSetPrivateDir()

        ' The delegate is actually called from a different thread context, but executes in the main thread
        ' This can cause unexpected behaior for the target method, which in this case touches the GUI

        If lbStreams.Items.Count < 1 Then
            Exit Sub
        End If

        ' The first stream entry is the one that sends the private directory.
        Dim t As showFormClass = CType(lbStreams.Items.Item(0), showFormClass)

        PublicVars.setPrivateDirDelegate = New PublicVars.subNoParamsDelegate(AddressOf t.theForm.sendPrivateDir)

        ' This must run on the TCP thread before the delegate is invoked on the UI thread.
        t.m_form.tcpOut.AttachThread() ' must be called on the tcp-running thread to participate

        ' Invoke blocks until the delegate has run on the form's thread.
        Me.Invoke(PublicVars.setPrivateDirDelegate)

    End Sub

    '***************************************************************************************************************************************************************************
    ' * setupPrefs
    ' *
    ' * Purpose: This handles the display and usage of the preferences dialog or form.
    ' *
    ' **************************************************************************************************************************************************************************/


    Public Sub setupPrefs()

        ' A visible preferences form is restored rather than shown a second time.
        If My.Forms.frmPrefs.Visible Then

            My.Forms.frmPrefs.WindowState = FormWindowState.Normal

            Exit Sub

        End If

        My.Forms.frmPrefs.Show(Me)

        Exit Sub

    End Sub

    Public Sub eraseDisplay()

        Exit Sub

    End Sub

    '***************************************************************************************************************************************************************************
    ' * decodeRawBurst
    ' *
    ' * Purpose: This routine decodes a complete burst of data received from the serial port.
    ' *
    ' **************************************************************************************************************************************************************************/


    Public Function decodeRawBurst(ByVal sIn As String) As String
        Dim i As Integer
        Dim strLine1, strLine2, strLine3, strLine4, strMem As String

        strMem = fromReadable(sIn)

        ' A five-character burst carries no rows and decodes to an empty caption.
        If Len(strMem) = 5 Then
            Return ""
        End If

        '=========  New D.W. Format
        '   [the data is really only in the last 20 bytes...with last 4;4;4;4]

        strMem = Mid$(strMem, 5) ' Then it is okay to remove the black space character (00) from first byte

        strMem = Mid$(strMem, 5) ' Remove rest of black space

        strLine1 = ""

        For i = 1 To 32

            ' Each character is prepended, so every row comes out reversed from its stored order.
            strLine1 = Mid$(strMem, i, 1) & strLine1

        Next

        strMem = Mid$(strMem, 33)

        strMem = Mid$(strMem, 5) ' Remove rest of black space

        strLine2 = ""

        For i = 1 To 32

            strLine2 = Mid$(strMem, i, 1) & strLine2

        Next

        strMem = Mid$(strMem, 33) ' Remove black space

        strMem = Mid$(strMem, 5) ' Remove black space

        strLine3 = ""

        For i = 1 To 32

            strLine3 = Mid$(strMem, i, 1) & strLine3

        Next

        strMem = Mid$(strMem, 33) ' Remove black space

        strMem = Mid$(strMem, 5) ' Remove black space

        strLine4 = ""

        For i = 1 To 32

            strLine4 = Mid$(strMem, i, 1) & strLine4

        Next

        strMem = strLine1 & vbCrLf & strLine2 & vbCrLf & strLine3 & vbCrLf & strLine4

        ' Character 127 is shown as the music substitute.
        strMem = Replace(strMem, Chr(127), PublicVars.iMusicSub)

        Return strMem

    End Function

    '***************************************************************************************************************************************************************************
    ' * decodeL21Burst
    ' *
    ' * Purpose: This routine decodes a complete 4-byte burst of line 21 data received from the serial port. 
    ' *			It cannot handle multi-burst data. Cannot handle "old-style" coding.
    ' *
    ' **************************************************************************************************************************************************************************/

    Public Function decodeL21Burst(ByVal sIn As String) As String
        '***************************************************************************************************************************************************************************
        ' * decodeL21Burst
        ' *
        ' * This version calls the Line21ToDataWall.vb class file routines.
        ' **************************************************************************************************************************************************************************/
        Dim strInputBurst As String

        Dim i As Integer

        Dim strLine21Frame As String

        '-------------- first convert from readable string to raw characters

        strInputBurst = fromReadable(sIn)

        '-------------- then convert line 21 data to dataWall 004 burst format

        strLine21Frame = ""

        Dim strDecoded As String = ""

        'decode all the line21 characters it contains
        For i = 1 To Len(strInputBurst)

            ' this function appends the output of the translation to the end of a dataMemory object
            Line21ToDataWall.L21Decode(Mid$(strInputBurst, i, 1), strDecoded)

            ' strDecoded is overwritten by each decode call, so it is appended once per input
            ' character.
            strLine21Frame = strLine21Frame & strDecoded

        Next

        Return strLine21Frame

    End Function

    Public Function convertAndDecode(ByVal sIn As String) As String
        '***************************************************************************************************************************************************************************
        ' * convertAndDecode
        ' *
        ' * Purpose: Remove all the black space/control/timecode glyphs.
        ' *
        ' **************************************************************************************************************************************************************************/
        Dim inBurst As String

        Dim tmpBurst As String

        Dim outBurst As String

        Dim rgCaptions() As String

        Dim i As Integer

        Dim caption As String

        tmpBurst = ""
        outBurst = ""

        convertAndDecode = ""

        inBurst = fromReadable(sIn)

        If PublicVars.g_inputFileType = PublicVars.fileType.TDS_RWC_RAW Then
            'the file is pure data wall codes (data and commands)

            PublicVars.g_sPendingDataDW = inBurst

            convertAndDecode = decodeRawBurst(PublicVars.g_sPendingDataDW)

        ElseIf PublicVars.g_inputFileType = PublicVars.fileType.TEXTBLANKSEPARATED Then
            'there is only one line of text per <break>
            convertAndDecode = sIn

        ElseIf PublicVars.g_inputFileType = PublicVars.fileType.TDS_LINE_21 Then

            '-------- Version using the line21 to data-wall decoder

            For i = 1 To Len(inBurst)

                ' this function appends the output of the translation to the end of a dataMemory object
                ' the following values accumulate inside the LineToDW class as frames are added to them
                ' dataCode
                ' dataParameter
                ' dataCharacter
                ' dataAttribute

                Line21ToDataWall.L21Decode(Mid$(inBurst, i, 1), tmpBurst)

                outBurst = outBurst & tmpBurst

            Next

            PublicVars.g_sPendingDataDW = Line21ToDataWall.itoiDW(Line21ToDataWall.DM)

            convertAndDecode = decodeRawBurst(PublicVars.g_sPendingDataDW)

        ElseIf PublicVars.g_inputFileType = PublicVars.fileType.TDS_TEST_CAPTIONS Or PublicVars.g_inputFileType = PublicVars.fileType.TT Then

            '-------- Version using the html caption with <br /> breaks to separate the rows decoder
            ' Basic implementation here, just break the lines and transmit them. A Timed Text
            ' caption comes here already stripped of its italic and style items by doLoadFile
            ' (htmlStripItalics), which also unescaped its text, so it is not parsed as markup again.

            rgCaptions = Split(inBurst, "<br />", , CompareMethod.Text)

            'reset the data memory in the line21ToDataWall class instance so it can be reused to accumulate the next translation
            Line21ToDataWall.initDecoder()

            For i = 0 To UBound(rgCaptions)
                'read rows and fill up DM data object in line21todatawall class instance
                caption = rgCaptions(i)

                ' Rows are numbered from 1 in the decoder memory.
                Line21ToDataWall.copyStringToMem(Line21ToDataWall.DM, i + 1, caption)
            Next

            ' put the translated dw frames from the line21todatawall object DM (a dataMemory object) to a command character string
            PublicVars.g_sPendingDataDW = Line21ToDataWall.itoiDW(Line21ToDataWall.DM)

            ' standard decode procedure for the dataWall Glyph Codes (now represented as byte strings)
            convertAndDecode = decodeRawBurst(PublicVars.g_sPendingDataDW)

        ElseIf PublicVars.g_sFilePath <> "" Then

            PublicVars.g_frmMain.doStatus("Unknown inputFileType [" & Format(PublicVars.g_inputFileType, "") & "]")

        End If

    End Function

    Public Function htmlStripItalics(ByVal sIn As String) As String

        Dim doc As New System.Xml.XmlDocument
        Dim pNodes As System.Xml.XmlNodeList
        Dim b As System.Xml.XmlNode
        Dim strTextNoItalics As String = ""

        ' The wrapper gives the fragment a single root; LoadXml throws an XmlException on
        ' malformed markup such as a bare "&".
        doc.LoadXml("<p>" & sIn & "</p>")

        ' The wrapper itself matches, as does any nested p. The text is reset for each match, so
        ' only the last p in document order is returned.
        pNodes = doc.DocumentElement.SelectNodes("//*[local-name()='p']")

        For Each pNode As Xml.XmlNode In pNodes

            strTextNoItalics = ""

            'select the subs now:
            b = pNode.FirstChild
            While Not IsNothing(b)
                ' Only direct text, span and br children are kept; any other child element is
                ' dropped with its content. Span text is flattened, and entities come back
                ' unescaped.
                Select Case b.LocalName
                    Case "#text"
                        'The #text node in XML DOM is any string literal inside text element node. It is represented in System.XML as XmlText node.
                        strTextNoItalics = strTextNoItalics & b.InnerText
                    Case "span"
                        strTextNoItalics = strTextNoItalics & b.InnerText

                    Case "br"
                        strTextNoItalics = strTextNoItalics & "<br />"

                End Select

                b = b.NextSibling
            End While

        Next

        Return strTextNoItalics

    End Function
End Class
