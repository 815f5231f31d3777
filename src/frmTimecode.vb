<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmTimecode
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MOUSEMODEToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ReloadFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkZoomMode As System.Windows.Forms.CheckBox
    Friend WithEvents ShowAdvancedInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents panelAdvanced As System.Windows.Forms.Panel
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdFgColorSet As System.Windows.Forms.Button
    Friend WithEvents tbFgColorString As System.Windows.Forms.TextBox
    Friend WithEvents tbFgColorView As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents tbBgColorView As System.Windows.Forms.TextBox
    Friend WithEvents cmdBgColorSet As System.Windows.Forms.Button
    Friend WithEvents tbBgColorString As System.Windows.Forms.TextBox
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents tbFile As System.Windows.Forms.TextBox
    Friend WithEvents OpenProjectorPageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OpenMobilePageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnFoo2 As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents FooToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateTemplateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileSetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenHybridPageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblPreshowLoop As System.Windows.Forms.Label
    Friend WithEvents btnSendCaption As System.Windows.Forms.Button
    Friend WithEvents timerSetPrivateDir As System.Windows.Forms.Timer
    Friend WithEvents timerScroll As System.Windows.Forms.Timer
    Friend WithEvents tbLocalTCP As System.Windows.Forms.TextBox
    Friend WithEvents tbExternalTCP As System.Windows.Forms.TextBox
    Friend WithEvents TimerActivateCCTheater As System.Windows.Forms.Timer
    Friend WithEvents dgvGuideTrack As System.Windows.Forms.DataGridView
    Friend WithEvents dgvToolTip As System.Windows.Forms.ToolTip

    ' *********************************************************************************************
    '            A L L ---- D E C L A R A T I O N S   O N   F O R M   L E V E L
    ' *********************************************************************************************
    ' ===========================================================================================
    '    P R I V A T E   D E C L A R A T I O N S   O N    F O R M   L E V E L
    ' ===========================================================================================
    Public Shared fileOffset As New FileOffsetClass()
    ''' <summary>
    ''' This field is shared by every frmTimecode instance and is visible outside the form, so a
    ''' change made through one window is seen by all of them. It starts as "PLAY".
    ''' </summary>
    Public Shared sDeckStatus As String = "PLAY"
    Private bGo As Boolean
    Private bTimerSleep As Boolean = False
    Private m_sTimePrev As String
    Private m_sTimeTimerPrev As String
    Private m_sTimeTimerNow As String
    ''' <summary>
    ''' The timecode strings use the hours:minutes:seconds:frames layout, with four two-digit
    ''' fields, so they start at "00:00:00:00" rather than empty.
    ''' </summary>
    Private local_sTimeNow As String = "00:00:00:00"
    ''' <summary>
    ''' This starts at the same zero timecode as local_sTimeNow, so the two agree before any
    ''' timecode arrives.
    ''' </summary>
    Private local_sTimeNowEffective As String = "00:00:00:00"
    Private someTextBox As System.Windows.Forms.TextBox
    ''' <summary>
    ''' This starts at -1, which no list index can hold.
    ''' </summary>
    Private iLastFindFound As Integer = -1
    Private sLastFind As String = ""
    ''' <summary>
    ''' This starts at zero timecode too, so the first comparison against it has a value to check.
    ''' </summary>
    Private m_sTimeNowOld As String = "00:00:00:00"
    Private bSpaceKeyTrap As Boolean = True
    Private bArrowKeyTrap As Boolean = True
    Private sMaskFoo As String
    Private lfoo As Long
    Private filesToOpen As New System.Collections.ArrayList()
    Private bFilesToOpen As Boolean = False
    'Variable to hold deck status int
    Private g_iDeckStatus As Integer
    Private bManualOffsetChange As Boolean
    'Variable to hold the FPS characteristic of the file being played
    Private g_nFileFPS As Integer
    'Special deck timer variables
    Private qRWCout As New qdq(1024)
    Private bTimerTCbackground As Boolean = False
    Private bTimerRWCout As Boolean = False
    Private bTimerDeckStatus As Boolean = False
    Private bTimerDvs As Boolean = False
    Private sDvsAudioFile As String = ""
    Private dDvsPlayheadPosition As Double = 0.0
    Private bDvsFirstPlays As Boolean = True
    ''' <summary>
    ''' The duration is held as text here and as a Double below, and both start at zero.
    ''' </summary>
    Private sDvsDuration As String = "0.0"
    Private dDvsDuration As Double = 0.0
    ''' <summary>
    ''' This uses the same four-field zero timecode as the other timecode strings.
    ''' </summary>
    Private sDvsTcAtClipZero As String = "00:00:00:00"
    Public backgroundThread As System.Threading.Thread
    'for moving the window like windows wants to do...
    Private Const WM_NCMOUSEMOVE As Long = &HA0
    Private Const WM_NCLBUTTONDOWN As Long = &HA1
    Private Const WM_NCLBUTTONUP As Long = &HA2
    Private IsMouseDown As Boolean
    Dim nodeProcesses() As System.Diagnostics.Process
    '   Symbolic window showing constants for webcast panels
    Private Const SW_SHOW As Integer = 5       'Activates the window and displays it in its current size and position
    Private Const SW_HIDE As Integer = 0       'Hides the window and activates another window
    Private Const SW_NORMAL As Integer = 1     'Activates and displays a window. If the window is minimized or maximized,
    'the system restores it to its original size and position. An application should
    'specify this flag when restoring a minimized window.
    Private Const SW_MAXIMIZE As Integer = 3   'Activates the window and displays it as a maximized window.
    Private Const SW_MINIMIZE As Integer = 6    'Minimizes the specified window and activates the next top-level window
    'in the z-order
    Private Const STARTF_USESHOWWINDOW As Integer = 1
    Private Const STARTF_USECOUNTCHARS As Integer = 8

#Region "Private Members"
    Dim bDoDebug As Boolean
    Private g_bPaused As Boolean
    Private g_bStop As Boolean
    Private g_bRanOffTheEnd As Boolean
#End Region

    ''' <summary>
    ''' Controls exist only after InitializeComponent returns, so any setup that touches them must
    ''' come after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form is disposed even if disposing the designer
        ' components throws.
        Try
            ' The components container stays Nothing when the designer adds no components, so it
            ' is checked before use.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class 'Form1

Partial Class frmTimecode

    ' **************************
    '   OBJECT DECLARATIONS
    ' **************************
    Public myBursts As New BurstCollection

    Private Const MAXDWROWS As Integer = 3

    Private Buffer As PublicVars.MemTypeDW
    Private theStartupBarker As PublicVars.MemTypeDW
    Private theRandomMessage As PublicVars.MemTypeDW

End Class ' frmTimecode
