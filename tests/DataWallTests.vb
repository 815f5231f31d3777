Imports System.Text

''' <summary>
''' The DataWall display's stand-in: a socat pty linked as COM2 in the working folder (where Mono's
''' SerialPort looks for "COM2"), copying what the program sends to a file. run-tests.sh preloads
''' stubs/serial/ptyioctl.so so that the port opens.
''' </summary>
Public Class DataWallTests
    Implements IDisposable

    Private ReadOnly sWall As String = writeTemp("wall.bin", "")
    Private ReadOnly sLink As String = Path.Combine(Directory.GetCurrentDirectory(), "COM2")
    Private ReadOnly socat As Process

    Public Sub New()
        File.Delete(sLink)
        socat = Process.Start("socat", "-u pty,raw,echo=0,link=" & sLink & ",ignoreeof OPEN:" & sWall & ",creat,append")
        For i As Integer = 1 To 250
            If File.Exists(sLink) Then Exit For
            Threading.Thread.Sleep(20)
        Next
        mainForm()
        PublicVars.sRwcPortNumber = "2"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mainForm().RWCSerialClosePort()
        socat.Kill()
        socat.WaitForExit()
        File.Delete(sLink)
    End Sub

    ''' <summary>What the display has received once it ends with sEnd (waits up to 2 s).</summary>
    Private Function wall(ByVal sEnd As String) As String
        Dim s As String = ""
        For i As Integer = 1 To 100
            s = File.ReadAllText(sWall, Encoding.GetEncoding(28591))
            If s.EndsWith(sEnd) Then Exit For
            Threading.Thread.Sleep(20)
        Next
        Return s
    End Function

    ''' <summary>
    ''' DataWall's frame for a row of text (DataWall.vb DWText): the display is read in a mirror, so
    ''' the text is reversed and ends at the last of its 32 columns.
    ''' </summary>
    Private Function row(ByVal r As Integer, ByVal s As String) As String
        Return Chr(1) & " " & Chr(31 + r) & Chr(64 - Len(s)) & StrReverse(s) & Chr(1)
    End Function

    Private ReadOnly sErase As String = PublicVars.fromReadable(DataWall.DW_DIM_BURST) &
        row(1, Space(32)) & row(2, Space(32)) & row(3, Space(32)) & row(4, Space(32)) & row(5, Space(32)) & Chr(1) & " " & Chr(127) & " " & Chr(1)

    <Fact>
    Public Sub StartOpensThePortAndShowsTheBarker()
        With ccTheater.My.MySettings.Default
            .RWCAvailable = True
            .RWCPortNumber = "2"
            .RWCBaudRate = "19200"
            .RWCParity = "Even"
            .DoStartupBarker = True
            .StartupBarker = "Hi you<br>Big dog"
            .Save()
        End With
        ' As Load does at start.
        PublicVars.readRegistryGeneral()
        Dim frm As frmTimecode = mainForm()
        frm.setRWCserialParams()
        frm.SerialRWC.Open()
        DataWall.showStartupBarker(PublicVars.b_StartupBarker)
        Assert.Equal(19200, frm.SerialRWC.BaudRate)
        Assert.Equal(IO.Ports.Parity.Even, frm.SerialRWC.Parity)
        Assert.EndsWith(row(1, "Hi you") & row(2, "Big dog"), wall(row(2, "Big dog")))
    End Sub

    <Fact>
    Public Sub OptionsTestAndClearDisplaySendRowsAndErase()
        PublicVars.sRwcPortNumber = "9"
        mainForm().setupPrefs()
        Dim p As frmPrefs = ccTheater.My.MyProject.Forms.frmPrefs
        p.chkRWC.Checked = True
        p.cmbPort.SelectedItem = "COM2"
        Dim msgs As List(Of String) = answerDialogs(DialogResult.OK, Sub()
                                                                         p.testDisplay()
                                                                         p.clearDisplay()
                                                                     End Sub)
        p.btnCancel.PerformClick()
        Assert.Empty(msgs)
        Dim s As String = wall(sErase)
        Assert.EndsWith(row(1, "Testing line #1") & row(2, "Testing line #2") & row(3, "Testing line #3") & sErase, s)
    End Sub

    <Fact>
    Public Sub ExitTaskClearScreenErasesTheDisplay()
        Dim frm As frmTimecode = mainForm()
        frm.setRWCserialParams()
        frm.SerialRWC.Open()
        DataWall.DWText("Hi you", 1, 1)
        PublicVars.i_ExitDisplayTask = 2
        Try
            frm.gracefulExit()
        Catch ex As InvalidOperationException
            ' Application.Exit, at its end, also closes stream windows that other tests left open.
        Finally
            ' gracefulExit ends with Application.Exit: take its quit message, and leave the program
            ' as it was for the other tests.
            Application.DoEvents()
            PublicVars.isGracefullyClosing = False
            PublicVars.i_ExitDisplayTask = 0
        End Try
        Assert.False(frm.SerialRWC.IsOpen)
        Assert.EndsWith(row(1, "Hi you") & sErase, wall(sErase))
    End Sub

    ''' <summary>
    ''' Send Caption puts the caption's rows on the wall, and a monologue line as its one row,
    ''' garbled by demo mode; with the DataWall off a send writes nothing.
    ''' </summary>
    <Fact>
    Public Sub SendCaptionShowsTheCaptionOnTheWallOnlyWhenItIsOn()
        Dim frm As frmTimecode = mainForm()
        Assert.True(openAnswered(writeTemp("wall.txt", "#config language=en # type=caption" & vbLf & vbLf &
            "Hello there." & vbLf & "Really" & vbLf & vbLf & "#mono" & vbLf & "Hi you" & vbLf & "Big dog" & vbLf)))
        frm.selectTimecodeType(1) ' manual: Send Caption sends
        frm.setRWCserialParams()
        frm.SerialRWC.Open()
        PublicVars.bScreenIsBlank = False
        Try
            PublicVars.bRwcAvailable = False
            frm.doSendCurrentCaption()
            dgv_code.dgvSetSelection(0)
            PublicVars.bRwcAvailable = True
            frm.doSendCurrentCaption()
            frm.doSendCurrentCaption()
        Finally
            PublicVars.bRwcAvailable = False
        End Try
        Assert.Equal(sErase & row(1, "Hewwo dewe.") & row(2, "Weawwy") & sErase & row(1, "Hi you"), wall(row(1, "Hi you")))
    End Sub

    <Fact>
    Public Sub TdsLine21AndRawDataDecodeToThePendingCaption()
        Dim sRow As String = "Hi you" & Space(26)
        Dim sFrame As String = "û01û20û7F/û01" & " û20 " & StrReverse(sRow) & "û01" &
            " û21 " & Space(32) & "û01 û22 " & Space(32) & "û01 û23 " & Space(32) & "û01û20û7F û01"
        ' A burst of a Line 21 script (a pop-on caption: RCL, ENM, row 15, the text, EOC), and of a
        ' raw DataWall script, as the Pending Caption box gets them. (Loading a script here would
        ' also start its guide stream window on another thread.)
        For Each t As Tuple(Of PublicVars.fileType, String) In {Tuple.Create(PublicVars.fileType.TDS_LINE_21, "û14û20û14û2Eû14û70Hi youû14û2F"),
                                                               Tuple.Create(PublicVars.fileType.TDS_RWC_RAW, sFrame)}
            PublicVars.g_inputFileType = t.Item1
            Dim sPending As String = mainForm().convertAndDecode(t.Item2)
            Assert.Equal(PublicVars.fromReadable(sFrame), PublicVars.g_sPendingDataDW)
            Assert.StartsWith(sRow & vbCrLf & Space(32) & vbCrLf, sPending)
        Next

        ' An extended character (0x12 0x30, À) takes the place of the one before it; the other
        ' channel's codes (CC2: 0x1C) move neither the cursor nor the text of this one (CC1).
        PublicVars.g_inputFileType = PublicVars.fileType.TDS_LINE_21
        Line21ToDataWall.initDecoder()
        Assert.StartsWith("HÀ you ", mainForm().convertAndDecode("û14û20û14û2Eû14û70Hiû12û30û1Cû20û1Cû70Yoû14û20 youû14û2F"))
        ' A roll-up carriage return, in either field's code (0x14 or 0x15), hands back the row it ends.
        For Each b1 As String In {"û14", "û15"}
            Line21ToDataWall.initDecoder()
            Assert.Contains("Hi you" & Space(26), mainForm().decodeL21Burst(b1 & "û25" & b1 & "û2Dû14û70Hi you" & b1 & "û2D"))
        Next
        Dim sOut As String = ""
        Line21ToDataWall.L21ToDW("H", sOut)
        Assert.Equal("H", sOut)
    End Sub
End Class
