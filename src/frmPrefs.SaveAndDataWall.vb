' Backs the preferences dialog: saveValues copies every control's value into shared globals and
' pushes some of them to the main form and the text server, while the CheckedChanged and
' SelectedIndexChanged handlers keep dependent controls and a few globals in step as the user
' edits. checkConsistency validates the streaming port text separately. copySerialSettings turns
' the serial combo boxes into the sRwc strings, which testDisplay and saveValues both rely on
' before the DataWall port is used. With Option Strict Off, text box values are converted
' implicitly into the globals they are assigned to.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Drawing
Imports System.IO.Ports

Partial Public Class frmPrefs
    Inherits System.Windows.Forms.Form

    Private Sub chkObfuscate_CheckedChanged(sender As Object, e As EventArgs) Handles chkObfuscate.CheckedChanged
        chkObfuscateHandle()
    End Sub

    Private Sub chkObfuscateHandle()
        ' When unregistered, the checkbox is forced back on and the saved type index restored.
        ' Setting Checked raises CheckedChanged again, but the second pass sets it to True with no
        ' change, so no further event follows.
        If Not bIsRegistered Then
            chkObfuscate.Checked = True
            lbObfuscateType.SelectedIndex = iObfuscateType
            Exit Sub
        End If

        If chkObfuscate.Checked Then
            lbObfuscateType.Visible = True
            lbObfuscateType.SelectedIndex = iObfuscateType
        Else
            lbObfuscateType.Visible = False
            lbObfuscateType.SelectedIndex = iObfuscateType
        End If
    End Sub

    Private Sub chkStartupBarker_CheckedChanged(sender As Object, e As EventArgs) Handles chkStartupBarker.CheckedChanged
        ' The barker text, the after-last-caption option and the exit panel are only meaningful
        ' while the startup barker is on.
        tbStartupBarker.Enabled = chkStartupBarker.Checked
        chkAfterLastCaption.Enabled = chkStartupBarker.Checked
        pnlOnExit.Enabled = chkStartupBarker.Checked
    End Sub

    Private Sub saveValues()
        ' The up-down holds seconds and the timer wants milliseconds, so 5 becomes 5000.
        demoDelay = udDemoDelay.Value * 1000
        g_frmMain.TimerDemo.Interval = demoDelay

        bAutoArrangeWindows = chkAutoArrangeWindows.Checked
        bShowTooltipGuideTrack = chkShowTooltipGuideTrack.Checked

        sMusicSub = cmbMusicNote.SelectedItem.ToString
        iMusicSub = sMusicSub

        b_BeepOnMessage = chkBeepOnMessage.Checked
        b_StartupBarker = chkStartupBarker.Checked
        s_StartupBarker = RTrim(tbStartupBarker.Text)
        parseStartupBarker()
        s_StartupBgImage = tbBgImage.Text

        privateDir = tbPrivateDir.Text

        sLogoPath = tbLogoPath.Text
        sLogoFile = tbLogoFile.Text

        If rbStylePop.Checked Then
            captionStyleDefault = CCSTYLETYPE.POPON
        ElseIf rbStyleRoll.Checked Then
            captionStyleDefault = CCSTYLETYPE.ROLLUP
        ElseIf rbStyleBlockRoll.Checked Then
            captionStyleDefault = CCSTYLETYPE.BLOCKROLL
        Else
            captionStyleDefault = CCSTYLETYPE.POPON
        End If

        If tbCertDir.Text.Length > 0 Then
            certDir = tbCertDir.Text
        Else
            certDir = ""
        End If

        defaultRoute = cmbDefRoute.SelectedItem.ToString

        bBarkerAfterLastCaption = chkAfterLastCaption.Checked

        ' Nested IIf picks the first checked exit button in order NOP, STB, CLS, and falls back to
        ' NOP if none is checked.
        i_ExitDisplayTask = IIf(rbExitDispNOP.Checked, EXITDISPTASK_NOP, IIf(rbExitDispSTB.Checked, EXITDISPTASK_STB, IIf(rbExitDispCLS.Checked, EXITDISPTASK_CLS, EXITDISPTASK_NOP)))
        bRwcAvailable = chkRWC.Checked
        copySerialSettings()
        bObfuscate = IIf(chkObfuscate.Checked, True, False) 'need to set this globally so format() routine still works after cancel edit
        iObfuscateType = lbObfuscateType.SelectedIndex

        g_bgcolor = localbgcolor ' save globally only if user presses OK
        g_fgcolor = localfgcolor ' save globally only if user presses OK
        g_iCustomColors = localcustomcolors

        ' The font is rebuilt, applied to the grid and the file reloaded only when the name or
        ' size differs from the current one, so unchanged fonts skip the reload.
        If guideFontName <> newlocalGuideFontName Or guideFontSize <> newlocalGuideFontSize Then
            guideFontName = newlocalGuideFontName
            guideFontSize = newlocalGuideFontSize
            guideFont = New Font(guideFontName, guideFontSize)
            dgv.DefaultCellStyle.Font = guideFont
            g_frmMain.doReloadFile()
        End If

        ' The selected item is used late-bound as a Color and stored by its known-color name.
        g_sAdAlertColor = cmbADalertColor.SelectedItem.toKnownColor.ToString

        textAlignPopDefault = cmbTextAlignPop.SelectedItem
        textAlignRollDefault = cmbTextAlignRoll.SelectedItem
        blockAlignPopDefault = cmbBlockAlignPop.SelectedItem
        blockAlignRollDefault = cmbBlockAlignRoll.SelectedItem

        g_sFontFamilyHybrid = cmbFontFamilyHybrid.SelectedItem
        g_sFontFamilyMobile = cmbFontFamilyMobile.SelectedItem
        g_sFontFamilyProjector = cmbFontFamilyProjector.SelectedItem
        g_iFontSizeValHybrid = tbFontSizeHybrid.Text
        g_iFontSizeValMobile = tbFontSizeMobile.Text
        g_iFontSizeValProjector = tbFontSizeProjector.Text
        g_sFontSizeUnitHybrid = cbFontSizeUnitHybrid.SelectedItem.ToString
        g_sFontSizeUnitMobile = cbFontSizeUnitMobile.SelectedItem.ToString
        g_sFontSizeUnitProjector = cbFontSizeUnitProjector.SelectedItem.ToString

        g_iBoxTopMobile = tbTopMobile.Text
        g_iBoxTopHybrid = tbTopHybrid.Text
        g_iBoxTopProjector = tbTopProjector.Text
        g_iBoxLeftMobile = tbLeftMobile.Text
        g_iBoxLeftHybrid = tbLeftHybrid.Text
        g_iBoxLeftProjector = tbLeftProjector.Text
        g_iBoxHeightMobile = tbHeightMobile.Text
        g_iBoxHeightHybrid = tbHeightHybrid.Text
        g_iBoxHeightProjector = tbHeightProjector.Text
        g_iBoxWidthMobile = tbWidthMobile.Text
        g_iBoxWidthHybrid = tbWidthHybrid.Text
        g_iBoxWidthProjector = tbWidthProjector.Text

        g_iBoxTopMobile = tbTopMobile.Text
        g_sBoxTopUnitMobile = cbTopUnitMobile.SelectedItem.ToString
        g_sBoxTopUnitHybrid = cbTopUnitHybrid.SelectedItem.ToString
        g_sBoxTopUnitProjector = cbTopUnitProjector.SelectedItem.ToString
        g_sBoxLeftUnitMobile = cbLeftUnitMobile.SelectedItem.ToString
        g_sBoxLeftUnitHybrid = cbLeftUnitHybrid.SelectedItem.ToString
        g_sBoxLeftUnitProjector = cbLeftUnitProjector.SelectedItem.ToString
        g_sBoxHeightUnitMobile = cbHeightUnitMobile.SelectedItem.ToString
        g_sBoxHeightUnitHybrid = cbHeightUnitHybrid.SelectedItem.ToString
        g_sBoxHeightUnitProjector = cbHeightUnitProjector.SelectedItem.ToString
        g_sBoxWidthUnitMobile = cbWidthUnitMobile.SelectedItem.ToString
        g_sBoxWidthUnitHybrid = cbWidthUnitHybrid.SelectedItem.ToString
        g_sBoxWidthUnitProjector = cbWidthUnitProjector.SelectedItem.ToString

        g_frmMain.doSetPrivateDir()

        bRunNodeInternally = chkRunNodeInternally.Checked

        ' A blank entry is replaced by the setting's default and written back into the text box,
        ' so the form and the three copies below all show the same value.
        If tbChannelProg.Text.Trim = "" Then Me.tbChannelProg.Text = My.Settings.PropertyValues("ChannelProgram").Property.DefaultValue

        theChannel.program = tbChannelProg.Text
        g_frmMain.tbChannelProgram.Text = tbChannelProg.Text
        g_frmMain.tbProgram.Text = tbChannelProg.Text

        theChannel.type = cmbChannelType.SelectedItem.ToString

        If tbPathToTextServer.Text.Trim = "" Then Me.tbPathToTextServer.Text = My.Settings.PropertyValues("pathToTextServer").Property.DefaultValue
        pathToTextServer = tbPathToTextServer.Text

        If tbNodeTcpHost.Text.Trim = "" Then Me.tbNodeTcpHost.Text = My.Settings.PropertyValues("StreamTcp").Property.DefaultValue
        nodeTcpHost = Me.tbNodeTcpHost.Text ' use the global

        Dim i32TcpPort As Long
        ' Val reads the leading digits and gives 0 for blank or non-numeric text, so "8080x"
        ' stores 8080 while "" keeps the current port.
        i32TcpPort = Val(tbNodeTcpPort.Text)
        If i32TcpPort > 0 Then
            nodeTcpPort = i32TcpPort
        End If

        If tbNodeTextServerHost.Text.Trim = "" Then Me.tbNodeTextServerHost.Text = My.Settings.PropertyValues("TextServerTcp").Property.DefaultValue
        nodeTextServerHost = Me.tbNodeTextServerHost.Text ' use the global

        Dim i32TextServerPort As Long
        i32TextServerPort = Val(tbNodeTextServerPort.Text)
        If i32TextServerPort > 0 Then
            nodeTextServerPort = i32TextServerPort
        End If

        bUseSsl = chkUseSsl.Checked
        ' Same rule as the other ports: blank or non-numeric text gives 0, which keeps the current
        ' SSL port.
        If Val(tbSslPort.Text) > 0 Then sslPort = Val(tbSslPort.Text)

        ' serverIsDirty is cleared only on Yes, so answering No leaves it set and the next save
        ' asks again. Yes starts the server when it runs internally and stops it otherwise, after
        ' the host and port globals above were updated.
        If serverIsDirty Then
            If MsgBox("One or more Server parameter has changed. Kill and restart Text Server?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                serverIsDirty = False
                If bRunNodeInternally Then
                    doStatus("Starting Text Server...")
                    g_frmMain.startNodeJs()
                Else
                    g_frmMain.stopNodeJs()
                End If
            End If
        End If
    End Sub

    Private Function checkConsistency() As Boolean
        Dim i32TcpPort As Long
        i32TcpPort = Val(tbNodeTcpPort.Text)
        ' Only the streaming port is checked; Val("") gives 0 and Val("70000") exceeds the range,
        ' and both are rejected.
        If i32TcpPort < 1 Or i32TcpPort > 65535 Then
            MsgBox("Invalid streaming port. Must be between 1 and 65535.")
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub lbObfuscateType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbObfuscateType.SelectedIndexChanged
        iObfuscateType = Me.lbObfuscateType.SelectedIndex
    End Sub

    ''' <summary>
    ''' These handlers run on every change of the button, whether it becomes checked or unchecked;
    ''' saveValues recomputes i_ExitDisplayTask from the checked states anyway.
    ''' </summary>
    Private Sub rbExitDispCLS_CheckedChanged(sender As Object, e As EventArgs) Handles rbExitDispCLS.CheckedChanged
        i_ExitDisplayTask = EXITDISPTASK_CLS
    End Sub

    Private Sub rbExitDispNOP_CheckedChanged(sender As Object, e As EventArgs) Handles rbExitDispNOP.CheckedChanged
        i_ExitDisplayTask = EXITDISPTASK_NOP
    End Sub

    Private Sub rbExitDispSTB_CheckedChanged(sender As Object, e As EventArgs) Handles rbExitDispSTB.CheckedChanged
        i_ExitDisplayTask = EXITDISPTASK_STB
    End Sub

    ' clear the current display
    Public Sub clearDisplay()
        ' Erases the DataWall and blanks the caption shown in the timecode form.
        DWErase()
        frmTimecode.UIthisCaption("")
    End Sub

    ' the DataWall serial settings chosen in the form
    Private Sub copySerialSettings()
        ' Values come from list positions: port index 0 gives "1", and data-bits index 0 gives
        ' "5", so index 3 gives "8".
        sRwcPortNumber = (cmbPort.SelectedIndex + 1).ToString
        sRwcBaudRate = cmbBaud.SelectedItem.ToString
        sRwcParity = cmbParity.SelectedItem.ToString
        sRwcDataBits = (cmbDataBits.SelectedIndex + 5).ToString
        sRwcStopBits = cmbStopBits.SelectedItem.ToString
    End Sub

    ' test the DataWall Display
    Public Sub testDisplay()
        copySerialSettings()
        ' Mid takes the parity's first letter, so values such as 9600, None, 8 and 1 become
        ' "9600,N,8,1".
        Format(sRwcBaudRate & "," & Mid(sRwcParity, 1, 1) & "," & sRwcDataBits & "," & sRwcStopBits, "")

        Dim colPorts As String() = System.IO.Ports.SerialPort.GetPortNames
        Array.Sort(colPorts)

        ' The port is closed first so it reopens with the settings just copied.
        If frmTimecode.serialIsOpen() Then
            frmTimecode.SerialRWC.Close()
        End If

        ' Any error from setting the parameters or opening the port jumps to Failure and shows a
        ' single message.
        On Error GoTo Failure
        frmTimecode.setRWCserialParams()
        frmTimecode.SerialRWC.Open()

        If Not frmTimecode.SerialRWC.IsOpen Then
            MsgBox("Can't open port")
            Exit Sub
        End If

        ' Clears the display, then writes one test line at each of positions (1,1), (2,1) and
        ' (3,1).
        DWErase()
        DWText("Testing line #1", 1, 1)
        DWText("Testing line #2", 2, 1)
        DWText("Testing line #3", 3, 1)

        Exit Sub

Failure:
        MsgBox("Comm port error")
    End Sub
End Class
