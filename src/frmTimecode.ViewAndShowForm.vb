' Option Compare Text makes string comparisons in this file ignore case. The main timecode form's
' menu, button, focus, timer and mouse events are mostly routed to form routines such as reloading
' the caption file, toggling mouse and zoom modes, choosing colors and opening pages served on
' localhost at the configured port. Focus handlers clear a shared key-trap flag while certain
' controls have focus and set it again when focus leaves. showFormClass gathers the settings for
' one output window: its constructor creates a frmThread and stores file, offset, language and
' connection details, and pushes them into the form only for caption streamer output. funcStart
' then runs that form's message loop on the calling thread. DeckStatusClass holds a single integer
' status.
Option Compare Text

Imports System.Threading
Imports System.Text
Imports System.IO
Imports System.Threading.Thread
Imports System.Timers
Imports Microsoft.VisualBasic
Imports SocketTools
Imports System.Runtime.InteropServices
Imports System.Net.Http

Partial Public Class frmTimecode
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Toggles the shared mouse-mode flag and keeps the menu check in step. When turning on, it
    ''' lays frmSendButton over this form: 50 pixels down, 5 in from each side, and 75 shorter.
    ''' Example: a form at Top 100, 800 by 600, gives Top 150, Width 790, Height 525.
    ''' </summary>
    Public Sub doMouseMode()
        Console.WriteLine("Mouse mode")
        PublicVars.bMouseMode = Not PublicVars.bMouseMode

        MOUSEMODEToolStripMenuItem.Checked = PublicVars.bMouseMode

        If (PublicVars.bMouseMode = True) Then

            frmSendButton.Top = Me.Top + 50
            frmSendButton.Left = Me.Left + 5
            frmSendButton.Width = Me.Width - 10
            frmSendButton.Height = Me.Height - 50 - 25
            frmSendButton.Show()
        Else
            frmSendButton.Hide()
        End If
    End Sub


    ''' <summary>
    ''' Sends the current caption, the same as btnSendCaption_Click.
    ''' </summary>
    Private Sub labelButtonSend_Click(sender As Object, e As EventArgs)

        doSendCurrentCaption()

    End Sub

    Private Sub ReloadFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReloadFileToolStripMenuItem.Click

        doReloadFile()

    End Sub

    ''' <summary>
    ''' The current burst index is saved before the reload so the selection can be put back
    ''' afterwards. It is restored only if it still lies in 1..Count, otherwise it falls back to
    ''' burst 1. Example: index 12 with a reloaded file of 10 bursts selects burst 1, grid row 0. A
    ''' blank or whitespace-only path does nothing.
    ''' </summary>
    Public Sub doReloadFile()
        Dim iCurBurst As Integer = myBursts.m_iCurBurst
        Dim obj As Object
        If g_sFilePath.Trim().Length <> 0 Then
            ' The reloading flag stays True across closing, loading and re-adding streams, and is
            ' cleared only after all of them finish.
            myFiles.reloading = True
            closeAllStreams()
            doLoadFile(False)
            If ((iCurBurst >= 1) And (iCurBurst <= myBursts.Count)) Then
                myBursts.m_iCurBurst = iCurBurst
                ' Bursts are numbered from 1 but grid rows from 0, so burst n selects row n-1.
                dgv_code.dgvSetSelection(iCurBurst - 1)
            Else
                myBursts.m_iCurBurst = 1
                dgv_code.dgvSetSelection(0)
            End If
            ' Each stream listed in myFiles.streamFiles is added again with a new FileOffsetClass
            ' rather than its previous offset object.
            For Each obj In myFiles.streamFiles
                addStream(False, CStr(obj), New FileOffsetClass)
            Next
            myFiles.reloading = False
            ' The projector menu is rebuilt last, after the streams exist again.
            projectorMenuRebuild()
        End If

    End Sub

    ''' <summary>
    ''' Clears the space-key trap while the channel program box has focus; LostFocus sets it again.
    ''' </summary>
    Private Sub tbChannelProgram_GotFocus(sender As Object, e As EventArgs) Handles tbChannelProgram.GotFocus
        bSpaceKeyTrap = False
    End Sub

    Private Sub tbChannelProgram_LostFocus(sender As Object, e As EventArgs) Handles tbChannelProgram.LostFocus
        bSpaceKeyTrap = True
    End Sub


    Private Sub chkZoomMode_CheckedChanged(sender As Object, e As EventArgs) Handles chkZoomMode.CheckedChanged
        zoomUIsetup(chkZoomMode.Checked)
    End Sub

    ''' <summary>
    ''' The zoom form is created only when no instance exists, owned by this form, and reused on
    ''' later shows. Turning zoom off closes it and clears the reference, so the next enable builds
    ''' a new one.
    ''' </summary>
    Private Sub zoomUIsetup(bWant As Boolean)
        bZoomMode = bWant
        If (PublicVars.bZoomMode) Then
            If (IsNothing(PublicVars.g_zoomForm)) Then
                PublicVars.g_zoomForm = New frmZoom
                PublicVars.g_zoomForm.Owner = Me
            End If
            PublicVars.g_zoomForm.Show()
            ' After the zoom form is shown, the arngWindows delegate is run through this form's
            ' Invoke.
            Me.Invoke(PublicVars.arngWindows)
        Else
            If (Not IsNothing(PublicVars.g_zoomForm)) Then
                PublicVars.g_zoomForm.Close()
                PublicVars.g_zoomForm = Nothing
            End If
        End If
    End Sub

    Private Sub ShowAdvancedInfoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowAdvancedInfoToolStripMenuItem.Click

        setPanelAdvancedVisibility()

    End Sub

    ''' <summary>
    ''' Toggles the advanced panel; the menu text reads "Hide" while the panel is shown and "Show"
    ''' while it is hidden.
    ''' </summary>
    Private Sub setPanelAdvancedVisibility()
        panelAdvanced.Visible = Not (panelAdvanced.Visible)

        If (panelAdvanced.Visible) Then
            ShowAdvancedInfoToolStripMenuItem.Text = "Hide Advanced Info"
        Else
            ShowAdvancedInfoToolStripMenuItem.Text = "Show Advanced Info"
        End If
    End Sub

    ''' <summary>
    ''' Sets the advanced panel to the given state instead of toggling it, and keeps the menu text
    ''' in step the same way.
    ''' </summary>
    Private Sub setPanelAdvancedVisibility(Optional b As Boolean = False)

        panelAdvanced.Visible = b

        If (panelAdvanced.Visible) Then
            ShowAdvancedInfoToolStripMenuItem.Text = "Hide Advanced Info"
        Else
            ShowAdvancedInfoToolStripMenuItem.Text = "Show Advanced Info"
        End If

    End Sub


    ''' <summary>
    ''' The dialog opens on the current foreground color and the shared custom color set. On OK the
    ''' color, swatch and text are updated, and the custom colors are saved back, so the foreground
    ''' and background dialogs share them.
    ''' </summary>
    Private Sub cmdFgColorSet_Click(sender As Object, e As EventArgs) Handles cmdFgColorSet.Click


        ColorDialog1.Color = g_fgcolor
        ColorDialog1.CustomColors = g_iCustomColors

        If (ColorDialog1.ShowDialog() = DialogResult.OK) Then
            g_fgcolor = ColorDialog1.Color
            tbFgColorView.BackColor = g_fgcolor
            tbFgColorString.Text = ColorTranslator.ToHtml(g_fgcolor)
            ' Replaces the HTML-only text from the line above with the HTML form plus the RGB
            ' components, for example "#FF8000   RGB(255,128,0)".
            tbFgColorString.Text = ColorTranslator.ToHtml(g_fgcolor) & "   RGB(" & g_fgcolor.R.ToString & "," & g_fgcolor.G.ToString & "," & g_fgcolor.B.ToString & ")"
            g_iCustomColors = ColorDialog1.CustomColors
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the foreground picker, but for the background color and its swatch and text
    ''' box.
    ''' </summary>
    Private Sub cmdBgColorSet_Click(sender As Object, e As EventArgs) Handles cmdBgColorSet.Click

        ColorDialog1.Color = g_bgcolor
        ColorDialog1.CustomColors = g_iCustomColors

        If (ColorDialog1.ShowDialog() = DialogResult.OK) Then
            g_bgcolor = ColorDialog1.Color
            tbBgColorView.BackColor = g_bgcolor
            tbBgColorString.Text = ColorTranslator.ToHtml(g_bgcolor)
            tbBgColorString.Text = ColorTranslator.ToHtml(g_bgcolor) & "   RGB(" & g_bgcolor.R.ToString & "," & g_bgcolor.G.ToString & "," & g_bgcolor.B.ToString & ")"
            g_iCustomColors = ColorDialog1.CustomColors
        End If
    End Sub

    Private Sub OpenMobilePageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenMobilePageToolStripMenuItem.Click
        doOpenMobilePage()
    End Sub

    Private Sub OpenHybridPageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenHybridPageToolStripMenuItem.Click
        doOpenHybridPage()
    End Sub

    Private Sub doOpenProjectorPage()
        Dim sPort As String
        sPort = IIf(nodeTextServerPort = 80, "", ":" & nodeTextServerPort.ToString)
        openInBrowser("http://localhost" & sPort & "/projector")
        ' openInBrowser opens the default browser; Activate brings the console back to the front.
        Activate()
    End Sub


    ''' <summary>
    ''' Same URL building as the projector page, for the /mobile path, then brings this form back to
    ''' the front.
    ''' </summary>
    Private Sub doOpenMobilePage()
        Dim sPort As String
        sPort = IIf(nodeTextServerPort = 80, "", ":" & nodeTextServerPort.ToString)
        openInBrowser("http://localhost" & sPort & "/mobile")
        Activate()
    End Sub

    ''' <summary>
    ''' Same URL building for the /hybrid path.
    ''' </summary>
    Private Sub doOpenHybridPage()
        Dim sPort As String
        sPort = IIf(nodeTextServerPort = 80, "", ":" & nodeTextServerPort.ToString)
        openInBrowser("http://localhost" & sPort & "/hybrid")

        Activate()
    End Sub

    Private Sub btnFoo2_Click(sender As Object, e As EventArgs) Handles btnFoo2.Click
        Static totalCount As Integer = 1
        ' Sends random text for the fixed time range given as a string.
        sendRandomTextToStream("00:01:00.0, 00:01:10.0")
        totalCount += 1
    End Sub

    ''' <summary>
    ''' Overwrites the chosen file in UTF-8 with 1000 entries. Each entry is a ";2-m" line, a
    ''' "&lt;nop&gt;" line and a blank line, because WriteLine adds a line break after the trailing
    ''' vbCrLf. Example: m = 1 writes ";2-1", "&lt;nop&gt;", "". Cancel writes nothing.
    ''' </summary>
    Private Sub doCreateTemplate()
        Dim s As String
        Dim NOPS As Integer = 1000
        If (SaveFileDialog.ShowDialog() <> Windows.Forms.DialogResult.Cancel) Then
            Dim sw As StreamWriter
            sw = My.Computer.FileSystem.OpenTextFileWriter(SaveFileDialog.FileName, False, Encoding.UTF8)
            For m As Integer = 1 To NOPS
                s = ";2-" & m.ToString & vbCrLf & "<nop>" & vbCrLf

                sw.WriteLine(s)
            Next

            sw.Close()
            MsgBox("Finished creating template to " & NOPS.ToString, vbExclamation, Nothing)
        End If
    End Sub

    Private Sub CreateTemplateToolStripMenuItem_Click_1(sender As Object, e As EventArgs) Handles CreateTemplateToolStripMenuItem.Click
        doCreateTemplate()
    End Sub

    Private Sub SaveFileSetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveFileSetToolStripMenuItem.Click
        doSaveFileSet()
    End Sub


    ''' <summary>
    ''' Clicking the file box moves the caret to the end and scrolls there, so the end of a long
    ''' path stays visible.
    ''' </summary>
    Private Sub tbFile_Click(sender As Object, e As EventArgs) Handles tbFile.Click
        tbFile.Focus()

        tbFile.Select(tbFile.TextLength, 0)
        tbFile.ScrollToCaret()
    End Sub

    Private Sub frmTimecode_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing


    End Sub

    Private Sub btnSendCaption_Click(sender As Object, e As EventArgs) Handles btnSendCaption.Click
        doSendCurrentCaption()
    End Sub

    Private Sub timerSetPrivateDir_Tick(sender As Object, e As EventArgs) Handles timerSetPrivateDir.Tick
        ' The timer disables itself before the call, so doSetPrivateDir runs once each time the
        ' timer is enabled.
        timerSetPrivateDir.Enabled = False
        doSetPrivateDir()
    End Sub

    Private Sub lbStreams_GotFocus(sender As Object, e As EventArgs) Handles lbStreams.GotFocus
        bArrowKeyTrap = False
    End Sub

    Private Sub lbStreams_LostFocus(sender As Object, e As EventArgs) Handles lbStreams.LostFocus
        bArrowKeyTrap = True
    End Sub

    Private Sub lbScriptGuide_SelectedIndexChanged(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' One-shot timer that only switches itself off.
    ''' </summary>
    Private Sub timerScroll_Tick(sender As Object, e As EventArgs) Handles timerScroll.Tick
        timerScroll.Enabled = False
    End Sub

    ''' <summary>
    ''' Activates the window titled "CC Theater", then brings this form forward again, and fires
    ''' once only.
    ''' </summary>
    Private Sub TimerActivateCCTheater_Tick(sender As Object, e As EventArgs) Handles TimerActivateCCTheater.Tick
        AppActivate("CC Theater")
        Activate()
        TimerActivateCCTheater.Enabled = False
    End Sub

    ''' <summary>
    ''' The tooltip is blanked when guide-track tips are off, over a header cell (RowIndex -1) or
    ''' past the last row. Rows are zero-based and bursts one-based, so row r shows the comments of
    ''' burst r+1. When the pointer is not over a cell, the tooltip is left unchanged.
    ''' </summary>
    Private Sub dgvGuideTrack_MouseMove(sender As Object, e As MouseEventArgs) Handles dgvGuideTrack.MouseMove
        If (bShowTooltipGuideTrack = False) Then
            g_frmMain.dgvToolTip.SetToolTip(Me.dgvGuideTrack, "")
            Return
        End If
        Dim iRow As Integer
        Dim sTip As String = ""
        Dim hitTestInfo As DataGridView.HitTestInfo = Me.dgvGuideTrack.HitTest(e.X, e.Y)
        If hitTestInfo.Type = DataGridViewHitTestType.Cell Then
            iRow = hitTestInfo.RowIndex
            If (iRow < 0) Then
                g_frmMain.dgvToolTip.SetToolTip(Me.dgvGuideTrack, "")
                Return
            End If
            If (iRow < Me.dgvGuideTrack.Rows.Count) Then
                sTip = g_frmMain.myBursts.getComments(iRow + 1)
                g_frmMain.dgvToolTip.SetToolTip(Me.dgvGuideTrack, sTip)

            Else
                g_frmMain.dgvToolTip.SetToolTip(Me.dgvGuideTrack, "")
            End If


        End If
    End Sub

    ''' <summary>
    ''' Reads the public address as plain text from api.ipify.org. After the Await, the code resumes
    ''' on the captured WinForms context, so the text box is set on the UI thread when the call
    ''' starts there. Request failures surface through the returned Task.
    ''' </summary>
    Private Async Function GetExternalTCP() As Task
        Using hc As HttpClient = New HttpClient
            sTcpExternal = Await hc.GetStringAsync("https://api.ipify.org")
            tbExternalTCP.Text = sTcpExternal
        End Using
    End Function
End Class

''' <summary>
''' Holds the settings for one output window and the frmThread that displays it. The caller creates
''' it, may set location, and then runs funcStart, which owns the thread that shows the form.
''' </summary>
Public Class showFormClass
    ''' <summary>
    ''' frm and m_form refer to the same form after construction. theForm's setter replaces only
    ''' m_form, and location moves m_form, while funcStart runs frm.
    ''' </summary>
    Public frm As frmThread

    Private bGo As Boolean = False
    Private m_sFile As String = ""
    Private m_offset As FileOffsetClass
    Public m_form As frmThread

    Private m_sLangXml As String
    Private m_sLangName As String
    Private m_stype As String
    Private m_ssource As String
    Private m_sadpreshowtrigger As String
    Private m_bPrivate As Boolean
    Private m_sTcp As String
    Private m_iTcpPort As Long

    Private m_thread As Threading.Thread
    Private m_desiredLocation As Point
    Private m_od As OUTPUT_DEVICE_TYPE = OUTPUT_DEVICE_TYPE.UNKNOWN

    Private m_oOwner As Object

    Private Enum timecodeType
        System
        Adrienne
    End Enum

    Private maxIterations As Integer
    ''' <summary>
    ''' Shared, so every instance reads and writes one timecode string, updated by getTimeNow.
    ''' </summary>
    Public Shared sTC As String = "00:00:00:00"

    ''' <summary>
    ''' A Nothing file becomes an empty string. Only CAPTION_STREAMER output configures the form;
    ''' other devices keep its defaults. The language and connection fields are set before ToString
    ''' builds the title, because ToString reads them and m_offset, which must not be Nothing.
    ''' m_desiredLocation still holds its default (0,0) here, so the form starts at the origin until
    ''' location is assigned.
    ''' </summary>
    Sub New(sFile As String,
            someoffset As FileOffsetClass,
            od As OUTPUT_DEVICE_TYPE,
            slangxml As String,
            slangname As String,
            stype As String,
            ssource As String,
            sadpreshowtrigger As String,
            bprivate As Boolean,
            sTcp As String,
            iTcpPort As Long,
            oOwner As Object)

        frm = New frmThread
        m_form = frm

        Me.m_sFile = IIf(Not IsNothing(sFile), sFile, "")
        m_offset = someoffset
        Me.m_stype = stype
        Me.m_ssource = ssource
        Me.m_sadpreshowtrigger = sadpreshowtrigger
        Me.langXml = slangxml
        Me.langName = slangname
        Me.isPrivate = bprivate
        Me.tcp = sTcp
        Me.tcpPort = iTcpPort
        ' Assigned just before the Select, which reads it.
        Me.outputDevice = od
        Select Case Me.outputDevice
            Case OUTPUT_DEVICE_TYPE.CAPTION_STREAMER

                Me.frm.Text = Me.ToString()
                Me.frm.setTcpInfo(Me.tcp, Me.tcpPort, sFile)

                Me.frm.Location = Me.location

                Me.frm.setMeetingInfo(Me.langXml, Me.langName, m_stype, m_ssource, False)

                Me.frm.setOffsetInfo(m_offset)
                Me.frm.setTitleBar()


            Case OUTPUT_DEVICE_TYPE.DATAWALL

            Case Else

        End Select

    End Sub


    ''' <summary>
    ''' Application.Run starts a message loop for frm on the calling thread and returns only when
    ''' frm closes.
    ''' </summary>
    Public Sub funcStart()

        Application.Run(frm)

    End Sub

    Public Property theThread As Threading.Thread
        Get
            Return Me.m_thread
        End Get
        Set(value As Threading.Thread)
            m_thread = value
        End Set
    End Property

    ''' <summary>
    ''' The setter moves the form at once. The getter returns the last value set, not the form's
    ''' current position if it was dragged.
    ''' </summary>
    Public Property location As Point
        Get
            Return m_desiredLocation
        End Get
        Set(value As Point)
            m_desiredLocation = value
            Me.m_form.Location = value
        End Set
    End Property

    ''' <summary>
    ''' Typed Object but stored as the enum; the CType throws InvalidCastException for a value that
    ''' cannot convert.
    ''' </summary>
    Public Property outputDevice As Object
        Get
            Return Me.m_od
        End Get
        Set(value As Object)
            Me.m_od = CType(value, OUTPUT_DEVICE_TYPE)
        End Set
    End Property

    Public Property theForm As frmThread
        Get
            Return m_form
        End Get
        Set(value As frmThread)
            m_form = value
        End Set
    End Property

    Public Property langXml As String
        Get
            Return m_sLangXml
        End Get

        Set(value As String)
            m_sLangXml = value
        End Set
    End Property

    Public Property langName As String
        Get
            Return m_sLangName
        End Get
        Set(value As String)
            m_sLangName = value
        End Set
    End Property

    Public Property Type As String
        Get
            Return m_stype
        End Get
        Set(value As String)
            m_stype = value
        End Set
    End Property

    Public Property Source As String
        Get
            Return m_ssource
        End Get
        Set(value As String)
            m_ssource = value
        End Set
    End Property


    Public Property ADpreShowTrigger As String
        Get
            Return m_sadpreshowtrigger
        End Get
        Set(value As String)
            m_sadpreshowtrigger = value
        End Set
    End Property


    Private Property owner As Object
        Get
            Return m_oOwner
        End Get
        Set(value As Object)
            m_oOwner = value
        End Set
    End Property


    Private Property tcp As String
        Get
            Return Me.m_sTcp
        End Get
        Set(value As String)
            Me.m_sTcp = value
        End Set
    End Property

    ''' <summary>
    ''' Declared as String but stored as a Long, so reads turn the number into text and writes parse
    ''' it. Example: "8080" is stored as 8080, and non-numeric text throws InvalidCastException.
    ''' </summary>
    Private Property tcpPort As String
        Get
            Return Me.m_iTcpPort
        End Get
        Set(value As String)

            Me.m_iTcpPort = value
        End Set
    End Property

    Private Property file As String
        Get
            Return Me.m_sFile
        End Get
        Set(value As String)
            Me.m_sFile = value
        End Set
    End Property

    Private Property isPrivate As Boolean
        Get
            Return Me.m_bPrivate
        End Get
        Set(value As Boolean)
            Me.m_bPrivate = value
        End Set
    End Property


    ''' <summary>
    ''' Shows only the file name, prefixed "...". Example: C:\cap\show.txt gives "&lt;langName&gt;
    ''' &lt;type&gt; File=[...show.txt] &lt;offset&gt;". The constructor never leaves the file as
    ''' Nothing, so an empty path shows UNKNOWN.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim s As String
        Dim f As System.IO.FileInfo
        s = Me.file

        If (IsNothing(s) Or s.Length = 0) Then
            s = "UNKNOWN"

        Else
            f = New FileInfo(s)
            s = "..." & f.Name
        End If

        Return Me.langName & " " & channelTypeToEnglish(Me.Type) & " File=[" & s & "] " & Me.m_offset.ToString

    End Function

    ''' <summary>
    ''' Stores the current system timecode in the shared sTC.
    ''' </summary>
    Private Sub getTimeNow()
        sTC = GetTimeSystem()
    End Sub

    ''' <summary>
    ''' Builds an hours:minutes:seconds:frames string from Microsoft.VisualBasic.Timer (seconds
    ''' since midnight) at 30 frames per second. The Format call below emits HH, MM, SS, FF in that
    ''' order.
    ''' </summary>
    Private Function GetTimeSystem() As String
        Dim tSng As Single
        Dim HH, HHFf, MM, SS, FF
        tSng = Microsoft.VisualBasic.Timer
        ' The millisecond part is scaled to a whole frame count, 0..29. Example: Timer = 3723.5
        ' gives 500 ms, so FF = 15, and the result is "01:02:03:15".
        FF = Int((Int(tSng * 1000) Mod 1000) * 30 / 1000)
        ' Whole seconds are split by successive division and remainder. Example: 3723 s gives 62
        ' min and 3 s, then 1 h and 2 min.
        SS = Int(tSng)
        MM = Int(SS / 60)
        SS = SS Mod 60
        HH = Int(MM / 60)
        MM = MM Mod 60

        Return Microsoft.VisualBasic.Format(HH, "00:") & Microsoft.VisualBasic.Format(MM, "00:") & Microsoft.VisualBasic.Format(SS, "00:") & Microsoft.VisualBasic.Format(FF, "00")

    End Function
End Class

''' <summary>
''' Holds one integer status, starting at 0 and accepting any integer without checks.
''' </summary>
Public Class DeckStatusClass

    Private m_status As Integer

    Sub New()
        m_status = 0
    End Sub

    Public Property status As Integer
        Get
            Return m_status
        End Get
        Set(value As Integer)
            m_status = value
        End Set
    End Property

End Class
