' Startup and input handling for the main timecode form. On Load it sets up the guide-track grid
' and local address, restores the window inside the desktop, and reads the command line, which
' runs the license check and may pick a script. It then opens the serial port, clears the grid,
' loads the script if one was named, and previews the next burst. Keystrokes go through
' ProcessCmdKey to playback actions such as speed steps, item moves and caption sends. Most state
' is shared through globals: g_sFilePath, g_sPath, g_bStartImmediately, g_iTimeSource and the
' colors.
Option Compare Text

Imports System.IO
Imports System.Threading
Imports System.IO.Ports
Imports System.Math
Imports System.Net.Sockets
Imports System.Net
Imports SocketTools


Partial Public Class frmTimecode
    Inherits System.Windows.Forms.Form

    '-----------------------

    Private Sub dgv_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles dgvGuideTrack.CellPainting

        ' Header cells report -1 as their row or column index; for them iCol and iRow stay 0.
        Dim iCol As Integer = 0
        Dim iRow As Integer = 0

        If e.ColumnIndex = -1 Or e.RowIndex = -1 Then
        Else
            iCol = e.ColumnIndex
            iRow = e.RowIndex
        End If

        Dim dgv As DataGridView = DirectCast(sender, DataGridView)

        'Draw the text for the cell with a SolidBrush
        Dim sText As String = CStr(e.FormattedValue)
        ' Header cells are never treated as selected, which also avoids reading Rows(-1) or
        ' Cells(-1).
        Dim bSelected As Boolean = If((e.ColumnIndex = -1 Or e.RowIndex = -1), False, dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected)
        Dim cColor As Object = IIf(bSelected, e.CellStyle.SelectionForeColor, e.CellStyle.ForeColor)
        Dim myBrush As New SolidBrush(cColor)

        ' draw cell background

        'COLOR MONOLOGUE BG
        If bSelected Then
            ' Outside a monologue, a selected cell gets a plain fill. The IIf can only pick
            ' SelectionBackColor here, because bSelected is already True.
            If Not bInMonologue Then
                Using bgBrush As New SolidBrush(IIf(bSelected, e.CellStyle.SelectionBackColor, e.CellStyle.BackColor))
                    e.Graphics.FillRectangle(bgBrush, e.CellBounds.X, e.CellBounds.Y, e.CellBounds.Width, e.CellBounds.Height)
                End Using
            Else
                Using bgBrush As New SolidBrush(e.CellStyle.SelectionBackColor)
                    e.Graphics.FillRectangle(bgBrush, e.CellBounds.X, e.CellBounds.Y, e.CellBounds.Width, e.CellBounds.Height)
                End Using
                ' The red band marks the current monologue line, offset by whole font line
                ' heights. Example: a line height of 15 and iMonologueLine = 2 put the band 30 px
                ' below the cell top, and it is 15+1+1 = 17 px tall.
                Dim iLineY As Integer = e.CellBounds.Y + (guideFont.GetHeight * iMonologueLine)
                Dim iLineH As Integer = guideFont.GetHeight + 1
                Using lineBrush As New SolidBrush(Color.Red)
                    e.Graphics.FillRectangle(lineBrush, e.CellBounds.X, iLineY, e.CellBounds.Width, iLineH + 1)
                End Using
            End If
        Else
            Using bgBrush As New SolidBrush(e.CellStyle.BackColor)
                e.Graphics.FillRectangle(bgBrush, e.CellBounds.X, e.CellBounds.Y, e.CellBounds.Width, e.CellBounds.Height)
            End Using
        End If

        ' draw cell contents

        If e.ColumnIndex = -1 Then
            ' Row headers are drawn with the header font; all other cells use the grid's default
            ' font.
            e.Graphics.DrawString(sText, dgvGuideTrack.RowHeadersDefaultCellStyle.Font, myBrush, e.CellBounds.X, e.CellBounds.Y)
        Else
            e.Graphics.DrawString(sText, dgvGuideTrack.DefaultCellStyle.Font, myBrush, e.CellBounds.X, e.CellBounds.Y)
        End If

        ' draw cell borders

        Dim myPen As New Pen(Color.Black, 1)

        'I'll paint custom bottom line border to delineate all cells
        e.Graphics.DrawLine(myPen, e.CellBounds.Left, e.CellBounds.Bottom - 1, e.CellBounds.Right - 1, e.CellBounds.Bottom - 1)
        'I'll paint custom right line border to delineate all cells
        e.Graphics.DrawLine(myPen, e.CellBounds.Right - 1, e.CellBounds.Top, e.CellBounds.Right - 1, e.CellBounds.Bottom)
        myPen.Dispose()
        myBrush.Dispose()

        ' Marking the event handled suppresses the grid's own painting, so only what was drawn
        ' above appears.
        e.Handled = True
    End Sub

    '-----------------------

    Protected Overrides Sub WndProc(ByRef m As Message)

        ' Window message IDs
        Const WM_NCMOUSEMOVE As Integer = &HA0
        ' These are non-client (title bar and border) mouse messages. 20 is the standard Win32
        ' hit-test code for the close button.
        Const WM_NCLBUTTONDOWN As Integer = &HA1
        Const WM_NCLBUTTONUP As Integer = &HA2
        Dim iHitTestClose As Integer = 20

        Select Case m.Msg
            Case WM_NCLBUTTONDOWN
                ' mouse down
                If CInt(m.WParam) = iHitTestClose Then
                    doStatus("Closing...")
                Else
                    ' A press anywhere else in the non-client area, such as the title bar at the
                    ' start of a drag, is remembered.
                    IsMouseDown = True
                End If
            Case WM_NCLBUTTONUP
                ' mouse up
                doStatus("Up")
            ' The first non-client mouse move after a press clears the flag. When auto-arrange is
            ' on, it runs the arngWindows delegate, which Load points at arrangeWindows.
            Case WM_NCMOUSEMOVE
                If IsMouseDown Then
                    IsMouseDown = False
                    If bAutoArrangeWindows Then
                        Me.Invoke(arngWindows)
                    End If
                End If
        End Select

        ' base WndProc
        MyBase.WndProc(m)
    End Sub

    '-----------------------

    Sub UIthisCaption(ByVal s As [String])

        ' Colors are reapplied on every call, so changes to g_bgcolor and g_fgcolor show with the
        ' next caption.
        rtbCurrentText.BackColor = g_bgcolor
        rtbCurrentText.ForeColor = g_fgcolor
        ' Script text uses HTML-style breaks, which are turned into line breaks here; &nbsp; is
        ' removed outright, not replaced with a space. Every line break ends as one CR LF.
        rtbCurrentText.Text = s.Replace("<br>", vbNewLine).Replace("<br/>", vbNewLine).Replace("<br />", vbNewLine).Replace("&nbsp;", "").Replace(vbCrLf, vbLf).Replace(vbLf, vbNewLine)
    End Sub

    '-----------------------

    Function getTimecodeType() As Integer

        ' Since selectTimecodeType always stores 1, this returns 1 after any selection.
        Return g_iTimeSource
    End Function

    '-----------------------

    Sub selectTimecodeType(ByVal iType As Integer)

        ' Every iType value ends the same way: source 1 and a zero offset "00:00:00:00".
        Select Case iType
            Case 1
                g_iTimeSource = 1
                g_sOffset = "00:00:00:00"
            Case Else
                g_iTimeSource = 1
                g_sOffset = "00:00:00:00"
        End Select
    End Sub

    '-----------------------

    Sub showStartupBarkerBRAD(bDoIt As Boolean)

        ' The device text is erased first, so rows from an earlier display do not remain.
        DWErase()

        ' The barker shows when b_StartupBarker is set, or when the caller forces it with bDoIt.
        If b_StartupBarker Or bDoIt Then
            Dim sCaption As String = ""
            ' Rows are 1-based up to used. Each device line is cut to DEVICEWIDTH characters, but
            ' the on-screen caption keeps the whole row. Example: with DEVICEWIDTH 32, a
            ' 40-character row sends 32 characters to row i, column 1, and shows all 40.
            For i As Integer = 1 To theStartupBarker.used
                sCaption = sCaption & obfuscateIt(theStartupBarker.row(i)) & vbCrLf
                DWText(Mid(obfuscateIt(theStartupBarker.row(i)), 1, DEVICEWIDTH), i, 1)
            Next
            UIthisCaption(sCaption)
        End If

        ' DoEvents lets the form repaint the caption before the caller goes on.
        Application.DoEvents()
    End Sub

    '-----------------------

    Private Sub outputErase()
        ' add anything you want to do this case to periodically erase/reset anything
    End Sub

    '-----------------------

    Private Sub btnFoo_Click() Handles btnFoo.Click
        ' Puts one Unicode character in the caption box, replacing its text.
        rtbCurrentText.Text = ChrW(&H266A)
    End Sub

    '-----------------------

    Private Sub parseCommandLine(ByVal a_strArgs As String())
        Dim strThisArg As String

        Dim strArray() As String

        ' The array comes from Environment.GetCommandLineArgs, so index 0 is the program path and
        ' is skipped below.
        strArray = a_strArgs

        Dim dasize As Integer
        dasize = strArray.Count()

        ' I - look for switches
        checkReg()

        ' II - look for any distinct files to open
        If strArray.Count > 1 Then

            Dim bWidowCommand As Boolean = False

            ' Switches match in any letter case, because of ToLower and Option Compare Text.
            For iArg As Integer = 1 To strArray.Count - 1

                strThisArg = strArray(iArg)

                Select Case strThisArg.ToLower
                    Case "/!", "-!"
                        bResetSettings = True
                        doDebug("parseCommandLine: reset settings")
                    ' /o is accepted and ignored, so it is not taken as a file name.
                    Case "/o", "/O", "-o", "-O"
                    Case "/w", "/W", "-w", "-W"
                        ' /w makes only the next plain argument go to filesToOpen instead of
                        ' becoming the guide script. Example: "/w a.tds b.tds" queues a.tds and
                        ' loads b.tds as the script.
                        bWidowCommand = True
                    Case "/demo", "/DEMO", "-demo", "-DEMO"
                        bDemoMode = True
                    Case Else
                        If bWidowCommand Then
                            bWidowCommand = False
                            bFilesToOpen = True
                            Me.filesToOpen.Add(strThisArg)
                        Else

                            ' A shortcut path is replaced by the file it points to.
                            If Path.GetFullPath(strThisArg).EndsWith(".lnk") Then
                                g_sGuideScriptFilePath = GetLnkTarget(Path.GetFullPath(strThisArg))
                            Else
                                g_sGuideScriptFilePath = Path.GetFullPath(strThisArg)
                            End If
                            ' Each plain argument overwrites the script path, so the last one
                            ' wins. g_bStartImmediately later makes Load call doLoadFile(False).
                            prepareToLoadFile(g_sGuideScriptFilePath)
                            g_bStartImmediately = True
                        End If
                End Select
            Next

        End If

    End Sub

    '-----------------------

    Function prepareToLoadFile(ByVal sIn As String) As Boolean

        Dim bFileExists As Boolean
        Dim iAt As Integer
        Dim sOffset As String

        g_sFilePath = sIn
        ' Quotes are stripped so that a path passed as "C:\my shows\act1" resolves.
        g_sFilePath = Replace(g_sFilePath, Chr(34), "", 1, -1, CompareMethod.Text) ' Chr(34) = double quotes

        ' if no file type extension present, add ".tds"
        ' Example: "C:\shows\act1" becomes "C:\shows\act1.tds"; so does "C:\shows.v2\act1", whose
        ' only dot is in a folder's name.
        If System.IO.Path.GetExtension(g_sFilePath) = "" Then g_sFilePath = g_sFilePath & ".tds"

        '  load full filename to g_sFile
        '    load all but filename on to g_sPath

        If FileExists(g_sFilePath) Then
            ' For "C:\shows\act1.tds", g_sFile becomes "act1.tds" and g_sPath "C:\shows\", with
            ' the trailing backslash kept. When the file is missing, both keep their earlier
            ' values.
            g_sFile = New System.IO.FileInfo(g_sFilePath).Name

            iAt = InStrRev(g_sFilePath, "\", -1, CompareMethod.Text)
            g_sPath = Mid(g_sFilePath, 1, iAt)
            bFileExists = True
        Else
            bFileExists = False
        End If

        ' OFFSET FILE FOUND?
        iAt = InStrRev(g_sFilePath, ".", -1, CompareMethod.Text)
        If iAt > 0 Then
            sOffset = Mid(g_sFilePath, 1, iAt - 1)
            sOffset = Mid(g_sFilePath, 1, iAt - 1) & ".off"
            If FileExists(sOffset) Then
                g_sOffsetFilePath = sOffset
            End If
        End If

        ' The result reflects only the script file, not the offset file.
        Return bFileExists
    End Function

    '-----------------------

    Function FileExists(ByVal FileName As String) As Boolean

        Dim blnReturn As Boolean

        ' check if file exists...
        On Error GoTo L0
        ' GetAttr raises an error for a missing path. Control then jumps to L0 with blnReturn
        ' still False. An existing directory also gives False, because of the Directory bit test.
        blnReturn = ((GetAttr(FileName) And FileAttribute.Directory) = 0)
L0:
        Return blnReturn
    End Function

    '-----------------------

    Private Sub frmTimecode_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' When isGracefullyClosing is already True, the close goes ahead without running
        ' gracefulExit.
        If isGracefullyClosing = False Then
            gracefulExit()
            e.Cancel = False
        End If
    End Sub

    '-----------------------

    Private Sub frmTimecode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        Select Case e.KeyChar

            Case Chr(Keys.Escape)
                ' Escape only stops the demo while TimerDemo is running; otherwise it is ignored
                ' here.
                If TimerDemo.Enabled Then demoStartStop(False)

            Case Chr(Keys.Down)

            Case Chr(Keys.Up)

        End Select
    End Sub

    '-----------------------

    ' KEYBOARD HANDLERS

    Private Sub frmTimecode_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

    End Sub

    '-----------------------

    '  METHOD - Catches CONTROL-LETTER keyboard combinations that work globally on the form

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean

        ' The switch is on the bare key code from WParam, so modifiers are checked separately
        ' through keyData.
        Select Case msg.WParam.ToInt32()

            ' F1 has no Return, so after help it still falls through to the base handling at the
            ' end.
            Case Keys.F1
                doHelp()

            Case Keys.M 'Manually Start
                ' Without Ctrl, the letter keys fall through to base handling, so plain typing
                ' still reaches the focused control.
                If (keyData And Keys.Control) = Keys.Control Then
                    doMouseMode()
                    Return True
                End If

            Case Keys.O 'Open
                If (keyData And Keys.Control) = Keys.Control Then
                    doLoadFile(True)
                    Return True
                End If

            Case Keys.R 'Reload
                If (keyData And Keys.Control) = Keys.Control Then
                    doReloadFile()
                    Return True
                End If

            Case Keys.P 'Play
                If (keyData And Keys.Control) = Keys.Control Then
                    ' Ctrl+P toggles: it asks for the opposite of the current bDemoMode.
                    demoStartStop(Not bDemoMode)
                    Return True
                End If

            Case Keys.F 'Find
                If (keyData And Keys.Control) = Keys.Control Then
                    Console.WriteLine("find")
                    doFindInScript()
                    Return True
                End If

            Case Keys.G 'Find Next
                If (keyData And Keys.Control) = Keys.Control Then
                    Console.WriteLine("find again")
                    doFindAgainInScript()
                    Return True
                End If

            ' Steps are timecode strings, hours:minutes:seconds:frames: Shift+Ctrl gives one
            ' second, Ctrl fifteen frames, no modifier one frame. Shift+Ctrl is tested first
            ' because the Ctrl-only test would also match it. The key is always consumed.
            Case Keys.Oemplus, Keys.Add
                If (keyData And (Keys.Shift Or Keys.Control)) = (Keys.Shift Or Keys.Control) Then
                    Console.WriteLine("FASTER large")
                    speedUp("00:00:01:00")
                ElseIf (keyData And Keys.Control) = Keys.Control Then
                    Console.WriteLine("FASTER medium")
                    speedUp("00:00:00:15")
                Else
                    Console.WriteLine("FASTER small")
                    speedUp("00:00:00:01")
                End If
                Return True

            Case Keys.OemMinus, Keys.Subtract
                If (keyData And (Keys.Shift Or Keys.Control)) = (Keys.Shift Or Keys.Control) Then
                    Console.WriteLine("SLOWER large")
                    slowDown("00:00:01:00")
                ElseIf (keyData And Keys.Control) = Keys.Control Then
                    Console.WriteLine("SLOWER medium")
                    slowDown("00:00:00:15")
                Else
                    Console.WriteLine("SLOWER small")
                    slowDown("00:00:00:01")
                End If
                Return True

            ' When bArrowKeyTrap is off, the arrows fall through to base handling and move within
            ' the focused control as usual.
            Case Keys.Down, Keys.Right
                ' arrow keys UP & DOWN trapped here to always go up or down one row
                If bArrowKeyTrap Then
                    nextItem()
                    Return True
                End If
            Case Keys.Up, Keys.Left
                If bArrowKeyTrap Then
                    prevItem()
                    Return True
                End If

            ' The grid gets the focus first, so the default page handling scrolls the guide track.
            Case Keys.PageDown
                PublicVars.dgv.Focus()
                Return MyBase.ProcessCmdKey(msg, keyData)

            Case Keys.PageUp
                PublicVars.dgv.Focus()
                Return MyBase.ProcessCmdKey(msg, keyData)

            Case Keys.Space
                If bSpaceKeyTrap Then
                    ' The guide track takes the focus, so the Space's key-up does not also click a
                    ' focused button (Mono's buttons click on key-up).
                    dgvGuideTrack.Focus()
                    ' Ctrl+Space steps back two items before sending, while plain Space sends the
                    ' current item.
                    If (keyData And Keys.Control) = Keys.Control Then
                        prevItem()
                        prevItem()
                        doSendCurrentCaption()
                    Else
                        doSendCurrentCaption()
                    End If
                    Return True
                End If

            ' Keys not listed return False at once, without the base class seeing them as command
            ' keys.
            Case Else
                Return False
        End Select

        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    '-----------------------

    Private Sub frmTimecode_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '---------------------------------------
        ' INIT DGV

        dgv = dgvGuideTrack
        ' The grid has a fixed row height (no row auto-size) and column widths fitted to content.
        ' Cell selection matters because dgv_CellPainting colors per selected cell.
        dgv.TabIndex = 1
        dgv.AllowUserToAddRows = False
        dgv.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgv.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
        dgv.SelectionMode = DataGridViewSelectionMode.CellSelect

        Dim headerFont = New Font(FontFamily.GenericSansSerif, 9)
        dgv.RowHeadersDefaultCellStyle.Font = headerFont
        dgv.ColumnHeadersDefaultCellStyle.Font = headerFont


        '-----------------------

        Dim IPaddress = (From ipa As IPAddress In Dns.GetHostEntry(Dns.GetHostName()).AddressList).
Where(Function(ipa) Not ipa.IsIPv6LinkLocal AndAlso
Not ipa.IsIPv6Multicast AndAlso
Not ipa.IsIPv6SiteLocal AndAlso
Not ipa.IsIPv4MappedToIPv6 AndAlso
ipa.AddressFamily <> AddressFamily.InterNetworkV6 AndAlso
Not ipa.IsIPv6Teredo)

        ' Takes the first non-IPv6 address of this host; First() requires at least one such
        ' address to exist.
        PublicVars.sTcpLocal = (From ipa As IPAddress In Dns.GetHostEntry(Dns.GetHostName()).AddressList).Where(Function(ipa) ipa.AddressFamily <> AddressFamily.InterNetworkV6).First().ToString()

        tbLocalTCP.Text = PublicVars.sTcpLocal

        GetExternalTCP()

        '-----------------------
        frmEventLog.Show()
        ' Showing and then hiding creates the window while keeping it out of sight. Owner ties it
        ' to this form.
        frmEventLog.Hide()
        frmEventLog.Owner = Me

        '-----------------------
        frmSendButton.Show()
        frmSendButton.Hide()
        frmSendButton.Owner = Me

        '-----------------------
        ' clean and load up event log
        Try
            ' The log is reloaded from the temp folder. If loading fails, the error is swallowed
            ' and no "STARTING" entry is written, because log() comes after LoadFile.
            Dim wd As String = System.IO.Path.GetTempPath
            Dim fn As String = wd & "cctheater.log"
            frmEventLog.rtbLog.LoadFile(fn, RichTextBoxStreamType.RichText)
            frmEventLog.Text = fn
            frmEventLog.rtbLog.SelectionStart = frmEventLog.rtbLog.TextLength
            frmEventLog.rtbLog.ScrollToCaret()

            log("STARTING - CCTheater")
        Catch ex As Exception

        End Try


        Try

            Dim bDemoModeSelected As Boolean

            ' Only this fixed install path is checked. Answering No ends the process at once with
            ' End.
            If Not File.Exists("C:\Program Files\nodejs\node.exe") Then
                If MsgBox("NodeJS does not appear to be installed." & vbCr & vbCr & "Run CC Theater anyway?", MsgBoxStyle.YesNo, "Checking for NodeJS installation") = MsgBoxResult.No Then
                    End
                End If
            End If

            g_parentForm = Me
            g_frmMain = Me

            ' These delegates let other code reach this form's methods; WndProc uses arngWindows.
            PublicVars.delByMtgId = AddressOf deleteStreamByMeetingId
            PublicVars.arngWindows = AddressOf arrangeWindows

            bDoDebug = False

            setPanelAdvancedVisibility(panelAdvanced.Visible)
            qRWCout.delimiter = vbCr

            Try
                ' selects default timecode type, node timecode telnet
                selectTimecodeType(1)
            Catch ex As ThreadAbortException
            End Try

            UIthisCaption("")
            rtbNextBurst.Text = ""

            ' The command line is read only when the form has no parent. bDemoModeSelected keeps
            ' /demo so the demo can start at the end of Load.
            If Me.Parent Is Nothing Then
                If Environment.GetCommandLineArgs.Count > 1 Then
                    parseCommandLine(Environment.GetCommandLineArgs())
                    bDemoModeSelected = bDemoMode
                End If
            End If

            ' stuff from frmMain--------------------------------------------------------------------------

            PublicVars.g_frmMain = Me

            myBursts.Clear()

            PublicVars.g_sPendingData = ""
            PublicVars.g_sPendingTime = "24:00:00:00"
            PublicVars.g_sPendingDataDW = ""

            PublicVars.m_sTimeNow = "24:00:00:00"


            m_sTimePrev = "24:00:00:00"
            m_sTimeTimerNow = "24:00:00:00"
            m_sTimeTimerPrev = "24:00:00:00"

            initGlobals()

            ' The color boxes below are filled after this call, so they show whatever g_bgcolor
            ' and g_fgcolor hold by then.
            PublicVars.readRegistryGeneral()

            ' sets ui mode to puts screen in 'run' mode
            dgv_code.dgvSetUiMode(PublicVars.UI_MODE_RUN)

            Dim s As String

            tbBgColorView.BackColor = g_bgcolor
            ' For an unnamed color such as (255,128,0), this shows "#FF8000   RGB(255,128,0)".
            s = ColorTranslator.ToHtml(g_bgcolor) & "   " & "RGB(" & g_bgcolor.R.ToString & "," & g_bgcolor.G.ToString & "," & g_bgcolor.B.ToString & ")"
            tbBgColorString.Text = s

            tbFgColorView.BackColor = g_fgcolor
            s = ColorTranslator.ToHtml(g_fgcolor) & "   " & "RGB(" & g_fgcolor.R.ToString & "," & g_fgcolor.G.ToString & "," & g_fgcolor.B.ToString & ")"
            tbFgColorString.Text = s

            Dim iMaxW As Integer = 0
            Dim iMaxH As Integer = 0
            Dim iOffsetX As Integer = 0
            Dim iOffsetY As Integer = 0

            ' This finds the bounds of the whole desktop. Offsets start at 0, so they only go
            ' negative for monitors left of or above the origin. Example: a monitor at X = -1920,
            ' width 1920, next to a 1920-wide primary gives iOffsetX -1920 and iMaxW 1920.
            For Each scr As Screen In Screen.AllScreens
                If scr.Bounds.X < iOffsetX Then iOffsetX = scr.Bounds.X
                If scr.Bounds.Y < iOffsetY Then iOffsetY = scr.Bounds.Y
                If scr.Bounds.X + scr.Bounds.Width > iMaxW Then iMaxW = scr.Bounds.X + scr.Bounds.Width
                If scr.Bounds.Y + scr.Bounds.Height > iMaxH Then iMaxH = scr.Bounds.Y + scr.Bounds.Height
            Next

            ' Only the saved top-left corner is tested. The saved width and height are applied
            ' either way.
            If iFormLeft <= iMaxW And iFormLeft >= iOffsetX And iFormTop >= iOffsetY And iFormTop <= iMaxH Then
                Me.Left = iFormLeft
                Me.Top = iFormTop
            Else
                ' offscreen! reset to dead zero!
                Me.Left = 0
                Me.Top = 0
            End If
            Me.Width = iFormWidth
            Me.Height = iFormHeight

            ' unimportant
            tbChannelProgram.Text = CStr(PublicVars.theChannel.program)
            tbProgram.Text = CStr(PublicVars.theChannel.program)

            If bRunNodeInternally Then
                startNodeJs()
            End If

            Try
                ' selects default timecode type, node timecode telnet
                selectTimecodeType(1)
            Catch ex As ThreadAbortException
            End Try

            Try
                ' bRwcAvailable is tested again after setRWCserialParams, before the port is
                ' opened.
                If bRwcAvailable Then
                    setRWCserialParams()
                    If bRwcAvailable Then SerialRWC.Open()
                End If
            Catch ex As Exception
                MsgBox("Load: Problem opening COM" & sRwcPortNumber.ToString)
            End Try

            ' #1430 ----
            If bRwcAvailable And Not SerialRWC.IsOpen Then
                MsgBox("Can't open port")
            Else
                ' moved from Timer_Tick
                If bRwcAvailable And b_StartupBarker Then showStartupBarker(True)
            End If

            ' The grid is cleared before the optional load, so it holds only the loaded file's
            ' captions.
            makeMLB()

            If g_bStartImmediately Then
                doLoadFile(False)
            End If

            ' The burst preview reads from myBursts, which was cleared earlier and is filled only
            ' if a file was loaded.
            myBursts.GetCurBurstTime()

            Dim sBurstData As String = myBursts.GetCurBurstData()
            rtbNextBurst.Text = convertAndDecode(sBurstData)

            rtbNextBurst.Refresh()

            timerAutoStart.Enabled = True

            If bDemoModeSelected Then
                demoStartStop(True)
            End If


            ' Shows the status text held in sLatentStatus once startup is complete.
            doStatus(sLatentStatus)


        Catch ex As InvalidOperationException

            ' Any exception ends the rest of Load after the message box, so later steps such as
            ' the auto-start timer are skipped.
            MsgBox("form_load: System.InvalidOperationException!!")

        Catch ex As Exception

            MsgBox("form_load: some other exception!!" & vbNewLine & ex.Message)

        End Try
    End Sub

    '-----------------------

    Public Function checkReg() As Boolean
        Dim bUnlocked As Boolean = False

        Dim sUsername As String = My.Settings.username
        Dim sLicense As String = My.Settings.license
        Dim bSuppressWarning As Boolean = My.Settings.licenseSuppressWarning
        Dim myCReg As New cReg(sUsername, sLicense)

        If myCReg.checkRegistration(sUsername, sLicense, False) Then

            ' reg!
            My.Settings.username = myCReg.username
            My.Settings.license = myCReg.license
            bIsRegistered = True
            My.Settings.Save()
            bObfuscate = False
            bObfuscateLocked = False
            bUnlocked = True
        Else

            Dim response As String
            ' The box is placed from g_parentForm, which Load sets before parseCommandLine calls
            ' this. The text typed into it is not used.
            response = InputBox("Without a valid license, you are running in DEMO mode!" & vbCrLf & _
"The application is fully functional," & vbCrLf & _
"but will generate silly output." & vbCrLf & _
"For licensing info, please contact licensing@vendor.example", _
    "Unlicensed Demo Mode", "", g_parentForm.Left + (g_parentForm.Width / 2) - 100, g_parentForm.Top + (g_parentForm.Height / 2) - 50)

            ' Without a valid license, both flags are set and stay set for the session.
            bObfuscate = True
            bObfuscateLocked = True
        End If

        ' parseCommandLine ignores this result; only the flags set above carry the outcome.
        Return bUnlocked
    End Function

    '-----------------------

    Public Sub makeMLB()
        ' The grid is emptied here; a successful load then fills it with its captions.
        dgv_code.dgvClear()
    End Sub

    '-----------------------

End Class
