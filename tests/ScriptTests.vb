Imports System.Reflection

''' <summary>
''' Opening scripts: text scripts, Timed Text and TDS files (test captions, Line 21, raw DataWall
''' data), an offset file beside a script, a shortcut on the command line and a drop on the grid.
''' </summary>
Public Class ScriptTests
    Private ReadOnly frm As frmTimecode = mainForm()

    <Fact>
    Public Sub TextScriptLoadsIntoBursts()
        Dim sPath As String = writeTemp("show.txt", "#config language=en # type=caption" & vbLf & vbLf &
            "Hi you" & vbLf & vbLf & "; a comment" & vbLf & "Big dog" & vbLf & "on a mat" & vbLf & vbLf & "#bgcolor=#FF0000" & vbLf & "Same again" & vbLf)
        Assert.True(openAnswered(sPath))
        Dim frm As frmTimecode = mainForm()
        Assert.Equal(3L, frm.myBursts.Count())
        Assert.Equal("Hi you", frm.myBursts.getIthBurst(1).clines(1))
        Assert.Equal("on a mat", frm.myBursts.getIthBurst(2).clines(2))
        Assert.Equal("#FF0000", frm.myBursts.getIthBurst(3).bgcolor)
        Assert.Equal(3, PublicVars.dgv.Rows.Count)
    End Sub

    ''' <summary>
    ''' Each kind of script fills the grid, the Guide Info and the language column, whatever was open
    ''' before it (or nothing): the type and the language come from the file just opened.
    ''' </summary>
    <Fact>
    Public Sub EachKindOfScriptLoadsAfterAnyOther()
        Dim rd As Func(Of String, String) = Function(s) String.Concat(s.Select(Function(ch) "û" & Hex(AscW(ch)).PadLeft(2, "0"c)))
        Dim sLine21 As String = "øBeginHeaders" & vbCrLf & "Title=Line Reel" & vbCrLf & "L21F1Stm=yes" & vbCrLf & "øBeginData" & vbCrLf &
            "ù01000100" & vbCrLf & "ú " & rd(ChrW(&H14) & " " & ChrW(&H14) & "." & ChrW(&H14) & "p") & "Hi you" & rd(ChrW(&H14) & "/") & vbCrLf &
            "ù01000500" & vbCrLf & "ú " & rd(ChrW(&H14) & " " & ChrW(&H14) & "p") & "Yo" & rd(ChrW(&H14) & "/") & vbCrLf
        Dim rawRow As Func(Of String, String) = Function(s) StrReverse(s.PadRight(32))
        Dim sRaw As String = "øBeginHeaders" & vbCrLf & "Title=Raw Reel" & vbCrLf & "RawStm=yes" & vbCrLf & "øBeginData" & vbCrLf &
            "ù01000100" & vbCrLf & "ú XXXXYYYY" & rawRow("Hi you") & "ZZZZ" & rawRow("Yo yo") & "ZZZZ" & rawRow("") & "ZZZZ" & rawRow("") & vbCrLf
        Dim scripts As (sPath As String, kind As PublicVars.fileType, sColumn As String, iRows As Integer, iRow As Integer, sText As String)() = {
            (writeTemp("kinds-es.xml", "<tt xmlns=""http://www.w3.org/ns/ttml"" xml:lang=""es""><body><div>" &
                "<p begin=""00:00:01.000"" end=""00:00:03.000"">Hi you<br/>Yo yo</p><p begin=""00:00:04.000"" end=""00:00:06.000"">Big dog</p></div></body></tt>"),
                PublicVars.fileType.TT, "Spanish (es) - caption", 4, 2, "Big dog"),
            (writeTemp("kinds-fr.txt", "#config language=fr # type=caption" & vbLf & vbLf & "Hi you" & vbLf & vbLf & "Big dog" & vbLf),
                PublicVars.fileType.TEXTBLANKSEPARATED, "French (fr) - caption", 2, 1, "Big dog"),
            (writeTemp1252("kinds.tds", CaptioningTests.TDS_TEST), PublicVars.fileType.TDS_TEST_CAPTIONS, Nothing, 4, 2, "Same again"),
            (writeTemp1252("kinds-l21.tds", sLine21), PublicVars.fileType.TDS_LINE_21, Nothing, 3, 1, vbLf & "Yo" & Space(30)),
            (writeTemp1252("kinds.raw", sRaw), PublicVars.fileType.TDS_RWC_RAW, Nothing, 2, 0, "Yo yo"),
            (writeTemp("kinds-en.txt", "Hi you" & vbLf), PublicVars.fileType.TEXTBLANKSEPARATED, "English (en) - caption", 1, 0, "Hi you")}
        frm.myBursts = New BurstCollection ' as at the start, with a Timed Text file opened first
        For Each s In scripts
            Assert.True(openAnswered(s.sPath), s.sPath)
            Assert.Equal(s.kind, PublicVars.g_inputFileType)
            Assert.Equal(s.sPath, frm.tbFile.Text)
            If s.sColumn IsNot Nothing Then Assert.Equal(s.sColumn, PublicVars.dgv.Columns(0).HeaderText)
            Assert.Equal(s.iRows, PublicVars.dgv.Rows.Count)
            Assert.Contains(s.sText, PublicVars.dgv.Rows(s.iRow).Cells(0).Value.ToString())
        Next
        Assert.Equal("Raw Reel", frm.tbProgram.Text)
    End Sub

    ''' <summary>An empty script after a good one: its message, and no rows of the good one left in the grid.</summary>
    <Fact>
    Public Sub EmptyScriptAfterAGoodOneLeavesAnEmptyGrid()
        Assert.True(openAnswered(writeTemp("good.txt", "Hi you" & vbLf & vbLf & "Big dog" & vbLf)))
        Assert.Equal(2, PublicVars.dgv.Rows.Count)
        Dim sPrompt As String = Nothing
        answerDialogs(DialogResult.OK, Sub() Assert.False(loadScript(writeTemp("empty.txt", ""))),
                      Sub(f) answerOnce(f, Sub() sPrompt = f.Text))
        Assert.Equal("No Content in File", sPrompt)
        Assert.Equal(0, PublicVars.dgv.Rows.Count)
        ' So does a TDS file that its loader refuses: two blocks at the same time.
        Assert.True(openAnswered(writeTemp("good2.txt", "Hi you" & vbLf)))
        Dim sTwice As String = "øBeginHeaders" & vbCrLf & "L21F1Stm=yes" & vbCrLf & "øBeginData" & vbCrLf &
            "ù01000100" & vbCrLf & "ú Hi" & vbCrLf & "ù01000100" & vbCrLf & "ú Yo" & vbCrLf
        answerDialogs(DialogResult.OK, Sub() Assert.False(loadScript(writeTemp1252("twice.tds", sTwice))))
        Assert.Equal(0, PublicVars.dgv.Rows.Count)
    End Sub

    ''' <summary>
    ''' A Timed Text caption may begin at zero, and its text may hold escaped characters, which the
    ''' grid shows unescaped.
    ''' </summary>
    <Fact>
    Public Sub TimedTextCaptionAtZeroWithEscapedCharactersLoads()
        Assert.True(openAnswered(writeTemp("zero.xml", "<tt xmlns=""http://www.w3.org/ns/ttml"" xml:lang=""en""><body><div>" &
            "<p begin=""00:00:00.000"" end=""00:00:02.000"">Tom &amp; Jerry<br/>a &lt; b</p></div></body></tt>")))
        Assert.Equal(2, PublicVars.dgv.Rows.Count)
        Assert.Contains("Tom & Jerry", PublicVars.dgv.Rows(0).Cells(0).Value.ToString())
        Assert.Contains("a < b", PublicVars.dgv.Rows(0).Cells(0).Value.ToString())
    End Sub

    ''' <summary>An offset file beside the script: Offset and Earlier move the captions earlier, Later later.</summary>
    <Fact>
    Public Sub OffsetFileBesideTheScriptSetsTheOffset()
        Try
            For Each t In {("Later=00:00:02:00", "23:59:58:00", PublicVars.offsetType.LATER),
                           ("Offset=00:00:01:10", "00:00:01:10", PublicVars.offsetType.EARLIER)}
                Dim sPath As String = writeTemp("off" & t.Item2.Replace(":", "") & ".txt", "Hi you" & vbLf)
                File.WriteAllText(Path.ChangeExtension(sPath, ".off"), t.Item1 & vbCrLf)
                Assert.True(openAnswered(sPath))
                Assert.Equal(t.Item2, PublicVars.g_sOffset)
                Assert.Equal(t.Item3, PublicVars.g_offsetType)
            Next
        Finally
            PublicVars.g_sOffsetFilePath = ""
            frm.selectTimecodeType(1)
        End Try
    End Sub

    ''' <summary>A shortcut named on the command line opens its target; so does a file dropped on the grid.</summary>
    <Fact>
    Public Sub ShortcutOnTheCommandLineAndADropOnTheGridOpenTheScript()
        Dim sTarget As String = writeTemp("target.txt", "Hi you" & vbLf & vbLf & "Yo yo" & vbLf)
        Dim sLnk As String = writeLnk("target.lnk", sTarget)
        Try
            answerDialogs(DialogResult.OK, Sub() callPrivate(frm, "parseCommandLine", New Object() {New String() {"ccTheater.exe", sLnk}}),
                          Sub(f) answerOnce(f, Sub() Return))
            Assert.Equal(sTarget, PublicVars.g_sGuideScriptFilePath)
            Assert.True(PublicVars.g_bStartImmediately)
            answerDialogs(DialogResult.OK, Sub()
                                               Assert.True(frm.doLoadFile(False)) ' as Load then does
                                               waitForStreamsToClose(frm)
                                           End Sub)
            Assert.Equal(sTarget, frm.tbFile.Text)
            Assert.Equal(2, PublicVars.dgv.Rows.Count)
        Finally
            PublicVars.g_bStartImmediately = False
        End Try

        Dim sDropped As String = writeTemp("dropped.txt", "Big dog" & vbLf)
        answerDialogs(DialogResult.OK, Sub()
                                           callPrivate(frm, "dgv_DragDrop", frm.dgvGuideTrack, dropOf(sDropped))
                                           waitForStreamsToClose(frm)
                                       End Sub)
        Assert.Equal(sDropped, frm.tbFile.Text)
        Assert.Equal("Big dog", frm.myBursts.getIthBurst(1).clines(1))
    End Sub

    ''' <summary>
    ''' Writes a shell link (the Shell Link binary format: header, then a LinkInfo whose local base
    ''' path is sTarget) to a new temp file.
    ''' </summary>
    Private Function writeLnk(ByVal sName As String, ByVal sTarget As String) As String
        Dim b As New List(Of Byte)
        b.AddRange(BitConverter.GetBytes(&H4C))
        b.AddRange(New Guid("00021401-0000-0000-C000-000000000046").ToByteArray())
        b.AddRange(BitConverter.GetBytes(2)) ' HasLinkInfo
        b.AddRange(New Byte(&H4C - 25) {})
        Dim vol As Byte() = {&H11, 0, 0, 0, 3, 0, 0, 0, 0, 0, 0, 0, &H10, 0, 0, 0, 0} ' VolumeID: fixed disk, no label
        Dim base As Byte() = Text.Encoding.ASCII.GetBytes(sTarget & vbNullChar)
        For Each i As Integer In {&H1C + vol.Length + base.Length + 1, &H1C, 1, &H1C, &H1C + vol.Length, 0, &H1C + vol.Length + base.Length}
            b.AddRange(BitConverter.GetBytes(i))
        Next
        b.AddRange(vol)
        b.AddRange(base)
        b.Add(0) ' empty common path suffix
        b.AddRange(New Byte(3) {}) ' no extra data
        Dim sPath As String = writeTemp(sName, "")
        File.WriteAllBytes(sPath, b.ToArray())
        Return sPath
    End Function
End Class
