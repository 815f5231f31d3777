' Arithmetic on "hh:mm:ss:ff" timecode strings, plus the form's menu, find, drag-and-drop,
' projector and serial-output handlers. AddTC and SubtractTC carry or borrow field by field
' through getFmTC and putToTC, and wrap the frame field at g_nFileFPS. Everything else builds on
' those two: caption build-up compensation, offset-file loading, the speed-up and slow-down
' nudges, FlyWheel filtering and diffTCfr. They share g_sOffset, g_sPendingTime, g_szPrevGoodTime,
' g_szPrevBadTime and g_nBadTimeConfidence. Because Option Compare Text is on, StrComp and InStr
' here ignore case.
Option Compare Text 'This says any string comparisons will be done as if they're text, not binary (no "a" <> "A")

Imports System.ComponentModel
Imports System.Threading
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.IO.Ports
Imports System.Xml.Serialization
Imports System.Xml
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices


Partial Public Class frmTimecode
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds an estimated display time for one caption to g_sPendingTime. The estimate counts
    ''' readable characters, weights control characters extra and assumes two characters per frame.
    ''' </summary>
    Public Sub compensateForBuildup(sIn As String)
        '***
        '* This is NOT called for loading CEA-608
        '***
        Dim iLen As Integer, i As Integer
        Dim iCtrlCount As Integer, iCtrlTime As Integer
        Dim iStart As Integer, iEnd As Integer

        ' The last test requires TDS_LINE_21, so the code only runs for that input type.
        If (g_inputFileType <> fileType.TDS_RWC_RAW) AndAlso (g_inputFileType <> fileType.TDS_TEST_CAPTIONS) AndAlso (g_inputFileType = fileType.TDS_LINE_21) Then
            Dim sTmp As String = fromReadable(sIn)

            iLen = Len(sTmp)
            iCtrlCount = 0
            For i = 1 To iLen
                ' Any character below code 32 counts as a control character.
                If Asc(Mid$(sTmp, i, 1)) < 32 Then
                    iCtrlCount = iCtrlCount + 1
                End If
            Next

            ' Each control character is counted as two characters of display time. They are taken
            ' out of iLen and added back through iCtrlTime, which doubles again under auto pair
            ' doubling.
            iCtrlTime = iCtrlCount * 2
            iLen = iLen - iCtrlTime
            If g_bAutoPairDoubling Then
                iCtrlTime = iCtrlTime * 2
            End If

            ' iLen is now  character count (without spaces) of how long it should take to 
            ' read PLUS control characters..  We'll figure two chars per frame
            iStart = CInt((iLen + iCtrlTime) / 2)

            ' Worked example: 40 characters with 4 control characters gives iCtrlTime 8 and iLen
            ' 32, or iCtrlTime 16 under auto pair doubling. iStart is then CInt(48/2) = 24. CInt
            ' rounds halves to even, so 11/2 gives 6 and 13/2 gives 6. Estimates of 5 frames or
            ' fewer add nothing.
            If iStart > 5 Then
                'subtraction code
                Dim sLower As String
                Dim sUpper As String
                Dim ff As Integer, ss As Integer
                Dim iFinal As Integer
                Dim sPrevious As String, s As String

                iFinal = iStart - 5
                ' The split into seconds and frames always uses 30, not g_nFileFPS: iFinal 19
                ' becomes "00:00:00:19", and iFinal 65 becomes "00:00:02:05".
                ss = iFinal \ 30
                ff = iFinal - (ss * 30)
                sLower = "00:00:" & Format(ss, "00") & ":" & Format(ff, "00")

                'now, addition code
                sPrevious = g_sPendingTime
                ' AddTC writes digits into this template in place, so the template supplies the
                ' colons and the 11-character length.
                s = "  :  :  :  "
                AddTC(s, sPrevious, sLower)
                g_sPendingTime = s

            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads "key = value" lines from g_sOffsetFilePath and sets the global offset. Every matching
    ''' line overwrites the result, so the last one wins. Keys compare without regard to case. Lines
    ''' without "=" have an empty key and are ignored.
    ''' </summary>
    Public Sub readOffsetFile()
        Dim sr As StreamReader = Nothing
        Dim sRecord As String
        Dim sKey As String, sValue As String

        ' With no offset file configured, the current offset stays as it is.
        If (Len(g_sOffsetFilePath) = 0) Then Exit Sub

        Try
            ' Open file
            sr = New StreamReader(g_sOffsetFilePath, enc1252)

            ' cycle through
            Do While Not sr.EndOfStream
                sRecord = sr.ReadLine
                sKey = getKeyValKey(sRecord)
                sValue = getKeyValValue(sRecord)
                ' Apply same logic as loadInArguments
                If (StrComp("Offset", sKey) = 0) Or (StrComp("Earlier", sKey) = 0) Then
                    ' Earlier or Offset takes the value as the offset itself.
                    g_sOffsetExternal = sValue
                    g_offsetType = offsetType.EARLIER
                    g_sOffset = g_sOffsetExternal
                ElseIf (StrComp("Later", sKey) = 0) Or (StrComp("Earlier", sKey) = 0) Then
                    g_sOffsetExternal = sValue
                    g_offsetType = offsetType.LATER
                    ' Later stores zero minus the value, wrapping below midnight. For example,
                    ' 00:00:02:00 becomes 23:59:58:00.
                    SubtractTC(g_sOffsetExternal, "00:00:00:00", sValue)
                    g_sOffset = g_sOffsetExternal
                ElseIf StrComp("Actual", sKey) = 0 Then
                    ' Actual gives 01:00:00:00 minus the value, so 00:59:50:00 becomes
                    ' 00:00:10:00. Actual and Cue leave g_offsetType as it was.
                    SubtractTC(g_sOffsetExternal, "01:00:00:00", sValue)
                    g_sOffset = g_sOffsetExternal
                ElseIf StrComp("Cue", sKey) = 0 Then
                    ' Cue gives the value minus one hour, so 01:00:10:00 becomes 00:00:10:00.
                    SubtractTC(g_sOffsetExternal, sValue, "01:00:00:00")
                    g_sOffset = g_sOffsetExternal
                End If
            Loop

            ' Close file
            sr.Close()
        Catch hell As Exception
            ' Settings applied from lines before the failure stay in effect.
            If sr IsNot Nothing Then sr.Close()
            MsgBox("readOffsetFile: Error reading file")
        End Try

    End Sub

    ''' <summary>
    ''' Returns the trimmed text before the first "="; "Cue = 01:00:10:00" gives "Cue". Without "=",
    ''' it returns "".
    ''' </summary>
    Public Function getKeyValKey(s As String) As String
        Dim key As String
        Dim ieq As Integer

        key = ""
        ieq = InStr(s, "=")

        If ieq > 0 Then
            key = LTrim$(RTrim$(Mid$(s, 1, ieq - 1)))

        End If

        Return key

    End Function

    ''' <summary>
    ''' Returns the trimmed text after the first "=", so later "=" signs stay in the value. Without
    ''' "=", it returns "".
    ''' </summary>
    Public Function getKeyValValue(s As String) As String
        Dim val As String
        Dim ieq As Integer

        val = ""
        ieq = InStr(s, "=")

        If ieq > 0 Then
            val = LTrim$(RTrim$(Mid$(s, ieq + 1)))

        End If

        Return val

    End Function

    ''' <summary>
    ''' Writes s1 minus s2 into d, one field at a time and borrowing from the next field. Frames
    ''' borrow g_nFileFPS, seconds and minutes borrow 60, and hours wrap by adding 24. d must
    ''' already be at least 11 characters long, since putToTC overwrites only the digit positions.
    ''' </summary>
    Public Sub SubtractTC(ByRef d As String, s1 As String, s2 As String)
        Dim iTmp As Integer, iBorrow As Integer

        iTmp = getFmTC(s1, FRM) - getFmTC(s2, FRM)
        iBorrow = 0
        ' At 30 fps, 00:00:01:00 minus 00:00:00:05: frames give -5, plus 30 is 25, and borrow 1.
        ' Seconds give 1-0-1 = 0. The result is 00:00:00:25.
        If (iTmp < 0) Then
            iBorrow = iBorrow + 1
            iTmp = iTmp + g_nFileFPS
        End If
        putToTC(d, FRM, iTmp)

        iTmp = getFmTC(s1, SEC) - getFmTC(s2, SEC) - iBorrow
        iBorrow = 0
        If (iTmp < 0) Then
            iBorrow = iBorrow + 1
            iTmp = iTmp + 60

        End If
        putToTC(d, SEC, iTmp)

        iTmp = getFmTC(s1, MNS) - getFmTC(s2, MNS) - iBorrow
        iBorrow = 0
        If (iTmp < 0) Then
            iBorrow = iBorrow + 1
            iTmp = iTmp + 60

        End If
        putToTC(d, MNS, iTmp)

        iTmp = getFmTC(s1, HRS) - getFmTC(s2, HRS) - iBorrow
        iBorrow = 0
        ' A negative total wraps to the previous day: 00:00:00:00 minus 00:00:00:01 gives
        ' 23:59:59:(fps-1).
        If (iTmp < 0) Then
            iTmp = iTmp + 24
        End If
        putToTC(d, HRS, iTmp)
    End Sub

    ''' <summary>
    ''' Writes s1 plus s2 into s with a carry chain that mirrors SubtractTC; s must already be at
    ''' least 11 characters long. At 30 fps, 00:00:00:20 plus 00:00:00:15 gives 35 frames, which
    ''' becomes 05 with carry 1, so the result is 00:00:01:05. Each field assumes in-range inputs,
    ''' so at most one carry is ever needed.
    ''' </summary>
    Public Sub AddTC(ByRef s As String, s1 As String, s2 As String)
        Dim iTmp As Integer, iCarry As Integer

        iTmp = getFmTC(s1, FRM) + getFmTC(s2, FRM)
        iCarry = 0
        If (iTmp >= g_nFileFPS) Then
            iCarry = iCarry + 1
            iTmp = iTmp - g_nFileFPS
        End If
        putToTC(s, FRM, iTmp)

        iTmp = getFmTC(s1, SEC) + getFmTC(s2, SEC) + iCarry
        iCarry = 0
        If (iTmp > 59) Then
            iCarry = iCarry + 1
            iTmp = iTmp - 60
        End If
        putToTC(s, SEC, iTmp)

        iTmp = getFmTC(s1, MNS) + getFmTC(s2, MNS) + iCarry
        iCarry = 0
        If (iTmp > 59) Then
            iCarry = iCarry + 1
            iTmp = iTmp - 60
        End If
        putToTC(s, MNS, iTmp)

        iTmp = getFmTC(s1, HRS) + getFmTC(s2, HRS) + iCarry
        iCarry = 0
        ' Hours wrap at 24, so 23:00:00:00 plus 02:00:00:00 gives 01:00:00:00.
        If (iTmp > 23) Then
            iTmp = iTmp - 24
        End If
        putToTC(s, HRS, iTmp)

    End Sub

    ''' <summary>
    ''' Reads the two-character field that starts at position i as a number; for example, "12" gives
    ''' 10*1+2 = 12. Non-digit characters produce meaningless values rather than an error.
    ''' </summary>
    Private Function getFmTC(s As String, i As Integer) As Integer
        Return 10 * (Asc(Mid$(s, i, 1)) - Asc("0")) + (Asc(Mid$(s, i + 1, 1)) - Asc("0"))

    End Function

    ''' <summary>
    ''' Writes v as two ASCII digits at positions i and i+1 (7 becomes "07"), replacing characters
    ''' in s without changing its length. v is expected to be 0 to 99.
    ''' </summary>
    Private Sub putToTC(ByRef s As String, i As Integer, v As Integer)
        Dim d As Integer

        d = v Mod 10
        Mid$(s, i + 1, 1) = Chr(d + Asc("0"))
        d = v \ 10
        Mid$(s, i, 1) = Chr(d + Asc("0"))

    End Sub

    ''' <summary>
    ''' At 30 fps, 00:01:02:03 gives 3 + 2*30 + 1*30*60 = 1863 frames.
    ''' </summary>
    Public Function TCToFrames(s As String) As Long
        Dim i As Long

        i = getFmTC(s, FRM)
        i = i + getFmTC(s, SEC) * g_nFileFPS
        i = i + getFmTC(s, MNS) * g_nFileFPS * 60
        i = i + getFmTC(s, HRS) * g_nFileFPS * 3600

        Return i

    End Function

    ''' <summary>
    ''' Whole hours, minutes and seconds plus frames as a fraction of a second: 01:00:10:15 at 30
    ''' fps gives 3600 + 10 + 15/30 = 3610.5.
    ''' </summary>
    Public Function TCToSecs(s As String) As Double
        Dim f As Double
        Dim l As Long

        f = 0
        l = getFmTC(s, HRS) * 3600 + getFmTC(s, MNS) * 60
        f = getFmTC(s, SEC)
        f = f + getFmTC(s, FRM) / g_nFileFPS

        TCToSecs = l + f

    End Function

    ''' <summary>
    ''' Frame count of sBig minus sLittle. Space(11) only provides room for SubtractTC; TCToFrames
    ''' reads just the digit fields, so the space separators do not matter. If sLittle is later than
    ''' sBig, the hour wrap turns the result into a count close to a full day.
    ''' </summary>
    Public Function diffTCfr(sBig As String, sLittle As String) As Long
        Dim sNow As String

        sNow = Space(11)
        SubtractTC(sNow, sBig, sLittle)
        diffTCfr = TCToFrames(sNow)

    End Function
    
    ''' <summary>
    ''' Filters an incoming timecode and replaces szTime with the accepted time. A reading no more
    ''' than one second after the last good time is accepted at once. Otherwise the last good time
    ''' is returned, and g_nBadTimeConfidence counts repeated readings that each move forward by up
    ''' to a second from the previous rejected one. Once the count exceeds DEF_CONFIDENCE, the next
    ''' reading is accepted and the count resets.
    ''' </summary>
    Public Sub FlyWheel(ByRef szTime As String)
        Dim bOverride As Boolean
        Dim szCurTime As String, szPrevGoodTime1 As String
        Dim szForFirstTime As String

        szForFirstTime = "00:00:00:00"
        szPrevGoodTime1 = "00:00:00:00"
        szCurTime = "00:00:00:00"
        bOverride = False

        szCurTime = "00:00:00:00"
        szPrevGoodTime1 = szTime

        If g_nBadTimeConfidence > DEF_CONFIDENCE Then
            bOverride = True

        Else
            ' A reading earlier than the last good time wraps to about 23 hours here, so it fails
            ' the one-second test below.
            SubtractTC(szCurTime, szPrevGoodTime1, g_szPrevGoodTime)

            ' Fixed-width digit fields with the same colons sort in time order as strings. StrComp
            ' below 1 means the difference is at most 00:00:01:00.
            If StrComp(szCurTime, "00:00:01:00") < 1 Then
                bOverride = True

            Else
                ' Was the old bad time substantially the same as this one?
                szForFirstTime = g_szPrevGoodTime

                SubtractTC(szCurTime, szPrevGoodTime1, g_szPrevBadTime)
                If StrComp(szCurTime, "00:00:01:00") < 1 Then
                    ' They're close and we're in override mode
                    If StrComp(szCurTime, "00:00:00:00") > 0 Then
                        g_nBadTimeConfidence = g_nBadTimeConfidence + 1
                    End If
                Else
                    g_nBadTimeConfidence = 0
                End If
            End If
        End If

        If bOverride = True Then
            g_nBadTimeConfidence = 0
            g_szPrevGoodTime = szPrevGoodTime1
            szForFirstTime = szPrevGoodTime1

        End If

        ' Each reading, accepted or not, becomes the reference for the next agreement check.
        g_szPrevBadTime = szPrevGoodTime1
        szTime = szForFirstTime

    End Sub

    ''' <summary>
    ''' Compares two times as digit strings and returns -1, 0 or 1. An 11-character "hh:mm:ss:ff"
    ''' has its separators removed, and an 8-character value is taken as already bare. Any other
    ''' length compares as "".
    ''' </summary>
    Public Function strCompTime(str1 As String, str2 As String) As Integer
        Dim s1 As String, s2 As String

        s1 = ""
        s2 = ""
        If Len(str1) = 11 Then
            s1 = Mid$(str1, 1, 2) + Mid$(str1, 4, 2) + Mid$(str1, 7, 2) + Mid$(str1, 10, 2)
        ElseIf Len(str1) = 8 Then
            s1 = str1
        End If

        If Len(str2) = 11 Then
            s2 = Mid$(str2, 1, 2) + Mid$(str2, 4, 2) + Mid$(str2, 7, 2) + Mid$(str2, 10, 2)
        ElseIf Len(str2) = 8 Then
            s2 = str2
        End If

        Return StrComp(s1, s2)

    End Function

    ''' <summary>
    ''' Always passes True to DataWall, whatever bDoIt holds.
    ''' </summary>
    Private Sub showStartupBarker(bDoIt As Boolean)
        DataWall.showStartupBarker(True)
    End Sub

    Private Sub showRandomMessage(ByVal sParam As String)
        DataWall.showRandomMessage(sParam)

    End Sub

    Private Sub tbMessages_TextChanged(sender As System.Object, e As System.EventArgs) Handles tbMessages.TextChanged

    End Sub

    Private Sub OpenFileToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles OpenFileToolStripMenuItem.Click
        doLoadFile(True)
    End Sub

    Private Sub OptionsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OptionsToolStripMenuItem.Click
        setupPrefs()
    End Sub

    Private Sub rbMinus_CheckedChanged(sender As System.Object, e As System.EventArgs)
        g_offsetType = offsetType.LATER

    End Sub
    Private Sub rbPlus_CheckedChanged(sender As System.Object, e As System.EventArgs)
        g_offsetType = offsetType.EARLIER

    End Sub
    Private Sub btnNextCaption_Click(sender As System.Object, e As System.EventArgs)
        nextItem()

    End Sub

    Public Sub nextCaption()
        Dim szNow As String = ""
        Dim b608 As String = ""

        ' On success, b608 holds the burst's raw data, which is decoded for display; Refresh
        ' repaints at once instead of waiting for the message loop.
        If myBursts.NextBurst(szNow, b608) Then
            rtbNextBurst.Text = convertAndDecode(b608)
            rtbNextBurst.Refresh()
        End If

    End Sub

    Private Sub btnPrevCaption_Click(sender As System.Object, e As System.EventArgs)
        prevItem()

    End Sub

    Public Sub prevCaption()
        Dim szNow As String = ""
        Dim b608 As String = ""

        ' Same display path as nextCaption, moving backwards through myBursts.
        If myBursts.PrevBurst(szNow, b608) Then
            rtbNextBurst.Text = convertAndDecode(b608)
            rtbNextBurst.Refresh()
        End If
    End Sub

    Public Sub someCaption(iWhich As Integer)
        Dim szNow As String = ""
        Dim b608 As String = ""

        ' Same display path, for the burst chosen by iWhich.
        If myBursts.SomeBurst(iWhich, szNow, b608) Then
            rtbNextBurst.Text = convertAndDecode(b608)
            rtbNextBurst.Refresh()
        End If

    End Sub

    Private Sub btnSpeedUp_Click(sender As System.Object, e As System.EventArgs)
        speedUp("00:00:00:01")
    End Sub

    ''' <summary>
    ''' Moves g_sOffset later by sHowMuch, for example one frame from the button. The Mid$ writes in
    ''' putToTC give the variable a new string, so sPrev keeps the old value for the status message.
    ''' </summary>
    Public Sub speedUp(sHowMuch As String)
        Dim sPrev As String

        sPrev = g_sOffset
        AddTC(g_sOffset, sPrev, sHowMuch)
        displayOffset(sPrev)

    End Sub

    Private Sub btnSlowDown_Click(sender As System.Object, e As System.EventArgs)
        slowDown("00:00:00:01")

    End Sub

    ''' <summary>
    ''' Moves g_sOffset back by sHowMuch. Below zero, it wraps to 23:59:59:xx.
    ''' </summary>
    Public Sub slowDown(sHowMuch As String)
        Dim sPrev As String

        sPrev = g_sOffset
        SubtractTC(g_sOffset, sPrev, sHowMuch)
        displayOffset(sPrev)

    End Sub

    Public Sub displayOffset(ByVal sPrev As String)
        doStatus("Offset " + sPrev + " -> " + g_sOffset)
    End Sub

    ''' <summary>
    ''' Swallows every key so the keyboard, including the space bar, cannot trigger the start/stop
    ''' button; KeyPress and KeyUp do the same.
    ''' </summary>
    Private Sub btnToggleStartStop_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        e.SuppressKeyPress = True
        e.Handled = True
    End Sub

    Private Sub btnToggleStartStop_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs)
        Select Case e.KeyChar
            Case " "
                e.Handled = True
        End Select
        e.Handled = True
    End Sub

    Private Sub btnToggleStartStop_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        e.SuppressKeyPress = True
        e.Handled = True
    End Sub

    Private Sub AboutMopixSQToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AboutMopixSQToolStripMenuItem.Click
        frmAbout.Show(Me)

    End Sub

    Public Sub doHelp()
        If System.IO.File.Exists(Application.StartupPath & "\Help\index.html") Then
            Try
                openInBrowser("file://" & Application.StartupPath & "\Help\index.html")
            Catch ex As Exception
                doStatus("Help could not be opened: " & ex.Message)
            End Try
        Else
            doStatus("Help file not found!")

        End If

    End Sub

    Private Sub MopixSQHelpToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ccMuseWebHelpToolStripMenuItem.Click
        doHelp()

    End Sub

    Private Sub FindToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles FindToolStripMenuItem.Click
        doFindInScript()

    End Sub

    Private Sub FindAgainCtrlGToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles FindAgainCtrlGToolStripMenuItem.Click
        doFindAgainInScript()

    End Sub

    ''' <summary>
    ''' Searches rows from the currently selected one, inclusive, to the last burst. Each row's text
    ''' is its first grid cell plus that burst's comments, with line breaks turned into spaces and
    ''' runs of spaces collapsed. The first match is selected and remembered for Find Again.
    ''' </summary>
    Private Sub doFindInScript()
        Dim sFindWhat As String
        Dim sThis As String
        Dim ibursts As Integer
        Dim i As Integer

        doStatus("")
        sFindWhat = InputBox("Find what string?", "Find In Script")

        If sFindWhat.Length > 0 Then
            sLastFind = sFindWhat
            sFindWhat = sFindWhat.ToLower

            iLastFindFound = -1  'really

            ibursts = myBursts.Count - 1

            ' With no current row (nothing loaded) the search starts at row 0.
            For i = If(dgv.CurrentRow Is Nothing, 0, dgv.CurrentRow.Index) To ibursts
                ' Grid rows start at 0 while myBursts.getComments is called with i + 1, so the
                ' bursts are addressed from 1.
                sThis = LCase(dgv.Rows(i).Cells(0).Value) + " " + myBursts.getComments(i + 1)

                sThis = sThis.Replace(vbCrLf, " ")
                sThis = sThis.Replace(vbCr, " ")
                sThis = sThis.Replace(vbLf, " ")
                'unlikely that an input will have more than 2 spaces together..
                sThis = rm_multiple_spaces(sThis)

                If InStr(sThis, sFindWhat) > 0 Then
                    dgv_code.dgvSetSelection(i)
                    iLastFindFound = i
                    Exit For
                End If
            Next i

            ' After a full loop without a match, i ends at ibursts + 1 and iLastFindFound is still
            ' -1, so the two differ. After a match they are equal.
            If iLastFindFound <> i Then doStatus("[" & sFindWhat & "] not found")

        End If  '/ if findwhat.length > 0

    End Sub

    ''' <summary>
    ''' Continues from the row after the last match and goes to the end without wrapping. A miss
    ''' leaves iLastFindFound unchanged, so repeating Find Again searches the same range. After a
    ''' failed Find, iLastFindFound is -1 and the search starts at row 0.
    ''' </summary>
    Private Sub doFindAgainInScript()
        Dim sThis As String
        Dim ibursts As Integer
        Dim i As Integer

        doStatus("")
        Dim sFindWhat = If(sLastFind, "").ToLower

        If sFindWhat.Length > 0 Then
            ibursts = myBursts.Count - 1
            i = iLastFindFound + 1  'continue 1 beyond last saved find, not at CurrentRow
            If i = dgv.Rows.Count Then ' do not want to search for this:
                i = 0 '                 ' image["], when you've searched for [",
            End If '                     ' it got hung up when the image was the last row..

            For i = i To ibursts
                sThis = LCase(dgv.Rows(i).Cells(0).Value) + " " + myBursts.getComments(i + 1)

                sThis = sThis.Replace(vbCrLf, " ")
                sThis = sThis.Replace(vbCr, " ")
                sThis = sThis.Replace(vbLf, " ")
                'unlikely that an input will have more than 2 spaces together..
                sThis = rm_multiple_spaces(sThis)

                If InStr(sThis, sFindWhat) > 0 Then
                    dgv_code.dgvSetSelection(i)
                    iLastFindFound = i
                    Exit For
                End If
            Next i

            If iLastFindFound <> i Then doStatus("[" & sFindWhat & "] not found")

        End If  '/ if findwhat.length > 0

    End Sub

    ''' <summary>
    ''' Collapses each run of two or more spaces into one; "a   b" becomes "a b". Empty or all-space
    ''' input is returned as it is.
    ''' </summary>
    Private Function rm_multiple_spaces(strIn As String) As String
        Return IIf(strIn.Trim(" "c).Length = 0, strIn, Regex.Replace(strIn, " {2,}", " "))
    End Function

    Private Sub projectorLanguageMenuItem_Click(sender As Object, e As EventArgs)
        ' The menu item's Name holds the langXml code set by projectorMenuRebuild.
        projectorLanguageOpen(sender.name)
        Activate()
        AppActivate("CC Theater")

    End Sub

    Private Sub projectorLanguageOpen(sLangXml As String)
        Dim sPort As String
        Dim p As String
        Dim sProg As String

        ' The port is left out of the URL when it is 80, the HTTP default.
        sPort = IIf(nodeTextServerPort = 80, "", ":" & nodeTextServerPort.ToString)

        If theChannel.program.Trim = "" Then
            sProg = My.Settings.PropertyValues("ChannelProgram").Property.DefaultValue
        Else
            sProg = theChannel.program.trim
        End If

        p = "http://localhost" & sPort & "/projector.html" & _
        "?channel=" & ProgNameHardwired & ",caption," & sLangXml

        openInBrowser(p)
        Activate()
        AppActivate("CC Theater")
        TimerActivateCCTheater.Enabled = True

    End Sub

    ''' <summary>
    ''' Rebuilds the projector submenu from scratch with one item per caption stream in lbStreams.
    ''' Each item's Name is the stream's langXml and its Text is the stream's display text up to "
    ''' file=". All items share one click handler.
    ''' </summary>
    Private Sub projectorMenuRebuild()
        Dim i As Integer
        Dim s As showFormClass
        Dim sLang As String, sName As String

        sLang = ""
        sName = ""

        OpenProjectorPageToolStripMenuItem.DropDownItems.Clear()
        For i = 1 To lbStreams.Items.Count
            s = lbStreams.Items(i - 1)
            If (s.Type = "caption") Then
                sLang = s.langXml
                sName = s.ToString
                ' InStr returns a 1-based position, so iPos - 1 is the length of the text before "
                ' file=". The match ignores case.
                Dim iPos As Integer = InStr(sName.ToLower, " file=")
                sName = sName.Substring(0, iPos - 1).Trim
                Dim mi As New ToolStripMenuItem
                mi.Name = sLang
                mi.Text = sName
                AddHandler mi.Click, AddressOf projectorLanguageMenuItem_Click
                OpenProjectorPageToolStripMenuItem.DropDownItems.Add(mi)
            End If

        Next

    End Sub

    Private Sub OpenProjectorPageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenProjectorPageToolStripMenuItem.Click
        Dim s As showFormClass

        ' With exactly one stream, the page opens directly; otherwise the choice comes from the
        ' submenu.
        If (lbStreams.Items.Count = 1) Then
            s = lbStreams.Items(0)
            projectorLanguageOpen(s.langXml)
        End If
    End Sub
    Private Sub btnFoo_Click(sender As Object, e As EventArgs) Handles btnFoo.Click


    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Resolves a shortcut through the Windows Shell COM object: it gets the shortcut's folder,
    ''' finds the item by file name and reads the ShellLinkObject target path. On any failure, it
    ''' logs, saves the event log to TextInjector608.log in the temp folder and returns "".
    ''' </summary>
    Public Shared Function GetLnkTarget(lnkPath As String) As String
        Try
            lnkPath = System.IO.Path.GetFullPath(lnkPath)
            Dim appShell = CreateObject("Shell.Application")
            Return CType(appShell.NameSpace(System.IO.Path.GetDirectoryName(lnkPath)).Items().Item(System.IO.Path.GetFileName(lnkPath)).GetLink(), Shell32.ShellLinkObject).Target.Path
        Catch e As Exception
            log("error in GetLnkTarget")
            frmEventLog.rtbLog.SaveFile(System.IO.Path.GetTempPath & "TextInjector608.log")
            Return ""
        End Try
    End Function

    Private Sub dgv_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles dgvGuideTrack.DragDrop
        ' Only the first dropped path is loaded; a .lnk shortcut is replaced by its target first.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim filePaths As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())
            ' how do we know whether it was a file or a folder?
            If filePaths(0).EndsWith(".lnk") Then
                prepareToLoadFile(GetLnkTarget(filePaths(0)))
            Else
                prepareToLoadFile(filePaths(0))
            End If

            doLoadFile(False)

        End If

    End Sub

    Private Sub dgv_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles dgvGuideTrack.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Without an effect set here, Windows Forms never raises DragDrop for this control.
            e.Effect = DragDropEffects.All
        End If
    End Sub

    Private Sub lbStreams_DragDrop(sender As Object, e As DragEventArgs) Handles lbStreams.DragDrop
        Dim filePaths As String()
        Dim i As Integer

        ' Every dropped path is added as a stream, and all of them share the one FileOffsetClass
        ' instance.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            filePaths = CType(e.Data.GetData(DataFormats.FileDrop), String())
            ' how do we know whether it was a file or a folder?


            Dim sFo As New FileOffsetClass
            For i = 0 To filePaths.Length - 1
                addStream(False, filePaths(i), sFo)

                wait(0.5)

            Next i

            ' After the last stream is added, the windows are arranged and focus goes back to the
            ' guide-track grid.
            Invoke(arngWindows)
            Activate()
            dgvGuideTrack.Focus()

        End If

    End Sub

    Private Sub lbStreams_DragEnter(sender As Object, e As DragEventArgs) Handles lbStreams.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.All
        End If

    End Sub

    ''' <summary>
    ''' Busy-waits while pumping messages, so other events, timers included, can run during the
    ''' wait. A tick is 100 ns, so 0.5 seconds is 5,000,000 ticks.
    ''' </summary>
    Private Sub wait(isecs As Single)
        Dim ticksLeaving As Long
        Dim stopTicks As Long

        ticksLeaving = isecs * 10000000
        stopTicks = DateTime.Now.Ticks + ticksLeaving

        While DateTime.Now.Ticks < stopTicks
            Application.DoEvents()
        End While
    End Sub

    Private Sub timerRWCout_Tick(sender As Object, e As EventArgs) Handles timerRWCout.Tick
        ' The flag stops a second tick from running while one is still underway; every exit below
        ' clears it.
        If bTimerRWCout Then Exit Sub

        bTimerRWCout = True 'should only be in one of these at once
        Dim sRWC As String
        Dim bMessy As Byte()
        Dim bMessy2 As Byte()

        ' Handles one queued string per tick. Empty strings, or strings that hold only carriage
        ' returns, are dropped.
        sRWC = qRWCout.deQ
        If sRWC.Length = 0 Then
            bTimerRWCout = False
            Exit Sub
        Else
            sRWC = sRWC.Replace(vbCr, "")
            If (sRWC.Length = 0) Then
                bTimerRWCout = False
                Exit Sub
            End If
        End If

        Try
            If bRwcAvailable Then
                ' The text is converted from encUtf to enc1252 bytes before the serial write.
                ' Characters missing from the target encoding get the encoding's fallback
                ' replacement.
                bMessy = encUtf.GetBytes(sRWC)
                bMessy2 = Encoding.Convert(encUtf, enc1252, bMessy)
                SerialRWC.Write(bMessy2, 0, bMessy2.Count)
            End If
        Catch h As Exception
            ' A failed write is only reported; the dequeued text is not put back on the queue.
            doStatus("!! timerRWCout_tick: error")
        End Try

        bTimerRWCout = False

    End Sub

    Private Sub mud()

        MsgBox("hello from mud")

    End Sub

    ''' <summary>
    ''' Reads a timed-text XML file into memory and finds the first element named tt in any
    ''' namespace. It returns that element's xml:lang value, its English name and, when present, its
    ''' offset attribute. soffset is left unchanged when there is no offset attribute. The file is
    ''' expected to contain a tt element carrying xml:lang.
    ''' </summary>
    Private Sub xmlFileExtractLanguage(sthefilepath As String, ByRef slangxml As String, ByRef slangname As String, ByRef soffset As String)
        Dim sAll As String
        Dim xAttr As XmlNode
        Dim xmlDoc As XmlDocument
        Dim X As XmlNode
        Dim xRoot As XmlNode

        sAll = ""
        Dim sRead = New IO.StreamReader(sthefilepath, encUtf8)
        sAll = sRead.ReadToEnd
        sRead.Close()

        xmlDoc = New XmlDocument
        xmlDoc.LoadXml(sAll)
        xRoot = xmlDoc.DocumentElement
        X = xRoot.SelectNodes("//*[local-name()='tt']").Item(0)
        xAttr = X.Attributes.GetNamedItem("xml:lang")
        slangxml = xAttr.Value
        slangname = langXmlToEnglish(slangxml)

        xAttr = X.Attributes.GetNamedItem("offset")
        If Not IsNothing(xAttr) Then
            soffset = xAttr.Value
        End If
    End Sub

End Class
