' Event handlers for a preferences form: a certificate folder, the guide font, an alert color,
' per-mode (Mobile, Hybrid, Projector) font and box-position fields, and foreground/background
' colors. Numeric text boxes are cleaned on every change: box fields drop non-digit characters and
' then pass through killExtraDots, which keeps only the first decimal point. The reset buttons
' copy the design-time defaults from My.Settings property metadata into the controls; nothing is
' saved here. Changes to the cert path or default route set serverIsDirty, while chosen fonts and
' colors are held in local fields rather than written to settings. Option Compare Text makes the =
' and <> string tests in this file case-insensitive.
Option Compare Text

Imports System.Text.RegularExpressions
Imports System.ComponentModel

Partial Public Class frmPrefs
    Inherits System.Windows.Forms.Form


    Private Sub btnSetCertPath_Click(sender As Object, e As EventArgs) Handles btnSetCertPath.Click
        ' The dialog is seeded with the current folder only when there is one. RootFolder is set
        ' to Desktop so that a SelectedPath anywhere under it can be shown.
        If tbCertDir.Text <> "" Then
            FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.Desktop
            FolderBrowserDialog1.SelectedPath = tbCertDir.Text
        End If
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim x As String = ""
            x = FolderBrowserDialog1.SelectedPath
            ' Mid(x, x.Length, 1) reads the last character, so the stored path always ends in a
            ' separator. For example, C:\certs becomes C:\certs\, while a drive root such as C:\
            ' already ends in one and is left as is.
            If Mid(x, x.Length, 1) <> "\" Then
                x = x & "\"
            End If
            tbCertDir.Text = x
            serverIsDirty = True
        End If
        ' This runs whether or not the dialog was accepted, and it puts the caret after the last
        ' character of the path.
        tbCertDir.SelectionStart = tbCertDir.Text.Length
    End Sub

    Private Sub btnResetCertPath_Click(sender As Object, e As EventArgs) Handles btnResetCertPath.Click
        ' The literal "default" is stored instead of a folder. Unlike a browsed path, it gets no
        ' trailing backslash.
        tbCertDir.Text = "default"
        serverIsDirty = True
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btnSetGuideUIFont.Click
        selectGuideFont()
    End Sub

    Private Sub selectGuideFont()
        ' Font takes a Single em-size, so guideFontSize is converted first. The dialog always
        ' opens on guideFontName/guideFontSize, not on any newer pick.
        FontDialog1.Font = New System.Drawing.Font(guideFontName, Convert.ToSingle(guideFontSize))

        If FontDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The choice goes only into the newlocal* fields. Reopening the dialog before those
            ' are applied elsewhere shows the earlier font again.
            newlocalGuideFontName = FontDialog1.Font.Name
            newlocalGuideFontSize = FontDialog1.Font.SizeInPoints
            tbGuideUIfont.Text = newlocalGuideFontName & ", " & newlocalGuideFontSize.ToString
        End If
    End Sub

    Private Sub cmbADalertColor_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbADalertColor.SelectedValueChanged
        ' SelectedItem is an Object that is implicitly converted to a Color. The combo's items
        ' must therefore be Color values, or this assignment fails at run time.
        lblADalertColor.BackColor = cmbADalertColor.SelectedItem
    End Sub

    Private Sub cmbDefRoute_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDefRoute.SelectedIndexChanged
        ' A new default route marks the server settings dirty, using the same flag as the
        ' certificate path.
        serverIsDirty = True
    End Sub

    Private Sub btnResetFontMobile_Click(sender As Object, e As EventArgs) Handles btnResetFontMobile.Click
        ' DefaultValue() returns the setting's default as an Object. The combo selection follows
        ' it only if an equal item is in the list.
        cmbFontFamilyMobile.SelectedItem = My.Settings.Properties("fontFamilyMobile").DefaultValue()
        ' ToString is needed because DefaultValue() is an Object. Setting Text raises
        ' tbFontSizeMobile_TextChanged, so the default is cleaned like typed input.
        tbFontSizeMobile.Text = My.Settings.Properties("fontSizeMobile").DefaultValue().ToString()
        cbFontSizeUnitMobile.SelectedItem = My.Settings.Properties("fontSizeUnitMobile").DefaultValue()
    End Sub

    Private Sub btnResetFontHybrid_Click(sender As Object, e As EventArgs) Handles btnResetFontHybrid.Click
        cmbFontFamilyHybrid.SelectedItem = My.Settings.Properties("fontFamilyHybrid").DefaultValue()
        tbFontSizeHybrid.Text = My.Settings.Properties("fontSizeHybrid").DefaultValue().ToString()
        cbFontSizeUnitHybrid.SelectedItem = My.Settings.Properties("fontSizeUnitHybrid").DefaultValue()
    End Sub

    Private Sub btnResetFontProjector_Click(sender As Object, e As EventArgs) Handles btnResetFontProjector.Click
        cmbFontFamilyProjector.SelectedItem = My.Settings.Properties("fontFamilyProjector").DefaultValue()
        tbFontSizeProjector.Text = My.Settings.Properties("fontSizeProjector").DefaultValue().ToString()
        cbFontSizeUnitProjector.SelectedItem = My.Settings.Properties("fontSizeUnitProjector").DefaultValue()
    End Sub

    Private Sub tbFontSizeMobile_TextChanged(sender As Object, e As EventArgs) Handles tbFontSizeMobile.TextChanged
        Dim r As New System.Text.RegularExpressions.Regex("[0-9.]")
        ' Only surplus decimal points are removed here; other characters stay. For example,
        ' "1.2.5pt" becomes "1.25pt". Running it again on its own output changes nothing, so the
        ' event raised by this assignment settles.
        tbFontSizeMobile.Text = killExtraDots(tbFontSizeMobile.Text)
    End Sub

    Private Sub tbFontSizeHybrid_TextChanged(sender As Object, e As EventArgs) Handles tbFontSizeHybrid.TextChanged
        Dim r As New System.Text.RegularExpressions.Regex("[0-9.]")
        ' This is the same cleaning as the Mobile size field: extra dots are collapsed after the
        ' first, and everything else is kept.
        tbFontSizeHybrid.Text = killExtraDots(tbFontSizeHybrid.Text)
    End Sub

    Private Sub tbFontSizeProjecor_TextChanged(sender As Object, e As EventArgs) Handles tbFontSizeProjector.TextChanged
        Dim r As New System.Text.RegularExpressions.Regex("[0-9.]")
        ' This is the same dot-only cleaning for the Projector size text.
        tbFontSizeProjector.Text = killExtraDots(tbFontSizeProjector.Text)
    End Sub

    Private Sub cmdFgColorSet_Click_1(sender As Object, e As EventArgs) Handles cmdFgColorSet.Click
        ' The dialog starts from the current local color and the global g_iCustomColors. Custom
        ' colors changed here go only to localcustomcolors, so the background dialog opens with
        ' the global set, not this edit.
        ColorDialog1.Color = localfgcolor
        ColorDialog1.CustomColors = g_iCustomColors
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            localfgcolor = ColorDialog1.Color
            tbFgColorView.BackColor = localfgcolor
            tbFgColorString.Text = System.Drawing.ColorTranslator.ToHtml(localfgcolor)
            ' This replaces the text set just above. The box ends up showing the HTML form
            ' followed by the channels, e.g. "#1E90FF   RGB(30,144,255)".
            tbFgColorString.Text = System.Drawing.ColorTranslator.ToHtml(localfgcolor) & _
                "   RGB(" & localfgcolor.R.ToString & "," & localfgcolor.G.ToString & "," & localfgcolor.B.ToString & ")"
            localcustomcolors = ColorDialog1.CustomColors
        End If
    End Sub

    Private Sub cmdBgColorSet_Click_1(sender As Object, e As EventArgs) Handles cmdBgColorSet.Click
        ' This mirrors the foreground handler, using localbgcolor and the same g_iCustomColors
        ' starting palette.
        ColorDialog1.Color = localbgcolor
        ColorDialog1.CustomColors = g_iCustomColors
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            localbgcolor = ColorDialog1.Color
            tbBgColorView.BackColor = localbgcolor
            tbBgColorString.Text = System.Drawing.ColorTranslator.ToHtml(localbgcolor)
            ' The result has the same "HTML   RGB(r,g,b)" format as the foreground string, built
            ' from localbgcolor.
            tbBgColorString.Text = System.Drawing.ColorTranslator.ToHtml(localbgcolor) & _
                "   RGB(" & localbgcolor.R.ToString & "," & localbgcolor.G.ToString & "," & localbgcolor.B.ToString & ")"
            localcustomcolors = ColorDialog1.CustomColors
        End If
    End Sub

    Private Sub tbTopMobile_TextChanged(sender As Object, e As EventArgs) Handles tbTopMobile.TextChanged
        ' [^\d] removes every non-digit, dots included, so "12.5px" becomes "125". The following
        ' killExtraDots call then finds at most zero dots.
        Dim r As New System.Text.RegularExpressions.Regex("[^\d]")
        tbTopMobile.Text = r.Replace(tbTopMobile.Text, "")
        tbTopMobile.Text = killExtraDots(tbTopMobile.Text)
    End Sub

    Private Sub tbTopHybrid_TextChanged(sender As Object, e As EventArgs) Handles tbTopHybrid.TextChanged
        ' The Hybrid top offset gets the same digits-only filter.
        Dim r As New System.Text.RegularExpressions.Regex("[^\d]")
        tbTopHybrid.Text = r.Replace(tbTopHybrid.Text, "")
        tbTopHybrid.Text = killExtraDots(tbTopHybrid.Text)
    End Sub

    Private Sub tbTopProjector_TextChanged(sender As Object, e As EventArgs) Handles tbTopProjector.TextChanged
        ' The Projector top offset gets the same digits-only filter.
        Dim r As New System.Text.RegularExpressions.Regex("[^\d]")
        tbTopProjector.Text = r.Replace(tbTopProjector.Text, "")
        tbTopProjector.Text = killExtraDots(tbTopProjector.Text)
    End Sub

    Private Sub tbLeftMobile_TextChanged(sender As Object, e As EventArgs) Handles tbLeftMobile.TextChanged
        ' The left offsets of all three modes are reduced to digits only.
        Dim r As New System.Text.RegularExpressions.Regex("[^\d]")
        tbLeftMobile.Text = r.Replace(tbLeftMobile.Text, "")
        tbLeftMobile.Text = killExtraDots(tbLeftMobile.Text)
    End Sub

    Private Sub tbLeftHybrid_TextChanged(sender As Object, e As EventArgs) Handles tbLeftHybrid.TextChanged
        Dim r As New System.Text.RegularExpressions.Regex("[^\d]")
        tbLeftHybrid.Text = r.Replace(tbLeftHybrid.Text, "")
        tbLeftHybrid.Text = killExtraDots(tbLeftHybrid.Text)
    End Sub

    Private Sub tbLeftProjector_TextChanged(sender As Object, e As EventArgs) Handles tbLeftProjector.TextChanged
        Dim r As New System.Text.RegularExpressions.Regex("[^\d]")
        tbLeftProjector.Text = r.Replace(tbLeftProjector.Text, "")
        tbLeftProjector.Text = killExtraDots(tbLeftProjector.Text)
    End Sub

    Private Sub tbHeightMobile_TextChanged(sender As Object, e As EventArgs) Handles tbHeightMobile.TextChanged
        ' The height fields keep digits only, so a fractional height cannot be entered.
        Dim r As New System.Text.RegularExpressions.Regex("[^\d]")
        tbHeightMobile.Text = r.Replace(tbHeightMobile.Text, "")
        tbHeightMobile.Text = killExtraDots(tbHeightMobile.Text)
    End Sub

    Private Sub tbHeightHybrid_TextChanged(sender As Object, e As EventArgs) Handles tbHeightHybrid.TextChanged
        Dim r As New System.Text.RegularExpressions.Regex("[^\d]")
        tbHeightHybrid.Text = r.Replace(tbHeightHybrid.Text, "")
        tbHeightHybrid.Text = killExtraDots(tbHeightHybrid.Text)
    End Sub

    Private Sub tbHeightProjector_TextChanged(sender As Object, e As EventArgs) Handles tbHeightProjector.TextChanged
        Dim r As New System.Text.RegularExpressions.Regex("[^\d]")
        tbHeightProjector.Text = r.Replace(tbHeightProjector.Text, "")
        tbHeightProjector.Text = killExtraDots(tbHeightProjector.Text)
    End Sub

    Private Sub tbWidthMobile_TextChanged(sender As Object, e As EventArgs) Handles tbWidthMobile.TextChanged
        ' The Mobile and Hybrid width fields strip every non-digit, dots included.
        Dim r As New System.Text.RegularExpressions.Regex("[^\d]")
        tbWidthMobile.Text = r.Replace(tbWidthMobile.Text, "")
        tbWidthMobile.Text = killExtraDots(tbWidthMobile.Text)
    End Sub

    Private Sub tbWidthHybrid_TextChanged(sender As Object, e As EventArgs) Handles tbWidthHybrid.TextChanged
        Dim r As New System.Text.RegularExpressions.Regex("[^\d]")
        tbWidthHybrid.Text = r.Replace(tbWidthHybrid.Text, "")
        tbWidthHybrid.Text = killExtraDots(tbWidthHybrid.Text)
    End Sub

    Private Sub tbWidthProjector_TextChanged(sender As Object, e As EventArgs) Handles tbWidthProjector.TextChanged
        ' This box field alone keeps dots. For example, "1.5.0cm" becomes "1.5.0" and then "1.50"
        ' after killExtraDots.
        Dim r As New System.Text.RegularExpressions.Regex("[^\d\.]")
        tbWidthProjector.Text = r.Replace(tbWidthProjector.Text, "")
        tbWidthProjector.Text = killExtraDots(tbWidthProjector.Text)
    End Sub

    ''' <summary>
    ''' The parameter is untyped and is converted to String on entry. Split on "." gives one more
    ''' part than there are dots, e.g. "1.2.3" gives 3 parts and 2 dots. Text with zero or one dot
    ''' is returned unchanged.
    ''' </summary>
    Private Function killExtraDots(s) As String
        Dim ss As String = s
        Dim dotCount As Integer = ss.Split(".").Count - 1
        If dotCount > 1 Then
            ' Count 1 turns only the first dot into a "#" placeholder. All remaining dots are then
            ' deleted, and the placeholder is turned back. Any "#" already in the input also
            ' becomes a "." in this branch.
            ss = Replace(ss, ".", "#", , 1)
            ss = Replace(ss, ".", "")
            ss = Replace(ss, "#", ".")
        End If
        Return ss
    End Function

    Private Sub btnResetBoxMobile_Click(sender As Object, e As EventArgs) Handles btnResetBoxMobile.Click
        ' Each Text assignment raises that box's TextChanged handler, so the defaults pass through
        ' the same digit filter. Each unit combo is reset alongside its value.
        tbTopMobile.Text = My.Settings.Properties("boxTopMobile").DefaultValue()
        cbTopUnitMobile.SelectedItem = My.Settings.Properties("boxTopUnitMobile").DefaultValue()
        tbLeftMobile.Text = My.Settings.Properties("boxLeftMobile").DefaultValue()
        cbLeftUnitMobile.SelectedItem = My.Settings.Properties("boxLeftUnitMobile").DefaultValue()
        tbHeightMobile.Text = My.Settings.Properties("boxHeightMobile").DefaultValue()
        cbHeightUnitMobile.SelectedItem = My.Settings.Properties("boxHeightUnitMobile").DefaultValue()
        tbWidthMobile.Text = My.Settings.Properties("boxWidthMobile").DefaultValue()
        cbWidthUnitMobile.SelectedItem = My.Settings.Properties("boxWidthUnitMobile").DefaultValue()
    End Sub

    Private Sub btnResetBoxHybrid_Click(sender As Object, e As EventArgs) Handles btnResetBoxHybrid.Click
        ' This restores the Hybrid box geometry and units from the setting defaults, in the same
        ' order as the Mobile reset.
        tbTopHybrid.Text = My.Settings.Properties("boxTopHybrid").DefaultValue()
        cbTopUnitHybrid.SelectedItem = My.Settings.Properties("boxTopUnitHybrid").DefaultValue()
        tbLeftHybrid.Text = My.Settings.Properties("boxLeftHybrid").DefaultValue()
        cbLeftUnitHybrid.SelectedItem = My.Settings.Properties("boxLeftUnitHybrid").DefaultValue()
        tbHeightHybrid.Text = My.Settings.Properties("boxHeightHybrid").DefaultValue()
        cbHeightUnitHybrid.SelectedItem = My.Settings.Properties("boxHeightUnitHybrid").DefaultValue()
        tbWidthHybrid.Text = My.Settings.Properties("boxWidthHybrid").DefaultValue()
        cbWidthUnitHybrid.SelectedItem = My.Settings.Properties("boxWidthUnitHybrid").DefaultValue()
    End Sub

    Private Sub btnResetBoxProjector_Click(sender As Object, e As EventArgs) Handles btnResetBoxProjector.Click
        ' This is the Projector box reset. Its width default keeps a decimal point, because that
        ' field's filter allows dots.
        tbTopProjector.Text = My.Settings.Properties("boxTopProjector").DefaultValue()
        cbTopUnitProjector.SelectedItem = My.Settings.Properties("boxTopUnitProjector").DefaultValue()
        tbLeftProjector.Text = My.Settings.Properties("boxLeftProjector").DefaultValue()
        cbLeftUnitProjector.SelectedItem = My.Settings.Properties("boxLeftUnitProjector").DefaultValue()
        tbHeightProjector.Text = My.Settings.Properties("boxHeightProjector").DefaultValue()
        cbHeightUnitProjector.SelectedItem = My.Settings.Properties("boxHeightUnitProjector").DefaultValue()
        tbWidthProjector.Text = My.Settings.Properties("boxWidthProjector").DefaultValue()
        cbWidthUnitProjector.SelectedItem = My.Settings.Properties("boxWidthUnitProjector").DefaultValue()
    End Sub

    Private Sub cmbMusicNote_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbMusicNote.SelectedIndexChanged
        ' The selected item's text is stored in sMusicSub immediately on each change. No dirty
        ' flag is set.
        sMusicSub = cmbMusicNote.SelectedItem.ToString
    End Sub
End Class
