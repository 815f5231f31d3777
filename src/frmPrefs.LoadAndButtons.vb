' Fills the preferences form from the program's global settings and handles its buttons, check
' boxes and owner-drawn font lists. The Load handler copies each global into its control, falling
' back to the declared My.Settings defaults for blank paths, hosts and the channel program, which
' also rewrites those globals. Many handlers set serverIsDirty when server-related values change,
' and Load clears it at the very end because filling the boxes fires those same handlers. A cache
' of Font objects and a shared StringFormat support the font-family lists, each of which draws
' every entry in its own typeface. Apply and OK save only after checkConsistency passes; Cancel
' closes without saving.
Option Compare Text
Imports System.IO.Ports
Imports System.Threading
Imports System.Text
Imports System.Net.Mail
Imports System.Text.RegularExpressions  '  Regex
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Partial Public Class frmPrefs
    Inherits System.Windows.Forms.Form

    Private Sub frmPrefs_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim tval As String
        Dim known_color As KnownColor
        Dim i As Integer

        '-----PRE-SUPER WIZARD FORM WORK
        '
        varFontCache = New System.Collections.Generic.Dictionary(Of String, System.Drawing.Font)
        ' The dictionary was just created, so this call finds nothing to dispose; it only clears.
        ClearFontCache()

        System.Windows.Forms.Application.DoEvents() ' allow internal vars to init

        '-----PRE-SUPER WIZARD FORM WORK
        For Each family In System.Drawing.FontFamily.Families
            ' Every installed family name goes into all three lists, so they start with identical
            ' contents.
            cmbFontFamilyMobile.Items.Add(family.Name)
            cmbFontFamilyHybrid.Items.Add(family.Name)
            cmbFontFamilyProjector.Items.Add(family.Name)
        Next
        ' Add standard fonts.
        cmbFontFamilyMobile.Items.Insert(0, "cursive")
        ' Each insert goes to index 0, so the last one ends up first: the final order is serif,
        ' sans-serif, monospace, cursive, then the installed families.
        cmbFontFamilyMobile.Items.Insert(0, "monospace")
        cmbFontFamilyMobile.Items.Insert(0, "sans-serif")
        cmbFontFamilyMobile.Items.Insert(0, "serif")

        ' Add standard fonts.
        cmbFontFamilyHybrid.Items.Insert(0, "cursive")
        cmbFontFamilyHybrid.Items.Insert(0, "monospace")
        cmbFontFamilyHybrid.Items.Insert(0, "sans-serif")
        cmbFontFamilyHybrid.Items.Insert(0, "serif")

        ' Add standard fonts.
        cmbFontFamilyProjector.Items.Insert(0, "cursive")
        cmbFontFamilyProjector.Items.Insert(0, "monospace")
        cmbFontFamilyProjector.Items.Insert(0, "sans-serif")
        cmbFontFamilyProjector.Items.Insert(0, "serif")
        '-----------------

        cmbFontFamilyMobile.SelectedItem = g_sFontFamilyMobile
        cmbFontFamilyHybrid.SelectedItem = g_sFontFamilyHybrid
        cmbFontFamilyProjector.SelectedItem = g_sFontFamilyProjector

        tval = ""


        lblLocalTCP.Text = sTcpLocal
        ' demoDelay is kept in milliseconds and shown in seconds, e.g. 2500 becomes 2.5; the
        ' result must lie within the control's Minimum and Maximum or setting Value throws.
        udDemoDelay.Value = demoDelay / 1000  ' in seconds

        ' A blank stored path is replaced by the setting's declared default, and the global itself
        ' is updated, even if the form is later cancelled.
        If pathToTextServer.trim = "" Then
            pathToTextServer = My.Settings.PropertyValues("pathToTextServer").Property.DefaultValue
        End If
        tbPathToTextServer.Text = pathToTextServer
        ' Moving the caret to the end keeps the tail of a long path in view.
        tbPathToTextServer.SelectionStart = tbPathToTextServer.Text.Length

        ' CheckedChanged only fires when the value actually changes, so tbSslPort stays in its
        ' designer Enabled state if bUseSsl already matches the check box.
        chkUseSsl.Checked = bUseSsl
        tbSslPort.Text = sslPort.ToString
        tbPrivateDir.Text = privateDir

        tbLogoPath.Text = sLogoPath
        tbLogoFile.Text = sLogoFile


        ' Any style other than the three known ones falls back to pop-on.
        If captionStyleDefault = CCSTYLETYPE.ROLLUP Then
            rbStyleRoll.Checked = True
        ElseIf captionStyleDefault = CCSTYLETYPE.POPON Then
            rbStylePop.Checked = True
        ElseIf captionStyleDefault = CCSTYLETYPE.BLOCKROLL Then
            rbStyleBlockRoll.Checked = True
        Else
            rbStylePop.Checked = True
        End If

        tbCertDir.Text = certDir

        cmbDefRoute.SelectedItem = defaultRoute

        ' this weird thing is because the Load fires twice. I don't know why, and this is a clumsy fix
        ' for our UI not flashing in the center of the screen first and then jumping to be centered
        ' on the MainForm

        If Not IsNothing(g_frmMain) And bPrefsFirstShowing Then
            bPrefsFirstShowing = False
            Me.Left = g_frmMain.Left
            Me.Top = g_frmMain.Top
        End If

        ' format control of variable members
        chkBeepOnMessage.Checked = b_BeepOnMessage
        chkStartupBarker.Checked = b_StartupBarker
        tbStartupBarker.Text = s_StartupBarker
        tbBgImage.Text = s_StartupBgImage.Trim

        chkAfterLastCaption.Checked = bBarkerAfterLastCaption
        chkRunNodeInternally.Checked = bRunNodeInternally
        chkAutoArrangeWindows.Checked = bAutoArrangeWindows
        chkShowTooltipGuideTrack.Checked = bShowTooltipGuideTrack

        cmbMusicNote.Text = sMusicSub

        ' Page1-BgColor,FgColor defaults
        '--------------------------------
        localbgcolor = g_bgcolor

        tbBgColorView.BackColor = localbgcolor

        ' ToHtml gives a color name for named colors and "#RRGGBB" otherwise, e.g. RGB(18,52,86)
        ' shows as "#123456   RGB(18,52,86)".
        tval = ColorTranslator.ToHtml(g_bgcolor) & "   RGB(" & g_bgcolor.R.ToString & "," & g_bgcolor.G.ToString & "," & g_bgcolor.B.ToString & ")"
        tbBgColorString.Text = tval

        ' ==============FG


        localfgcolor = g_fgcolor
        localcustomcolors = g_iCustomColors

        tbFgColorView.BackColor = localfgcolor

        tval = ColorTranslator.ToHtml(g_fgcolor) & "   RGB(" & g_fgcolor.R.ToString & "," & g_fgcolor.G.ToString & "," & g_fgcolor.B.ToString & ")"
        tbFgColorString.Text = tval

        ' update values on the Page1-Text
        '--------------------------------
        cmbTextAlignPop.SelectedItem = textAlignPopDefault  ' update properties
        cmbTextAlignRoll.SelectedItem = textAlignRollDefault

        ' update values on the Page1-Blocks
        '----------------------------------
        cmbBlockAlignPop.SelectedItem = blockAlignPopDefault  ' update properties
        cmbBlockAlignRoll.SelectedItem = blockAlignRollDefault

        ' The font selections are made a second time here; the projector list is set through Text
        ' rather than SelectedItem.
        cmbFontFamilyHybrid.SelectedItem = g_sFontFamilyHybrid.ToString
        cmbFontFamilyMobile.SelectedItem = g_sFontFamilyMobile.ToString
        cmbFontFamilyProjector.Text = g_sFontFamilyProjector.ToString

        tbFontSizeHybrid.Text = g_iFontSizeValHybrid.ToString
        tbFontSizeMobile.Text = g_iFontSizeValMobile.ToString
        tbFontSizeProjector.Text = g_iFontSizeValProjector.ToString

        cbFontSizeUnitHybrid.SelectedItem = g_sFontSizeUnitHybrid
        cbFontSizeUnitMobile.SelectedItem = g_sFontSizeUnitMobile
        cbFontSizeUnitProjector.SelectedItem = g_sFontSizeUnitProjector

        tbTopMobile.Text = g_iBoxTopMobile
        tbTopHybrid.Text = g_iBoxTopHybrid
        tbTopProjector.Text = g_iBoxTopProjector

        tbLeftMobile.Text = g_iBoxLeftMobile
        tbLeftHybrid.Text = g_iBoxLeftHybrid
        tbLeftProjector.Text = g_iBoxLeftProjector

        tbHeightMobile.Text = g_iBoxHeightMobile
        tbHeightHybrid.Text = g_iBoxHeightHybrid
        tbHeightProjector.Text = g_iBoxHeightProjector

        tbWidthMobile.Text = g_iBoxWidthMobile
        tbWidthHybrid.Text = g_iBoxWidthHybrid
        tbWidthProjector.Text = g_iBoxWidthProjector

        cbTopUnitMobile.SelectedItem = g_sBoxTopUnitMobile
        cbTopUnitHybrid.SelectedItem = g_sBoxTopUnitHybrid
        cbTopUnitProjector.SelectedItem = g_sBoxTopUnitProjector

        cbLeftUnitMobile.SelectedItem = g_sBoxLeftUnitMobile
        cbLeftUnitHybrid.SelectedItem = g_sBoxLeftUnitHybrid
        cbLeftUnitProjector.SelectedItem = g_sBoxLeftUnitProjector

        cbHeightUnitMobile.SelectedItem = g_sBoxHeightUnitMobile
        cbHeightUnitHybrid.SelectedItem = g_sBoxHeightUnitHybrid
        cbHeightUnitProjector.SelectedItem = g_sBoxHeightUnitProjector

        cbWidthUnitMobile.SelectedItem = g_sBoxWidthUnitMobile
        cbWidthUnitHybrid.SelectedItem = g_sBoxWidthUnitHybrid
        cbWidthUnitProjector.SelectedItem = g_sBoxWidthUnitProjector

        localGuideFontName = guideFontName
        localGuideFontSize = guideFontSize

        ' Shown as "name, size", e.g. "Arial, 10".
        tbGuideUIfont.Text = localGuideFontName & ", " & localGuideFontSize.ToString

        ' Both local pairs start out equal to the global guide font.
        newlocalGuideFontName = localGuideFontName
        newlocalGuideFontSize = localGuideFontSize

        ' populate color dialog picker info
        For known_color = KnownColor.ActiveBorder To KnownColor.YellowGreen
            cmbADalertColor.Items.Add(System.Drawing.Color.FromKnownColor(known_color))
        Next
        ' Color.FromName with a known color name yields a known color equal to the matching list
        ' item; a name that is not a known color matches no item.
        cmbADalertColor.SelectedItem = Color.FromName(g_sAdAlertColor)

        ' There is no Else branch, so any other value leaves these radio buttons at their designer
        ' state.
        If i_ExitDisplayTask = EXITDISPTASK_NOP Then
            rbExitDispNOP.Checked = True
        ElseIf i_ExitDisplayTask = EXITDISPTASK_STB Then
            rbExitDispSTB.Checked = True
        ElseIf i_ExitDisplayTask = EXITDISPTASK_CLS Then
            rbExitDispCLS.Checked = True
        End If

        chkObfuscate.Checked = bObfuscate
        chkObfuscateHandle()

        Array.Sort(SerialPort.GetPortNames)

        ' Setting Checked only fires chkRWC_CheckedChanged when the value changes, so the frame's
        ' visibility is also set directly.
        chkRWC.Checked = bRwcAvailable
        FrameRWC.Visible = bRwcAvailable

        ' The stored port number is one-based text, e.g. "3" selects index 2. Val of blank or
        ' non-numeric text gives 0, so index -1 clears the selection; an index past the last item
        ' throws.
        i = Val(sRwcPortNumber) - 1
        cmbPort.SelectedIndex = i

        cmbBaud.SelectedItem = sRwcBaudRate  ' no math :)

        cmbParity.SelectedItem = sRwcParity ' no math

        ' The index assumes the list's first item stands for 5 data bits, e.g. "8" selects index
        ' 3.
        i = Val(sRwcDataBits) - 5
        cmbDataBits.SelectedIndex = i

        cmbStopBits.SelectedItem = sRwcStopBits ' no math

        '-----------------------------------------------------------------------


        If theChannel.program.Trim = "" Then
            ' The default is read from the setting's declaration, and the global is overwritten
            ' with it.
            theChannel.program = My.Settings.PropertyValues("ChannelProgram").Property.DefaultValue ' load default in case some error occurred loading settings
        End If
        tbChannelProg.Text = theChannel.program

        tval = theChannel.type
        ' Option Compare Text makes this match case-insensitive; if several items match, the last
        ' one wins, and with no match the selection is left as it was.
        For Each it In Me.cmbChannelType.Items
            If it.ToString = tval Then
                Me.cmbChannelType.SelectedItem = it
            End If
        Next


        '-----------------------------------------------------------------------
        If nodeTcpHost.Trim = "" Then
            nodeTcpHost = My.Settings.PropertyValues("StreamTcp").Property.DefaultValue ' load default in case some error occurred loading settings
        End If
        tbNodeTcpHost.Text = nodeTcpHost

        ' Format with "0" shows the port as a plain whole number, e.g. 3000 becomes "3000".
        tbNodeTcpPort.Text = Format(nodeTcpPort, "0")
        '-----------------------------------------------------------------------
        If nodeTextServerHost.Trim = "" Then
            nodeTextServerHost = My.Settings.PropertyValues("TextServerTcp").Property.DefaultValue ' load default in case some error occurred loading settings
        End If
        tbNodeTextServerHost.Text = nodeTextServerHost

        tbNodeTextServerPort.Text = Format(nodeTextServerPort, "0")

        ' when loading values from text file, the values are all 'clean' when displayed on the screen
        serverIsDirty = False  ' thus, set to false
    End Sub

    ''' <summary>
    ''' Draws one entry of the mobile font list in its own typeface, after resizing the list's rows
    ''' to fit text of size nFont.
    ''' </summary>
    Public Sub cmbFontFamilyMobile_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles cmbFontFamilyMobile.DrawItem

        ' Make sure the index is not the NO_SELECTION index prior to
        ' attempting the draw operation.
        If (e.Index > -1) AndAlso (e.Index < cmbFontFamilyMobile.Items.Count) Then

            ' Draw the default background.
            e.DrawBackground()

            ' Determine the size of the text.
            Using f As New System.Drawing.Font(Me.Font.FontFamily, nFont)
                ' Measuring "yY" covers both ascenders and descenders, so the row height fits any
                ' glyph at that size, plus 2 pixels of padding.
                Dim sizeF As System.Drawing.Size = System.Windows.Forms.TextRenderer.MeasureText("yY", f, New System.Drawing.Size(500, nFont))
                varItemHeight = sizeF.Height + 2
            End Using

            ' Adjust the item height.
            cmbFontFamilyMobile.ItemHeight = varItemHeight

            ' If the ListBox has focus, draw the focus rectangle.
            If (e.State And DrawItemState.Focus) = DrawItemState.Focus Then
                e.DrawFocusRectangle()
            End If

            ' Draw each item in the list using its associated font.
            Using sb As New System.Drawing.SolidBrush(e.ForeColor)
                Dim sText As String = cmbFontFamilyMobile.Items.Item(e.Index).ToString
                ' A name with no installed family, such as "serif", gets the platform's substitute
                ' family, so these entries still draw.
                Using itemFont As New System.Drawing.Font(sText, nFont)
                    ' varStringFormat comes from CreateStringFormat, so long names end in an
                    ' ellipsis on a single, vertically centered line.
                    e.Graphics.DrawString(sText, itemFont, sb, e.Bounds, varStringFormat)
                End Using
            End Using

        End If

    End Sub

    ''' <summary>
    ''' Same drawing as the mobile list, applied to the hybrid font list.
    ''' </summary>
    Public Sub cmbFontFamilyHybrid_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles cmbFontFamilyHybrid.DrawItem

        ' Make sure the index is not the NO_SELECTION index prior to
        ' attempting the draw operation.
        If (e.Index > -1) AndAlso (e.Index < cmbFontFamilyHybrid.Items.Count) Then

            ' Draw the default background.
            e.DrawBackground()

            ' Determine the size of the text.
            Using f As New System.Drawing.Font(Me.Font.FontFamily, nFont)
                Dim sizeF As System.Drawing.Size = System.Windows.Forms.TextRenderer.MeasureText("yY", f, New System.Drawing.Size(500, nFont))
                varItemHeight = sizeF.Height + 2
            End Using

            ' Adjust the item height.
            cmbFontFamilyHybrid.ItemHeight = varItemHeight

            ' If the ListBox has focus, draw the focus rectangle.
            If (e.State And DrawItemState.Focus) = DrawItemState.Focus Then
                e.DrawFocusRectangle()
            End If

            ' Draw each item in the list using its associated font.
            Using sb As New System.Drawing.SolidBrush(e.ForeColor)
                Dim sText As String = cmbFontFamilyHybrid.Items.Item(e.Index).ToString
                Using itemFont As New System.Drawing.Font(sText, nFont)
                    e.Graphics.DrawString(sText, itemFont, sb, e.Bounds, varStringFormat)
                End Using
            End Using

        End If

    End Sub

    ''' <summary>
    ''' Same drawing as the mobile list, applied to the projector font list.
    ''' </summary>
    Public Sub cmbFontFamilyProjector_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles cmbFontFamilyProjector.DrawItem

        ' Make sure the index is not the NO_SELECTION index prior to
        ' attempting the draw operation.
        If (e.Index > -1) AndAlso (e.Index < cmbFontFamilyProjector.Items.Count) Then

            ' Draw the default background.
            e.DrawBackground()

            ' Determine the size of the text.
            Using f As New System.Drawing.Font(Me.Font.FontFamily, nFont)
                Dim sizeF As System.Drawing.Size = System.Windows.Forms.TextRenderer.MeasureText("yY", f, New System.Drawing.Size(500, nFont))
                varItemHeight = sizeF.Height + 2
            End Using

            ' Adjust the item height.
            cmbFontFamilyProjector.ItemHeight = varItemHeight

            ' If the ListBox has focus, draw the focus rectangle.
            If (e.State And DrawItemState.Focus) = DrawItemState.Focus Then
                e.DrawFocusRectangle()
            End If

            ' Draw each item in the list using its associated font.
            Using sb As New System.Drawing.SolidBrush(e.ForeColor)
                Dim sText As String = cmbFontFamilyProjector.Items.Item(e.Index).ToString
                Using itemFont As New System.Drawing.Font(sText, nFont)
                    e.Graphics.DrawString(sText, itemFont, sb, e.Bounds, varStringFormat)
                End Using
            End Using

        End If

    End Sub

    Public Sub cmbFontFamilyMobile_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbFontFamilyMobile.SelectedIndexChanged
    End Sub

    Public Sub cmbFontFamilyHybrid_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbFontFamilyHybrid.SelectedIndexChanged
    End Sub

    Public Sub cmbFontFamilyProjector_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbFontFamilyProjector.SelectedIndexChanged
    End Sub


    ''' <summary>
    ''' Disposes every cached Font before emptying the dictionary, which releases their drawing
    ''' resources; does nothing while the cache is Nothing.
    ''' </summary>
    Public Sub ClearFontCache()
        Dim fontFamilyName As String

        If (Not varFontCache Is Nothing) Then
            For Each fontFamilyName In varFontCache.Keys

                ' Release each font object.
                varFontCache(fontFamilyName).Dispose()

            Next

            ' Clear the cache.
            varFontCache.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Returns one shared Font per family name, created on first request and reused afterwards. The
    ''' cache owns these fonts, and ClearFontCache disposes them, so callers must not dispose them.
    ''' </summary>
    Public Function GetFont(ByVal fontFamilyName As String) As System.Drawing.Font
        Dim replacementFont As System.Drawing.Font
        ' Lock the cache.

        SyncLock varFontCache

            ' Check if a Font object has already been loaded from the collection.
            If (Not varFontCache.ContainsKey(fontFamilyName)) Then

                ' Attempt to load a Regular, Bold, Italic, or Bold Italic font.
                replacementFont = GetFont(fontFamilyName, FontStyle.Regular)
                ' Styles are tried in the order Regular, Bold, Italic, then Bold Italic, because
                ' some families lack a regular face.
                If (replacementFont Is Nothing) Then
                    replacementFont = GetFont(fontFamilyName, FontStyle.Bold)
                End If
                If (replacementFont Is Nothing) Then
                    replacementFont = GetFont(fontFamilyName, FontStyle.Italic)
                End If
                If (replacementFont Is Nothing) Then
                    replacementFont = GetFont(fontFamilyName, FontStyle.Bold Or FontStyle.Italic)
                End If

                ' If no font was loaded, use the font from the current
                ' instance of the application.
                If (replacementFont Is Nothing) Then
                    ' A clone is used so that disposing the cache never disposes the form's own
                    ' font.
                    replacementFont = Me.Font.Clone
                End If

                ' Add the Font object to the collection.
                varFontCache.Add(fontFamilyName, replacementFont)

            End If

        End SyncLock

        ' Return the optimized Font object.
        Return varFontCache(fontFamilyName)

    End Function

    ' This routine is called from GetFont().
    Public Function GetFont(ByVal fontFamilyName As String, ByVal fontStyle As FontStyle) As System.Drawing.Font

        ' Constructing a Font with a style the family does not provide throws, so any failure is
        ' reported as Nothing and the caller then tries the next style. The size is fixed at 18.
        Try

            ' Attempt to return a font object of the FontFamily and FontStyle
            ' passed as parameters.
            Return New System.Drawing.Font(fontFamilyName, 18, fontStyle)

        Catch

            ' Return Nothing if the font could not be loaded.
            Return Nothing

        End Try

    End Function


    ''' <summary>
    ''' Rebuilds the shared format used by the font-list DrawItem handlers, disposing the previous
    ''' one first.
    ''' </summary>
    Public Sub CreateStringFormat()

        If (Not varStringFormat Is Nothing) Then
            varStringFormat.Dispose()
        End If
        ' NoWrap with EllipsisCharacter trimming keeps each entry on one line, ending in "..."
        ' when it is too wide.
        varStringFormat = New StringFormat(StringFormatFlags.NoWrap)
        varStringFormat.Trimming = StringTrimming.EllipsisCharacter
        ' With no hotkey prefix, an "&" in a font name is drawn literally instead of underlining
        ' the next character.
        varStringFormat.HotkeyPrefix = Drawing.Text.HotkeyPrefix.None
        varStringFormat.Alignment = StringAlignment.Near
        varStringFormat.LineAlignment = StringAlignment.Center


    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click

        ' Apply saves but leaves the form open; nothing is saved while checkConsistency returns
        ' False.
        If checkConsistency() Then
            saveValues()
        End If

    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        ' The form closes only after a save; a failed check keeps it open with the user's edits.
        If checkConsistency() Then
            saveValues()
            Close()
        End If

    End Sub

    Private Sub cmdClearDisplay_Click(sender As Object, e As EventArgs) Handles cmdClearDisplay.Click
        clearDisplay()
    End Sub
    Private Sub cmdTestDisplay_Click(sender As Object, e As EventArgs) Handles cmdTestDisplay.Click
        testDisplay()
    End Sub
    Private Sub cmdTestDisplay2_Click(sender As Object, e As EventArgs) Handles cmdTestDisplay2.Click
        ' Shows the startup barker locally first and then sends it through the main form.
        showStartupBarker(True)

        g_frmMain.sendTheBarker()
    End Sub
    Private Sub cmdClearDisplay2_Click(sender As Object, e As EventArgs) Handles cmdClearDisplay2.Click
        clearDisplay()
        ' Clears the local display and also the main form's screen.
        g_frmMain.clearScreen()
    End Sub

    Private Sub chkRWC_CheckedChanged(sender As Object, e As EventArgs) Handles chkRWC.CheckedChanged

        FrameRWC.Visible = chkRWC.Checked

    End Sub

    Private Sub chkRunNodeInternally_CheckedChanged(sender As Object, e As EventArgs) Handles chkRunNodeInternally.CheckedChanged
        serverIsDirty = True
    End Sub

    Private Sub btnResetPath_Click(sender As Object, e As EventArgs) Handles btnResetPath.Click
        tbPathToTextServer.Text = "default"
        serverIsDirty = True
    End Sub

    Private Sub btnSetPath_Click(sender As Object, e As EventArgs) Handles btnSetPath.Click
        ' Option Compare Text makes the "default" test case-insensitive; only a real path is used
        ' to seed the dialog.
        If Not (tbPathToTextServer.Text = "" Or tbPathToTextServer.Text = "default") Then
            FolderBrowserDialog1.SelectedPath = tbPathToTextServer.Text
        End If
        If (FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            Dim newDir As String = ""
            newDir = FolderBrowserDialog1.SelectedPath
            ' A trailing backslash is ensured, e.g. "C:\srv" becomes "C:\srv\"; a drive root such
            ' as "C:\" already has one.
            If Not Mid(newDir, newDir.Length, 1) = "\" Then
                newDir = newDir + "\"
            End If
            tbPathToTextServer.Text = newDir
            serverIsDirty = True
        End If
        ' Runs on cancel too, keeping the end of the path visible.
        tbPathToTextServer.SelectionStart = tbPathToTextServer.Text.Length
    End Sub
    Private Sub doStatus(s As String)
        sbStatus.Text = s
        ' Refresh repaints the status strip at once, so the message appears before the long call
        ' that follows on the same thread.
        sbStatusStrip.Refresh()
    End Sub

    Private Sub btnKillNode_Click(sender As Object, e As EventArgs) Handles btnKillNode.Click

        ' Only a Yes answer (or OK) goes on to kill the running node processes.
        Dim result As DialogResult = MsgBox("Are you sure you want to kill Text Server?", MsgBoxStyle.YesNo, "Kill Text Server?")
        If result = DialogResult.Yes Or result = DialogResult.OK Then
            doStatus("Killing Text Server and all node processes...")
            g_frmMain.KillRunningNodes()
            doStatus("Text Server Stopped. Node killed.")
        End If


    End Sub

    Private Sub tbNodeTcpHost_TextChanged(sender As Object, e As EventArgs) Handles tbNodeTcpHost.TextChanged
        serverIsDirty = True
    End Sub

    Private Sub tbNodeTcpPort_TextChanged(sender As Object, e As EventArgs) Handles tbNodeTcpPort.TextChanged
        serverIsDirty = True
    End Sub

    Private Sub tbNodeTextServerHost_TextChanged(sender As Object, e As EventArgs) Handles tbNodeTextServerHost.TextChanged
        serverIsDirty = True
    End Sub

    Private Sub tbNodeTextServerPort_TextChanged(sender As Object, e As EventArgs) Handles tbNodeTextServerPort.TextChanged
        serverIsDirty = True
    End Sub

    Private Sub cmdBgColorSet_Click(sender As Object, e As EventArgs)

        ' The dialog opens on the current local color and the shared custom colors; only the local
        ' copy and its preview change here, not g_bgcolor.
        ColorDialog1.Color = localbgcolor
        ColorDialog1.CustomColors = g_iCustomColors

        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then

            localbgcolor = ColorDialog1.Color

            tbBgColorView.BackColor = localbgcolor

            tbBgColorString.Text = ColorTranslator.ToHtml(localbgcolor)

            tbBgColorString.Text = ColorTranslator.ToHtml(localbgcolor) + "   RGB(" & localbgcolor.R.ToString & "," & localbgcolor.G.ToString & "," & localbgcolor.B.ToString & ")"


            ' The custom colors are written back to the global at once, even before the form is
            ' saved.
            g_iCustomColors = ColorDialog1.CustomColors

        End If

    End Sub
    Private Sub cmdFgColorSet_Click(sender As Object, e As EventArgs)

        ' Same flow as the background picker, working on the foreground color.
        ColorDialog1.Color = localfgcolor
        ColorDialog1.CustomColors = g_iCustomColors

        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then

            localfgcolor = ColorDialog1.Color

            tbFgColorView.BackColor = localfgcolor

            tbFgColorString.Text = ColorTranslator.ToHtml(localfgcolor)

            tbFgColorString.Text = ColorTranslator.ToHtml(localfgcolor) + "   RGB(" & localfgcolor.R.ToString & "," & localfgcolor.G.ToString & "," & localfgcolor.B.ToString & ")"

            g_iCustomColors = ColorDialog1.CustomColors

        End If

    End Sub

    ''' <summary>
    ''' "default" is left as literal text in the box.
    ''' </summary>
    Private Sub btnResetPrivate_Click(sender As Object, e As EventArgs) Handles btnResetPrivate.Click
        tbPrivateDir.Text = "default"
    End Sub

    Private Sub btnSetPrivate_Click(sender As Object, e As EventArgs) Handles btnSetPrivate.Click
        If Not (tbPrivateDir.Text = "") Then
            FolderBrowserPrivateDir.SelectedPath = tbPrivateDir.Text
        End If
        If (FolderBrowserPrivateDir.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            Dim newDir As String = ""
            newDir = FolderBrowserPrivateDir.SelectedPath
            ' A trailing backslash is dropped, e.g. "C:\Data\" becomes "C:\Data"; the test against
            ' "\" keeps a lone backslash intact.
            If Not newDir = "\" And newDir.EndsWith("\") Then
                newDir = newDir.Substring(0, newDir.Length - 1)
            End If
            ' For a folder on D: this builds "d:\windows". Any chosen path containing that text,
            ' such as "D:\Windows\Temp", is refused and the box keeps its previous value.
            Dim root As String = System.IO.Path.Combine(System.IO.Path.GetPathRoot(newDir), "windows").ToLower
            If Not newDir = "default" And newDir.ToLower.Contains(root) Then
                MsgBox("System directories not allowed.")
                newDir = tbPrivateDir.Text
            End If
            tbPrivateDir.Text = newDir
        End If
    End Sub

    Private Sub btnSetLogo_Click(sender As Object, e As EventArgs) Handles btnSetLogo.Click
        If Not (tbLogoPath.Text = "default") Then
            ' Seeds the dialog with the current folder and file unless the path is "default".
            OpenFileDialog.FileName = tbLogoPath.Text & "/" & tbLogoFile.Text
        End If
        If (OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            Dim parent As String = ""
            Dim filename As String = ""
            parent = System.IO.Path.GetDirectoryName(OpenFileDialog.FileName)
            filename = System.IO.Path.GetFileName(OpenFileDialog.FileName)
            ' Same system-folder test as btnSetPrivate_Click, e.g. "C:\Windows\Web" contains
            ' "c:\windows" and is refused.
            Dim root As String = System.IO.Path.Combine(System.IO.Path.GetPathRoot(parent), "windows").ToLower
            If Not parent = "default" And parent.ToLower.Contains(root) Then
                MsgBox("System directories not allowed.")
                ' On refusal only the folder falls back to "default"; the file name keeps its old
                ' value and serverIsDirty is not set.
                tbLogoPath.Text = "default"
            Else
                tbLogoPath.Text = parent
                tbLogoFile.Text = filename
                serverIsDirty = True
            End If
        End If
    End Sub

    Private Sub btnResetLogo_Click(sender As Object, e As EventArgs) Handles btnResetLogo.Click
        tbLogoPath.Text = "default"
        ' Resetting also restores the default file name, not only the folder.
        tbLogoFile.Text = sLogoFileDefault
        serverIsDirty = True
    End Sub

    Private Sub NumericUpDown1_ValueChanged(sender As Object, e As EventArgs) Handles udDemoDelay.ValueChanged

    End Sub

    ''' <summary>
    ''' Shares bPrefsFirstShowing with frmPrefs_Load, so the form is moved at most once, by
    ''' whichever handler runs first.
    ''' </summary>
    Private Sub frmPrefs_Activated(sender As Object, e As EventArgs) Handles Me.Activated

        ' this weird thing is because the Load fires twice. I don't know why, and this is a clumsy fix
        ' for our UI not flashing in the center of the screen first and then jumping to be centered
        ' on the MainForm

        If Not IsNothing(g_frmMain) And bPrefsFirstShowing Then
            bPrefsFirstShowing = False
            Me.Left = g_frmMain.Left
            Me.Top = g_frmMain.Top
        End If

    End Sub

    Private Sub chkUseSsl_CheckedChanged(sender As Object, e As EventArgs) Handles chkUseSsl.CheckedChanged
        ' The port box is editable only while SSL is on.
        tbSslPort.Enabled = chkUseSsl.Checked
        serverIsDirty = True
    End Sub

    Private Sub tbSslPort_TextChanged(sender As Object, e As EventArgs) Handles tbSslPort.TextChanged
    End Sub

    Private Sub tbSslPort_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles tbSslPort.Validating
        ' Val reads the leading number, so "" or "abc" give 0 and are refused while "443x" passes
        ' as 443; setting e.Cancel keeps focus in the box until the value is fixed.
        If Not Val(tbSslPort.Text) > 0 Then
            MsgBox("SSL port must be > 0")
            e.Cancel = True
        End If
    End Sub

End Class
