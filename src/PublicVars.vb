Option Compare Text

Imports System.Text

Public Module PublicVars

  Public bDoDebug As Boolean
  Public appDataDir As String = "cctheater"
  Public bResetSettings As Boolean = False
  Public isGracefullyClosing As Boolean = False

#Region "DataGrid Guide handling"

  Public WithEvents dgv As DataGridView
  Public licenseSuppressWarning As Boolean

#End Region

  Public hiliteBackColorToUse As Color
  Public lRapidity As Long

  ' Overflow prevents sending events too fast
  Public timeOfLastSend As DateTime = DateTime.Now
  Public timeOfThisSend As DateTime
  ' AD Text style
  Public g_sAdAlertColor As String = "green"

#Region "Delegate Definitions"

  Public Delegate Sub subNoParamsDelegate()
  Public Delegate Sub subWithIntDelegate(ByVal i As Integer)
  Public Delegate Sub subWith2IntsDelegate(ByVal i As Integer, ByVal j As Integer)
  Public Delegate Sub subWithStringDelegate(ByVal s As String)

#End Region

#Region "MsgDispatcher Variables"

  Public backgroundTCthread As System.Threading.Thread
  Public plainSub As subNoParamsDelegate
  Public killTC As subNoParamsDelegate
  Public funcStringData As subWithStringDelegate
  Public sendSub As subWithStringDelegate
  ' used to put ccTheater status message in the Text box at bottom of window
  Public statusSub As subWithStringDelegate
  Public sendISub As subWithIntDelegate
  Public arngWindows As subNoParamsDelegate
  Public setPrivateDirDelegate As subNoParamsDelegate
  Public closeStream As subNoParamsDelegate
  Public delByMtgId As subWithStringDelegate
  Public g_parentForm As frmTimecode
  Public g_zoomForm As frmZoom

#End Region

#Region "Various Global State variables"

  Public g_bPaused As Boolean
  Public g_bStop As Boolean
  Public g_bRanOffTheEnd As Boolean
  Public thisFileEncoding As Encoding
  Public g_inputFileType As PublicVars.fileType
  Public g_bAutoPairDoubling As Boolean

#End Region

#Region "control variables"

  Public bCocked As Boolean
  Public bScreenIsBlank As Boolean
  Public g_frmMain As frmTimecode

#End Region

#Region "Registration variables"

  Public bIsRegistered As Boolean

#End Region

#Region "Startup screen control variables"

  Public b_StartupBarker As Boolean
  Public s_StartupBarker As String
  Public s_StartupBgImage As String
  Public s_startupBarkerADtrigger As String
  Public s_startupBarkerADtext As String
  Public bBarkerAfterLastCaption As Boolean

  Public i_ExitDisplayTask As Integer
  Public Const EXITDISPTASK_NOP As Integer = 0
  Public Const EXITDISPTASK_STB As Integer = 1
  Public Const EXITDISPTASK_CLS As Integer = 2

  Public b_BeepOnMessage As Boolean

#End Region

#Region "working file structures"

  ' we support working files - this structure defines the various members
  Public myFiles As WORKING_FILES
  Public Structure WORKING_FILES
    Public mainFile As String
    Public streamFiles As Collection
    Public reloading As Boolean
  End Structure

#End Region

#Region "datawall"

  Public Const MAXDWROWS = 5
  Public Buffer As MemTypeDW
  Public theStartupBarker As MemTypeDW
  Public theRandomMessage As MemTypeDW

  Public Structure MemTypeDW
    Public row() As String
    Public used As Integer
  End Structure

#End Region

#Region "Globals to determine Hardware Support"

  Public bReverse As Boolean ' used by VU meters to know if audio is from (most) DVD players

  Public bRwcAvailable As Boolean

  ' DSR Captioning encoder settings
  Public sRwcPortNumber As String
  Public sRwcBaudRate As String
  Public sRwcParity As String
  Public sRwcDataBits As String
  Public sRwcStopBits As String

  ' Hybrid (STT) settings
  Public bUseAutomation As Boolean
  Public sAutomationPortNumber As String
  Public sAutomationBaudRate As String
  Public sAutomationParity As String
  Public sAutomationDataBits As String
  Public sAutomationStopBits As String
  Public iAutomationHandshaking As String

  ' DVD player control settings
  Public bDvdAvailable As Boolean
  Public g_iDvdType As Integer = 0
  Public sDvdPortNumber As String
  Public iDvdBaudRate As Integer
  Public iDvdParity As Integer
  Public iDvdDataBits As Integer
  Public iDvdStopBits As Integer
  Public iDvdHandshaking As Integer
  Public g_outputDevice As PublicVars.OUTPUT_DEVICE_TYPE = OUTPUT_DEVICE_TYPE.DATAWALL

#End Region

#Region "Form placement fixed memory locations"

  Public iFormTop As Long
  Public iFormLeft As Long
  Public iFormWidth As Long
  Public iFormHeight As Long

#End Region

#Region "Guide font"

  Public guideFontName As String
  Public guideFontSize As Decimal
  Public guideFont As System.Drawing.Font

#End Region

#Region "Public constants now in one place to promote reuse"
  ' FRAMERATE used in several places:
  ' (1) tc_Mng is used in all frmTimecode forms - that form displays and sets current program offset
  ' (2) g_nFileFPS is used in all various ways to calibrate program timing values
  '     -  in the mgmt of the program->current time offset calculations
  '     -  in processing data - when init'ing the datawall, adding it line21 data, converting SAMI to datawall
  Public g_nFileFPS As Integer = 30

#Region "Timecode source constants"
  '
  ' Various code places (searching for TIME_SOURCE_ADRIENNE)
  ' test if we are getting pulled around by the nose by an Adrienne device vs the system clock.
  ' System clock - our normal / day-to-day programming operation
  ' Adrienne device (normally) is not present on SC
  '
  Public g_iTimeSource As Integer = TIME_SOURCE_SYSTEM
  Public Const TIME_SOURCE_SYSTEM As Integer = 1
  Public Const TIME_SOURCE_ADRIENNE As Integer = 2

#End Region

#Region "Deck state constants"

  ' deck status values
  Public Const STATUS_STOPPED As Integer = 0
  Public Const STATUS_REWINDING As Integer = 1
  Public Const STATUS_PLAYING As Integer = 2
  Public Const STATUS_FASTFORWARDING As Integer = 3
  Public g_iDeckStatus As Integer

#End Region

  Public Const FRM As Integer = 10
  Public Const SEC As Integer = 7
  Public Const MNS As Integer = 4
  Public Const HRS As Integer = 1

#End Region


#Region "mmode constants"

  Public UI_MODE_EDIT = 1
  Public UI_MODE_RUN = 2
  Public uiMode As Integer = UI_MODE_RUN

#End Region


  Public bDeactivating As Boolean = False

  ' the nop caption is used as a pad to keep two windows properly synchronized
  '
  ' - Nop caption added to the fill buffer during Cocking.
  ' - Nop caption added to the fill buffer to start before transition captions
  '
  Public NOP As String = "<nop>"

#Region "saved properties (most are user-settable thru prefs dialog, not all though)"
  Public bZoomMode As Boolean = False
  Public sZoomToken As String = ""

#End Region


#Region "offset explicit lock setting"

  Public g_bSyncNeeded As Boolean
  Public Const DEF_CONFIDENCE As Integer = 15
  ''' <summary>
  ''' "24:00:00:00" lies past every valid time of day, so it serves as the open upper bound for last
  ''' time and previous good or bad time.
  ''' </summary>
  Public Const TIME_INFINITY As String = "24:00:00:00"
  Public Const TIME_ZERO As String = "00:00:00:00"

#End Region

  Public g_sfoo As String
  Public g_bStartImmediately As Boolean

  Public iLicenseWarningWindow As Integer = 30
  Public bPrefsFirstShowing As Boolean = True


#Region "guide logic"
  Public guideStreamLocked As Boolean = False


  '
  ' in mlb (DataGridView) the default time display is bcc.
  '   in clsMyDataGridViewColumn() we stopped clipping off the frame component of the time value
  ' this value the guideTrackEventsCount, is used to record the number of rows that are displayed in listbox
  '
  Public mlbMaxLines As Integer = 17
  Public guideTrackEventsCount As Integer = 0

#End Region


#Region "User configuration settings"

  '
  ' head-in pictures dir
  ' lower third ad text source dir
  '
  Public sImageDir As String = ""
  Public sADsourceDir As String = ""
  Public captionStyleDefault As CCSTYLETYPE = CCSTYLETYPE.POPON
  Public privateDir As String = ""
  Public bAutoArrangeWindows As Boolean = False
  Public bShowTooltipGuideTrack As Boolean = True
  Public iMusicSub As String = "♫"
  Public sMusicSub As String = "♫"
#End Region


#Region "Formatting constants"

  Public fileCaptionStyle As CCSTYLETYPE = CCSTYLETYPE.POPON

  '
  ' Code keeps track of the default block alignment.
  ' There are two default block alignments: one for popon, one for rollup
  ' both of these default values can be overriden after load and then changed
  ' subsequently to another overriden value of the other style.
  '
  ' Example scenario:
  '       1. user loads a rollup file, code initializes default block alignment for rollup to "Logo Align".
  '       2. user changes alignment of captions from default to "Lower Third".
  '       3. code displays "Lower Third".
  '       4. user now changes style to popon "and Code displays will blow away "Lower Third" and "Logo Align" respectively with default popon value (which could be same as logo align, but the default of this block aligh is whatever it is, not necessarily the same as the rollup value).
  '
  Public blockAlignPopDefaultDefault As String = "center"
  ''' <summary>
  ''' The ...DefaultDefault values are the built-in fallbacks. The plain ...Default values are
  ''' overwritten from saved settings by readRegistryGeneral.
  ''' </summary>
  Public blockAlignPopDefault As String = blockAlignPopDefaultDefault
  Public blockAlignRollDefaultDefault As String = "left"
  Public blockAlignRollDefault As String = blockAlignRollDefaultDefault
  Public textAlignPopDefaultDefault As String = "center"
  Public textAlignPopDefault As String = textAlignPopDefaultDefault
  Public textAlignRollDefaultDefault As String = "left"
  Public textAlignRollDefault As String = textAlignRollDefaultDefault


  '
  ' caption emission
  '
  Public g_nBadTimeConfidence As Integer
  Public bInMonologue As Boolean = False
  Public iMonologueLine As Integer = 1


  Public sGuideLangXml As String = ""
  ' DOM View variables
  Public sChannelType As String = ""
  Public sChannelSource As String = ""
  Public sLatentStatus As String = ""
  Public iStreamCount As Integer = 0

#Region "caption rendering"


  '
  ' state of the selected, preference item is transferred to g_bgcolor and g_fgcolor
  '
  Public g_defbgcolor As Color = ColorTranslator.FromHtml("#333333")
  Public g_deffgcolor As Color = ColorTranslator.FromHtml("white")
  Public g_bgcolor As Color = g_defbgcolor
  Public g_fgcolor As Color = g_deffgcolor
  ''' <summary>
  ''' An upper bound of 15 gives the colour dialog's 16 slots, indexes 0 to 15. That is the count
  ''' written to and read from the customColors setting.
  ''' </summary>
  Public g_iCustomColors(15) As Integer ' basicaly a fixed length array that is initialized nop

#End Region

#Region "caption style descriptors"

  '
  ' g_colorStyle contains the current, default
  '
  Public colorDefault As Object = "default"
  Public bgcolorDefault As Object = "default"
  Public sizeDefault As Object = "default"
  Public g_iFontSizeValMobile As Decimal = 0
  Public g_sFontSizeUnitMobile As String = ""
  Public g_iFontSizeValHybrid As Decimal = 0
  Public g_sFontSizeUnitHybrid As String = ""
  Public g_iFontSizeValProjector As Decimal = 0
  Public g_sFontSizeUnitProjector As String = ""
  Public g_sFontFamilyMobile As String = ""
  Public g_sFontFamilyHybrid As String = ""
  Public g_sFontFamilyProjector As String = ""

  Public g_iBoxTopMobile As Decimal = 0
  Public g_iBoxTopHybrid As Decimal = 0
  Public g_iBoxTopProjector As Decimal = 0
  Public g_iBoxLeftMobile As Decimal = 0
  Public g_iBoxLeftHybrid As Decimal = 0
  Public g_iBoxLeftProjector As Decimal = 0

  Public g_iBoxHeightMobile As Decimal = 0
  Public g_iBoxHeightHybrid As Decimal = 0
  Public g_iBoxHeightProjector As Decimal = 0
  Public g_iBoxWidthMobile As Decimal = 0
  Public g_iBoxWidthHybrid As Decimal = 0
  Public g_iBoxWidthProjector As Decimal = 0
  '
  ' added Unit variables for each attribute to support global stylesheets
  '
  Public g_sBoxTopUnitMobile As String = ""
  Public g_sBoxTopUnitHybrid As String = ""
  Public g_sBoxTopUnitProjector As String = ""
  Public g_sBoxLeftUnitMobile As String = ""
  Public g_sBoxLeftUnitHybrid As String = ""
  Public g_sBoxLeftUnitProjector As String = ""

  Public g_sBoxHeightUnitMobile As String = ""
  Public g_sBoxHeightUnitHybrid As String = ""
  Public g_sBoxHeightUnitProjector As String = ""
  Public g_sBoxWidthUnitMobile As String = ""
  Public g_sBoxWidthUnitHybrid As String = ""
  Public g_sBoxWidthUnitProjector As String = ""
  Public boxGeometryDefault As Object = "default"
  Public captionStyle As CCSTYLETYPE = CCSTYLETYPE.POPON

#End Region

#End Region


  ''' <summary>
  ''' The channel starts as ROLLUP even though captionStyle starts as POPON. readRegistryGeneral
  ''' later replaces its program and type from settings.
  ''' </summary>
  Public theChannel As New c_Channel("caption", "en", "", "Today's Show", CCSTYLETYPE.ROLLUP)

#Region "Encoders"

  Public enc1252 As Encoding = System.Text.Encoding.GetEncoding(1252)
  ''' <summary>
  ''' The parameterless UTF8Encoding constructor writes no byte order mark. UnicodeEncoding is
  ''' UTF-16 little-endian.
  ''' </summary>
  Public encUtf8 As Encoding = New System.Text.UTF8Encoding
  Public encUtf As Encoding = New System.Text.UnicodeEncoding

#End Region


  Public myBursts As New BurstCollection()


#Region "RTP host dispatch"

  Public pathToTextServer As Object = "default"
  Public bRunNodeInternally As Boolean = True

#End Region


#Region "Demo mode"

  Public bDemoMode As Boolean = False
  Public demoDelay As Integer = 3000

#End Region


#Region "MOUSE mode" 'TC Idle for Stealth Mode

  Public preshowIndexStart As Integer = 0
  Public preshowIndexEnd As Integer = 0
  Public bMouseMode As Boolean = False

#End Region


#Region "TCP curl handlers -- no no, botched, I want a TCP that goes to node so I can use my own code and not ies"

  Public nodeTextServerHost As String = "http://localhost"
  Public nodeTextServerPort As Integer = 80
  Public nodeTcpHost As String = "localhost"
  Public nodeTcpPort As Integer = 8124
  Public bUseSsl As Boolean = False
  Public sslPort As Integer = 443
  Public certDir As String = ""
  Public defaultRoute As String = "mobile"

  ' These are obsolete And replaced by node Functions
  Public sTcpLocal As String = ""
  Public sTcpExternal As String = ""

#End Region


#Region "Outside image handling"

  Public sLogoPath As String = ""
  Public sLogoFileDefault As String = "cctheater-logo.png"
  Public sLogoFile As String = sLogoFileDefault

#End Region


#Region "Cross process communication through mutexes and semaphores"

  ' Names of the Mutex (lock) And Semaphores (signalling channels)
  Public ProgNameHardwired As String = "show"
  Public cmdShellTextServer As CmdShell = Nothing ' this forks the the Text Server server process from ccTheater
  Public cmdShellTCP As CmdShell = Nothing ' this forks the the Text Server server process from ccTheater

#End Region


#Region "file offsets"

  Public g_sPendingTimeOff As String
  Public g_sOffset As String
  Public g_sFile As String
  Public g_sPath As String
  Public g_sFilePath As String = ""
  Public g_sGuideScriptFilePath As String
  Public g_sOffsetFilePath As String
  Public g_sOffsetExternal As String
  Public g_offsetType As offsetType
  Public g_sRunningTime As String
  Public g_lRunningTime As Long
  Public bRepeat As Boolean
  Public bExitAfterLast As Boolean

#End Region


#Region "current time holders"

  ' 'current time 'now, possibly with offset: this is the value to use during scheduling and for cocking
  ' set in the timeCode control
  ' 'current time 'now for overflow prevention - always actual time 'now - meant for overflow prevention, for display an floats above
  ' Its actual value is irrelevant. Update occurs in tc_Mng()
  Public g_sTimeNow As String = "HH:MM:SS:FF"
  Public g_sTimeNowEffective As String = "HH:MM:SS:FF"
  Public m_sTimeNow As String = "24:00:00:00"

#End Region


#Region "Time of the most-overdue event / program start time / program stop time"

  '
  ' - Earliest event in the waiting room, most-overdue or at least non-future one
  ' - Any line 21 string irrespective of whether it's cocked for output
  ' iTime is set to iFirst to trigger some code to run during the first time through tc_Mng.
  ' System By default is supposed to run to iLast. It cannot run lastward beyond iLast.
  ' The most overdue event - system tries to catch up on this first
  ' System will play past this. It won't stop. Run until we run out of events.
  '
  Public g_sFirstTime As String
  Public g_sLastTime As String
  Public g_szPrevGoodTime As String
  Public g_szPrevBadTime As String

#End Region


#Region "Globals to store the String And the actual frame at the head of the waiting room - irrespective of whether it's cocked for output"

  ' Global to store the String at the head of the waiting room
  ' Most overdue is the first one in the waiting room: the head of the queue of overdue events
  Public g_sPendingTime As String
  Public g_sPendingData As String
  Public g_sPendingDataDW As String

#End Region


  Public Sub doStatus(ByVal s As String)
    ' g_frmMain must be set before any status message is sent.
    g_frmMain.doStatus(s)
    Return
  End Sub


  Public Sub log(ByVal s As String)

    ' Each entry is prefixed with the local time in the current culture's default format.
    frmEventLog.log(DateTime.Now & ": " & s)

    Return

  End Sub


  ''' <summary>
  ''' Opens an address in the default browser: on Unix through xdg-open, with "/" for each "\",
  ''' elsewhere through Process.Start.
  ''' </summary>
  Public Sub openInBrowser(ByVal sAddress As String)
    If Environment.OSVersion.Platform = PlatformID.Unix Then
      Process.Start("xdg-open", """" & sAddress.Replace("\", "/") & """")
    Else
      Process.Start(sAddress)
    End If
  End Sub


  ''' <summary>
  ''' Unknown numbers map to "popon", while etoiCaptionStyle maps unknown text to NONE. A round trip
  ''' therefore normalises spellings: "popup" comes back as "popon".
  ''' </summary>
  Public Function itoeCaptionStyle(ByVal i As Integer) As String
    Dim retVal As String
    Select Case i
      Case CCSTYLETYPE.NONE
        retVal = "none"
      Case CCSTYLETYPE.PAINTON
        retVal = "painton"
      Case CCSTYLETYPE.POPON
        retVal = "popon"
      Case CCSTYLETYPE.ROLLUP
        retVal = "rollup"
      Case CCSTYLETYPE.BLOCKROLL
        retVal = "blockroll"
      Case Else
        retVal = "popon"
    End Select
    Return retVal
  End Function


  ''' <summary>
  ''' Matching is case-insensitive and accepts several spellings. Anything unrecognised becomes
  ''' NONE. The result is a boxed CCSTYLETYPE, so callers convert it.
  ''' </summary>
  Public Function etoiCaptionStyle(ByVal s As String) As Object
    Dim retVal As Object
    Select Case s.ToLower
      Case "none"
        retVal = CCSTYLETYPE.NONE
      Case "painton"
        retVal = CCSTYLETYPE.PAINTON
      Case "popon", "popup", "pop"
        retVal = CCSTYLETYPE.POPON
      Case "rollup", "rollon", "roll"
        retVal = CCSTYLETYPE.ROLLUP
      Case "blockroll", "blockrollup"
        retVal = CCSTYLETYPE.BLOCKROLL
      Case Else
        retVal = CCSTYLETYPE.NONE
    End Select
    Return retVal
  End Function


  ''' <summary>
  ''' Returns the largest underlying value of an enum. The first value seeds the maximum, so enums
  ''' whose values are all negative still work. Example: CCSTYLETYPE gives 4.
  ''' </summary>
  Public Function MaxEnum(ByVal EnumType As System.Type) As Long
    Dim maxVal As Long = 0
    Dim bFirst As Boolean = False
    For Each v As Object In System.Enum.GetValues(EnumType)
      If Not bFirst Then
        bFirst = True
        maxVal = CLng(v)
      ElseIf CInt(v) > maxVal Then
        maxVal = CLng(v)
      End If
    Next
    Return maxVal
  End Function


#Region "file format related"

  Public Enum fileType
    UNKNOWN = 0
    TDS_LINE_21 = 1
    TDS_RWC_RAW = 2
    TDS_TEST_CAPTIONS = 3
    TT = 4
    TEXTBLANKSEPARATED = 5
    VCDMPEGX = 6
  End Enum


#End Region

  ' caption style globals
  Public Enum CCSTYLETYPE
    NONE = 0
    POPON = 1
    ROLLUP = 2
    PAINTON = 3
    BLOCKROLL = 4
    MONOLOGUE = ROLLUP
  End Enum

  Public Enum cctTimeSource
    TIMING_SOURCE_RWC = 3
  End Enum

  Public Enum OUTPUT_DEVICE_TYPE
    CAPTION_STREAMER = 1
    DATAWALL = 2
    UNKNOWN = 0
  End Enum


  Public Enum offsetType
    EARLIER = 1
    LATER = 2
  End Enum


#Region "Financial time loops"

  ''' <summary>
  ''' The last field counts frames. At the default 30 fps, the medium step of 15 frames is half a
  ''' second, and the large step is one second.
  ''' </summary>
  Public Const SMALL_OFFSET_INCREMEMENT As String = "00:00:00:01"
  Public Const MEDIUM_OFFSET_INCREMEMENT As String = "00:00:00:15"
  Public Const LARGE_OFFSET_INCREMEMENT As String = "00:00:01:00"

#End Region


#Region "Timecode Characters"

  Public Enum TCTYPE
    MANUAL = 1
  End Enum


#Region "Deck States"
  Public Enum DVDTYPE
    DVD_PIONEER = 0
    DVD_OPPO = 1
  End Enum


  Public Structure KeyState
    Private Const ShiftMask As Integer = 4
    Private Const CtrlMask As Integer = 8
    Private Const AltMask As Integer = 32
    Private Const LButtonMask As Integer = 1
    Private Const RButtonMask As Integer = 2
    Private Const MButtonMask As Integer = 16

    Private m_KeyState As Integer
    ''' <summary>
    ''' The bit values are those Windows Forms reports in DragEventArgs.KeyState: 1 left, 2 right, 4
    ''' Shift, 8 Ctrl, 16 middle, 32 Alt.
    ''' </summary>
    Public Sub Init(ByVal keyState As Integer)
      m_KeyState = keyState
    End Sub
    Public Property State() As Integer
      Get
        Return m_KeyState
      End Get
      Set(ByVal Value As Integer)
        m_KeyState = Value
      End Set
    End Property

    ''' <summary>
    ''' Only the masked bit changes. Example: state 5 (left button and Shift) with Shift cleared
    ''' becomes 1.
    ''' </summary>
    Private Sub SetMaskedVal(ByVal Value As Boolean, ByVal Mask As Integer)
      If Value Then
        m_KeyState = (m_KeyState Or Mask)
      Else
        m_KeyState = (m_KeyState And Not Mask)
      End If
    End Sub

    Public Property Shift() As Boolean
      Get
        Return IsShift(m_KeyState)
      End Get
      Set(ByVal Value As Boolean)
        SetMaskedVal(Value, ShiftMask)
      End Set
    End Property
    Public Property Ctrl() As Boolean
      Get
        Return IsCtrl(m_KeyState)
      End Get
      Set(ByVal Value As Boolean)
        SetMaskedVal(Value, CtrlMask)
      End Set
    End Property
    Public Property Alt() As Boolean
      Get
        Return IsAlt(m_KeyState)
      End Get
      Set(ByVal Value As Boolean)
        SetMaskedVal(Value, AltMask)
      End Set
    End Property
    Public Property LButton() As Boolean
      Get
        Return IsLButton(m_KeyState)
      End Get
      Set(ByVal Value As Boolean)
        SetMaskedVal(Value, LButtonMask)
      End Set
    End Property
    Public Property RButton() As Boolean
      Get
        Return IsRButton(m_KeyState)
      End Get
      Set(ByVal Value As Boolean)
        SetMaskedVal(Value, RButtonMask)
      End Set
    End Property
    Public Property MButton() As Boolean
      Get
        Return IsMButton(m_KeyState)
      End Get
      Set(ByVal Value As Boolean)
        SetMaskedVal(Value, MButtonMask)
      End Set
    End Property

    Private Shared Function IsShift(ByVal keyState As Integer) As Boolean
      Return Convert.ToBoolean(keyState And ShiftMask)
    End Function
    Private Shared Function IsCtrl(ByVal keyState As Integer) As Boolean
      Return Convert.ToBoolean(keyState And CtrlMask)
    End Function
    Private Shared Function IsAlt(ByVal keyState As Integer) As Boolean
      Return Convert.ToBoolean(keyState And AltMask)
    End Function
    Private Shared Function IsLButton(ByVal keyState As Integer) As Boolean
      Return Convert.ToBoolean(keyState And LButtonMask)
    End Function
    Private Shared Function IsRButton(ByVal keyState As Integer) As Boolean
      Return Convert.ToBoolean(keyState And RButtonMask)
    End Function
    Private Shared Function IsMButton(ByVal keyState As Integer) As Boolean
      Return Convert.ToBoolean(keyState And MButtonMask)
    End Function

    Public Shared Function IsShiftPressed(ByVal e As DragEventArgs) As Boolean
      Return IsShift(e.KeyState)
    End Function
    Public Shared Function IsShiftPressed(ByVal e As QueryContinueDragEventArgs) As Boolean
      Return IsShift(e.KeyState)
    End Function
    Public Shared Function IsCtrlPressed(ByVal e As DragEventArgs) As Boolean
      Return IsCtrl(e.KeyState)
    End Function
    Public Shared Function IsCtrlPressed(ByVal e As QueryContinueDragEventArgs) As Boolean
      Return IsCtrl(e.KeyState)
    End Function
    Public Shared Function IsAltPressed(ByVal e As DragEventArgs) As Boolean
      Return IsAlt(e.KeyState)
    End Function
    Public Shared Function IsAltPressed(ByVal e As QueryContinueDragEventArgs) As Boolean
      Return IsAlt(e.KeyState)
    End Function
    Public Shared Function IsLButtonPressed(ByVal e As DragEventArgs) As Boolean
      Return IsLButton(e.KeyState)
    End Function
    Public Shared Function IsLButtonPressed(ByVal e As QueryContinueDragEventArgs) As Boolean
      Return IsLButton(e.KeyState)
    End Function
    Public Shared Function IsRButtonPressed(ByVal e As DragEventArgs) As Boolean
      Return IsRButton(e.KeyState)
    End Function
    Public Shared Function IsRButtonPressed(ByVal e As QueryContinueDragEventArgs) As Boolean
      Return IsRButton(e.KeyState)
    End Function
    Public Shared Function IsMButtonPressed(ByVal e As DragEventArgs) As Boolean
      Return IsMButton(e.KeyState)
    End Function
    Public Shared Function IsMButtonPressed(ByVal e As QueryContinueDragEventArgs) As Boolean
      Return False
    End Function
  End Structure 'KeyState

#End Region

#Region "Mixing desk audio source constants"


  ' init the globals to their starting value
  Public Sub initGlobals()

    iFormTop = 0
    iFormLeft = 0

    g_nFileFPS = 30
    ' The previous good and bad times start at the upper bound, and first time starts at zero
    ' until a file sets it.
    g_szPrevGoodTime = TIME_INFINITY
    g_szPrevBadTime = TIME_INFINITY
    bReverse = True

    g_sFirstTime = TIME_ZERO ' place holder to the actual set when the file is loaded
    g_sLastTime = TIME_INFINITY
    g_sRunningTime = TIME_ZERO
    g_sPendingTime = TIME_ZERO
    g_sPendingTimeOff = TIME_ZERO
    g_sOffset = TIME_ZERO
    g_sTimeNow = TIME_ZERO
    g_sTimeNowEffective = TIME_ZERO
    g_nBadTimeConfidence = 0

    g_inputFileType = fileType.UNKNOWN

    g_sOffsetExternal = PublicVars.TIME_ZERO
    g_offsetType = offsetType.EARLIER
    g_bSyncNeeded = True

    initDataWallVars()

    initDecoder()

  End Sub


#Region "utilities and support routines for processing xml text"
  Public Function fromReadable(ByVal strSrc As String) As String

    ' converts û99 to chr(99)

    Dim i As Integer
    Dim c As String

    Dim theString As String = ""
    Dim nextVal As Integer
    For i = 1 To Len(strSrc)
      c = Mid(strSrc, i, 1)
      If c = "û" Then
        ' next two bytes have number, convert it
        i = i + 1
        nextVal = Val("&h" + Mid(strSrc, i, 2))
        theString = theString + Chr(nextVal)
        i = i + 1
      Else
        theString = theString + c
      End If

    Next i

    fromReadable = theString
    Return fromReadable

  End Function


#End Region


#Region "registry access"

  Public Sub writeRegistryGeneral()

    My.Settings.licenseSuppressWarning = licenseSuppressWarning
    ' The window geometry is captured from the live form at save time, so g_frmMain must still
    ' exist when this is called.
    iFormLeft = g_frmMain.Left
    iFormTop = g_frmMain.Top
    iFormWidth = g_frmMain.Width
    iFormHeight = g_frmMain.Height

    My.Settings.demoDelay = demoDelay

    My.Settings.captionStyleDefault = captionStyleDefault
    My.Settings.certDir = certDir

    My.Settings.bZoomMode = bZoomMode
    My.Settings.zoomToken = sZoomToken

    My.Settings.autoArrangeWindows = bAutoArrangeWindows
    My.Settings.showTooltipGuideTrack = bShowTooltipGuideTrack

    ' music notes handling
    My.Settings.sMusicSub = sMusicSub

    My.Settings.BeepOnMessage = b_BeepOnMessage
    My.Settings.DoStartupBarker = b_StartupBarker
    My.Settings.StartupBarker = s_StartupBarker

    My.Settings.StartupBgImage = s_StartupBgImage
    My.Settings.StartupBarkerADtext = s_startupBarkerADtext

    My.Settings.privateDir = privateDir

    My.Settings.logoPath = sLogoPath
    My.Settings.logoFile = sLogoFile

    If bIsRegistered Then ' do not leave zero in registry
      My.Settings.Obfuscate = Obfuscate.bObfuscate
    End If
    My.Settings.ObfuscateType = Obfuscate.iObfuscateType

    My.Settings.BarkerAfterLastCaption = bBarkerAfterLastCaption
    My.Settings.ExitDisplayTask = i_ExitDisplayTask

    My.Settings.Path = g_sPath

    My.Settings.FormLeft = iFormLeft
    My.Settings.FormTop = iFormTop
    My.Settings.formWidth = iFormWidth
    My.Settings.formHeight = iFormHeight

    My.Settings.GuideFontName = guideFontName
    My.Settings.GuideFontSize = guideFontSize

    ' Save the color state
    My.Settings.bgcolor = g_bgcolor
    My.Settings.fgcolor = g_fgcolor
    ' save the custom colors
    Dim customColors As String = ""
    ' Example: {0, 255, 16777215, ...} is stored as "0;255;16777215;...", with one number for each
    ' of the 16 slots.
    customColors = String.Join(";", (From n In g_iCustomColors Select str = n.ToString).ToArray)
    My.Settings.customColors = customColors


    My.Settings.textAlignPopDefault = textAlignPopDefault
    My.Settings.textAlignRollDefault = textAlignRollDefault
    My.Settings.blockAlignPopDefault = blockAlignPopDefault
    My.Settings.blockAlignRollDefault = blockAlignRollDefault

    My.Settings.fontFamilyHybrid = g_sFontFamilyHybrid
    My.Settings.fontFamilyMobile = g_sFontFamilyMobile
    My.Settings.fontFamilyProjector = g_sFontFamilyProjector

    My.Settings.fontSizeHybrid = g_iFontSizeValHybrid
    My.Settings.fontSizeMobile = g_iFontSizeValMobile
    My.Settings.fontSizeProjector = g_iFontSizeValProjector
    My.Settings.fontSizeUnitHybrid = g_sFontSizeUnitHybrid
    My.Settings.fontSizeUnitMobile = g_sFontSizeUnitMobile
    My.Settings.fontSizeUnitProjector = g_sFontSizeUnitProjector

    My.Settings.boxTopMobile = g_iBoxTopMobile
    My.Settings.boxTopHybrid = g_iBoxTopHybrid
    My.Settings.boxTopProjector = g_iBoxTopProjector
    My.Settings.boxLeftMobile = g_iBoxLeftMobile
    My.Settings.boxLeftHybrid = g_iBoxLeftHybrid
    My.Settings.boxLeftProjector = g_iBoxLeftProjector
    My.Settings.boxHeightMobile = g_iBoxHeightMobile
    My.Settings.boxHeightHybrid = g_iBoxHeightHybrid
    My.Settings.boxHeightProjector = g_iBoxHeightProjector
    My.Settings.boxWidthMobile = g_iBoxWidthMobile
    My.Settings.boxWidthHybrid = g_iBoxWidthHybrid
    My.Settings.boxWidthProjector = g_iBoxWidthProjector

    ' Save the unit values for each geometry attribute
    My.Settings.boxTopUnitMobile = g_sBoxTopUnitMobile
    My.Settings.boxTopUnitHybrid = g_sBoxTopUnitHybrid
    My.Settings.boxTopUnitProjector = g_sBoxTopUnitProjector
    My.Settings.boxLeftUnitMobile = g_sBoxLeftUnitMobile
    My.Settings.boxLeftUnitHybrid = g_sBoxLeftUnitHybrid
    My.Settings.boxLeftUnitProjector = g_sBoxLeftUnitProjector

    My.Settings.boxHeightUnitMobile = g_sBoxHeightUnitMobile
    My.Settings.boxHeightUnitHybrid = g_sBoxHeightUnitHybrid
    My.Settings.boxHeightUnitProjector = g_sBoxHeightUnitProjector
    My.Settings.boxWidthUnitMobile = g_sBoxWidthUnitMobile
    My.Settings.boxWidthUnitHybrid = g_sBoxWidthUnitHybrid
    My.Settings.boxWidthUnitProjector = g_sBoxWidthUnitProjector


    My.Settings.ADalertColor = g_sAdAlertColor


    My.Settings.RWCAvailable = bRwcAvailable

    My.Settings.RWCPortNumber = sRwcPortNumber
    My.Settings.RWCBaudRate = sRwcBaudRate
    My.Settings.RWCParity = sRwcParity
    My.Settings.RWCDataBits = sRwcDataBits
    My.Settings.RWCStopBits = sRwcStopBits


    ' Blank values are replaced by the setting default before saving, and the in-memory global is
    ' corrected at the same time.
    If pathToTextServer.trim = "" Then pathToTextServer = My.Settings.PropertyValues("pathToTextServer").Property.DefaultValue
    My.Settings.pathToTextServer = pathToTextServer
    My.Settings.bRunNode = bRunNodeInternally
    If nodeTcpHost.Trim = "" Then nodeTcpHost = My.Settings.PropertyValues("StreamTcp").Property.DefaultValue
    My.Settings.StreamTcp = nodeTcpHost
    My.Settings.StreamPort = nodeTcpPort
    If nodeTextServerHost.Trim = "" Then nodeTextServerHost = My.Settings.PropertyValues("TextServerTcp").Property.DefaultValue
    My.Settings.TextServerTcp = nodeTextServerHost
    My.Settings.TextServerPort = nodeTextServerPort
    My.Settings.bUseSsl = bUseSsl
    My.Settings.sslPort = sslPort
    My.Settings.defaultRoute = defaultRoute
    If theChannel.program.Trim = "" Then theChannel.program = My.Settings.PropertyValues("ChannelProgram").Property.DefaultValue
    My.Settings.ChannelProgram = theChannel.program
    My.Settings.ChannelType = theChannel.type
    ' Saved with the current build, so the next read does not call Upgrade again.
    My.Settings.CallSettingsUpgrade = False

    My.Settings.Save()

  End Sub


  Public Sub readRegistryGeneral()

    ' Upgrade copies settings saved by a previous build before anything is read. The flag is
    ' cleared here, and also on every save, so the copy happens only once.
    If My.Settings.CallSettingsUpgrade Then
      My.Settings.Upgrade()
      My.Settings.CallSettingsUpgrade = False
    End If
    ' With bResetSettings set, every preference returns to its designed default instead of the
    ' last saved value.
    If bResetSettings Then
      My.Settings.Reset()
    Else
      My.Settings.Reload()
    End If

    ' Read prefs from the registry here

    licenseSuppressWarning = My.Settings.licenseSuppressWarning

    demoDelay = My.Settings.demoDelay

    bAutoArrangeWindows = My.Settings.autoArrangeWindows
    bShowTooltipGuideTrack = My.Settings.showTooltipGuideTrack
    sMusicSub = My.Settings.sMusicSub
    ' iMusicSub is what etoiMagicChars inserts, so it must follow the saved symbol.
    iMusicSub = sMusicSub

    ' new ccTHEATER fields
    b_BeepOnMessage = My.Settings.BeepOnMessage
    b_StartupBarker = My.Settings.DoStartupBarker
    s_StartupBarker = My.Settings.StartupBarker

    s_StartupBgImage = My.Settings.StartupBgImage
    s_startupBarkerADtext = My.Settings.StartupBarkerADtext

    privateDir = My.Settings.privateDir

    sLogoPath = My.Settings.logoPath
    sLogoFile = My.Settings.logoFile


    captionStyleDefault = My.Settings.captionStyleDefault
    certDir = My.Settings.certDir

    bZoomMode = My.Settings.bZoomMode
    sZoomToken = My.Settings.zoomToken

    bBarkerAfterLastCaption = My.Settings.BarkerAfterLastCaption
    i_ExitDisplayTask = My.Settings.ExitDisplayTask

    If bIsRegistered Then ' do not overwrite the default value
      Obfuscate.bObfuscate = My.Settings.Obfuscate
    End If
    Obfuscate.iObfuscateType = My.Settings.ObfuscateType

    g_sPath = My.Settings.Path
    iFormLeft = My.Settings.FormLeft
    iFormTop = My.Settings.FormTop
    iFormWidth = My.Settings.formWidth
    iFormHeight = My.Settings.formHeight

    guideFontName = My.Settings.GuideFontName
    guideFontSize = My.Settings.GuideFontSize
    ' Font size is stored as Decimal but System.Drawing.Font takes a Single, hence the conversion.
    guideFont = New System.Drawing.Font(guideFontName, CSng(guideFontSize))
    ' dgv must already be assigned before this routine runs, or this line throws.
    dgv.DefaultCellStyle.Font = guideFont
    dgv.RowsDefaultCellStyle.Font = guideFont

    ' Transfer the color state from the registry into variables
    g_bgcolor = My.Settings.bgcolor
    g_fgcolor = My.Settings.fgcolor
    Dim custCol As String = My.Settings.customColors

    Try
      Dim arr As String() = custCol.Split(";"c)
      ' If any entry fails to convert, the exception is swallowed and g_iCustomColors keeps its
      ' earlier contents. An empty setting splits to one empty string, which fails, so the 16-slot
      ' default stays. A successful parse replaces the array with one of whatever length was
      ' stored.
      g_iCustomColors = (From s In arr Select Convert.ToInt32(s)).ToArray
    Catch ex As Exception
    End Try

    textAlignPopDefault = My.Settings.textAlignPopDefault
    textAlignRollDefault = My.Settings.textAlignRollDefault
    blockAlignPopDefault = My.Settings.blockAlignPopDefault
    blockAlignRollDefault = My.Settings.blockAlignRollDefault


    ' read caption box size coordinates settings from the registry into module-scope globals
    g_sFontFamilyHybrid = My.Settings.fontFamilyHybrid
    g_sFontFamilyMobile = My.Settings.fontFamilyMobile
    g_sFontFamilyProjector = My.Settings.fontFamilyProjector
    g_iFontSizeValHybrid = My.Settings.fontSizeHybrid
    g_iFontSizeValMobile = My.Settings.fontSizeMobile
    g_iFontSizeValProjector = My.Settings.fontSizeProjector
    g_sFontSizeUnitHybrid = My.Settings.fontSizeUnitHybrid
    g_sFontSizeUnitMobile = My.Settings.fontSizeUnitMobile
    g_sFontSizeUnitProjector = My.Settings.fontSizeUnitProjector


    g_iBoxTopMobile = My.Settings.boxTopMobile
    g_iBoxTopHybrid = My.Settings.boxTopHybrid
    g_iBoxTopProjector = My.Settings.boxTopProjector
    g_iBoxLeftMobile = My.Settings.boxLeftMobile
    g_iBoxLeftHybrid = My.Settings.boxLeftHybrid
    g_iBoxLeftProjector = My.Settings.boxLeftProjector
    g_iBoxHeightMobile = My.Settings.boxHeightMobile
    g_iBoxHeightHybrid = My.Settings.boxHeightHybrid
    g_iBoxHeightProjector = My.Settings.boxHeightProjector
    g_iBoxWidthMobile = My.Settings.boxWidthMobile
    g_iBoxWidthHybrid = My.Settings.boxWidthHybrid
    g_iBoxWidthProjector = My.Settings.boxWidthProjector


    g_sBoxTopUnitMobile = My.Settings.boxTopUnitMobile
    g_sBoxTopUnitHybrid = My.Settings.boxTopUnitHybrid
    g_sBoxTopUnitProjector = My.Settings.boxTopUnitProjector
    g_sBoxLeftUnitMobile = My.Settings.boxLeftUnitMobile
    g_sBoxLeftUnitHybrid = My.Settings.boxLeftUnitHybrid
    g_sBoxLeftUnitProjector = My.Settings.boxLeftUnitProjector

    g_sBoxHeightUnitMobile = My.Settings.boxHeightUnitMobile
    g_sBoxHeightUnitHybrid = My.Settings.boxHeightUnitHybrid
    g_sBoxHeightUnitProjector = My.Settings.boxHeightUnitProjector
    g_sBoxWidthUnitMobile = My.Settings.boxWidthUnitMobile
    g_sBoxWidthUnitHybrid = My.Settings.boxWidthUnitHybrid
    g_sBoxWidthUnitProjector = My.Settings.boxWidthUnitProjector

    g_sAdAlertColor = My.Settings.ADalertColor


    ' remote device settings
    bRwcAvailable = My.Settings.RWCAvailable

    ' An empty stored serial setting falls back to port 1, 9600 baud, 8 data bits, no parity and 1
    ' stop bit.
    sRwcPortNumber = IIf(My.Settings.RWCPortNumber = "", "1", My.Settings.RWCPortNumber)
    sRwcBaudRate = IIf(My.Settings.RWCBaudRate = "", "9600", My.Settings.RWCBaudRate)
    sRwcDataBits = IIf(My.Settings.RWCDataBits = "", "8", My.Settings.RWCDataBits)
    sRwcParity = IIf(My.Settings.RWCParity = "", "None", My.Settings.RWCParity)
    sRwcStopBits = IIf(My.Settings.RWCStopBits = "", "1", My.Settings.RWCStopBits)

    pathToTextServer = My.Settings.pathToTextServer
    ' A blank stored value is replaced by the setting's designed default, so these hosts and paths
    ' are never left empty in memory.
    If pathToTextServer.trim = "" Then pathToTextServer = My.Settings.PropertyValues("pathToTextServer").Property.DefaultValue

    bRunNodeInternally = My.Settings.bRunNode
    nodeTcpHost = My.Settings.StreamTcp
    If nodeTcpHost.Trim = "" Then nodeTcpHost = My.Settings.PropertyValues("StreamTcp").Property.DefaultValue
    nodeTcpPort = My.Settings.StreamPort
    bUseSsl = My.Settings.bUseSsl
    sslPort = My.Settings.sslPort
    nodeTextServerHost = My.Settings.TextServerTcp
    If nodeTextServerHost.Trim = "" Then nodeTextServerHost = My.Settings.PropertyValues("TextServerTcp").Property.DefaultValue
    ' The stored port is converted to Integer. A value out of Integer range throws here.
    nodeTextServerPort = CInt(My.Settings.TextServerPort)
    defaultRoute = My.Settings.defaultRoute

    ' dynamic channel node
    theChannel.program = My.Settings.ChannelProgram
    If theChannel.program.Trim = "" Then theChannel.program = My.Settings.PropertyValues("ChannelProgram").Property.DefaultValue
    theChannel.type = My.Settings.ChannelType

    ' This must come after s_StartupBarker has been loaded above, because the barker rows are
    ' built from it.
    parseStartupBarker()


  End Sub

#End Region


  Function showZoomUI()
    frmZoom.Show()
  End Function


#Region "setting up startup barker"

  ''' <summary>
  ''' Splits on "&lt;br&gt;" with String.Split, which is case-sensitive despite Option Compare Text.
  ''' Blank pieces are kept as rows. Rows start at index 1, so row(0) is never filled. The row array
  ''' must be large enough for every piece.
  ''' </summary>
  Public Sub parseStartupBarker()

    Dim strlist() As String = {"<br>"}


    Dim strTargetString() As String = s_StartupBarker.Split(strlist, StringSplitOptions.None)
    Dim j As Integer

    For j = 1 To strTargetString.Length
      ' first row is row 1
      theStartupBarker.row(j) = strTargetString(j - 1)
      theStartupBarker.used = j
    Next j
  End Sub


  Public Sub parseStartupBarker2()
    Dim i As Integer = 1
    Dim j As Integer = 1
    Dim sub1 As String
    theStartupBarker.used = 0


    Dim savej As Integer = 0
    While j > 0
      ' InStr with CompareMethod.Text finds "<br>" in any letter case, unlike the Split in
      ' parseStartupBarker.
      j = InStr(i, s_StartupBarker, "<br>", CompareMethod.Text)
      If j > 0 Then
        sub1 = Mid(s_StartupBarker, i, j - i)
      Else
        sub1 = Mid(s_StartupBarker, i)
      End If
      ' accept this blank
      If Len(Trim(sub1)) > 0 Then
        savej = savej + 1
        theStartupBarker.row(savej) = sub1
        theStartupBarker.used = savej

      End If
      ' When no further "<br>" is found, j is 0, the last piece has just been taken, and the loop
      ' ends.
      If j > 0 Then
        i = j + Len("<br>")
      End If
    End While
  End Sub

  'Msg Enqueue's call this method - smaller version of var names
  Public Sub parseRandomMessage(ByVal theMsgString As String)
    Dim i As Integer = 1
    Dim j As Integer = 1
    Dim sub1 As String
    theRandomMessage.used = 0

    ' Self-closing break tags are rewritten first so the single "<br>" search below covers all
    ' three forms. Replace is case-sensitive, so only these lowercase spellings are rewritten.
    theMsgString = theMsgString.Replace("<br />", "<br>")
    theMsgString = theMsgString.Replace("<br/>", "<br>")

    Dim savej As Integer = 0
    While j > 0
      j = InStr(i, theMsgString, "<br>", CompareMethod.Text)
      If j > 0 Then
        sub1 = Mid(theMsgString, i, j - i)
      Else
        sub1 = Mid(theMsgString, i)
      End If
      ' accept this blank
      If Len(Trim(sub1)) > 0 Then
        savej = savej + 1
        theRandomMessage.row(savej) = sub1
        theRandomMessage.used = savej

      End If
      If j > 0 Then
        i = j + Len("<br>")
      End If
    End While
  End Sub

#End Region


  Public Function langXmlToNative(ByVal s As String) As String

    ' this function gets the English version of the language from the SAMI XML langcode
    Dim lang As String = ""

    ' Any code beginning "dvs", in any case, returns here before the table. "en-dvs" does not
    ' start with "dvs", so it reaches its own case.
    If Mid(s, 1, 3) = "dvs" Then
      Return "Audio Narration Triggers"
    End If
    ' Option Compare Text makes these matches case-insensitive. Unlisted codes return an empty
    ' string, and this table covers fewer codes than langXmlToEnglish.
    Select Case s
      Case "en"
        lang = "English"
      Case "eng"
        lang = "English"
      Case "en-dvs"
        lang = "Audio Narration Text"
      Case "es"
        lang = "Español"
      Case "spa"
        lang = "Español"
      Case "fr"
        lang = "Français"
      Case "fra"
        lang = "Français"
      Case "fre"
        lang = "Français"
      Case "zh"
        lang = "漢語"
      Case "zho"
        lang = "漢語"
      Case "chi"
        lang = "漢語"
      Case "ja"
        lang = "日本語"
      Case "jpn"
        lang = "日本語"
      Case "ko"
        lang = "한국어"
      Case "kor"
        lang = "한국어"
      Case "de"
        lang = "Deutsch"
      Case "deu"
        lang = "Deutsch"
      Case "ger"
        lang = "Deutsch"
      Case "it"
        lang = "Italiano"
      Case "ita"
        lang = "Italiano"
      Case "pt"
        lang = "Português"
      Case "por"
        lang = "Português"
      Case "ru"
        lang = "русский язык"
      Case "rus"
        lang = "русский язык"
    End Select

    Return lang
  End Function

  Public Function channelTypeToEnglish(ByVal s As String) As String
    Dim retVal As String = ""
    ' Unrecognised channel types fall back to "CC", the same as "caption".
    Select Case s.ToLower
      Case "caption"
        retVal = "CC"
      Case "description.audio"
        retVal = "AD audio triggers"
      Case "description.text"
        retVal = "AD text STT"

      Case Else
        retVal = "CC"
    End Select
    Return retVal
  End Function

  Public Function langXmlToEnglish(ByVal s As String) As String
    ' Language names in English Theater will always be English,
    ' unless they contain 'strings' not readable by everyone
    Dim lang As String = ""

    If Mid(s, 1, 3) = "dvs" Then
      Return "AD Triggers"
    End If
    ' Unlisted codes return an empty string. Callers that display the result should expect a blank
    ' name.
    Select Case s
      Case "en"
        lang = "English"
      Case "eng"
        lang = "English"
      Case "en-dvs"
        lang = "Audio Narration Text"
      Case "es"
        lang = "Spanish"
      Case "spa"
        lang = "Spanish"
      Case "fr"
        lang = "French"
      Case "fra"
        lang = "French"
      Case "fre"
        lang = "French"
      Case "zh"
        lang = "Chinese"
      Case "zho"
        lang = "Chinese"
      Case "chi"
        lang = "Chinese"
      Case "ja"
        lang = "Japanese"
      Case "jpn"
        lang = "Japanese"
      Case "ko"
        lang = "Korean"
      Case "kor"
        lang = "Korean"
      Case "de"
        lang = "German"
      Case "deu"
        lang = "German"
      Case "ger"
        lang = "German"
      Case "it"
        lang = "Italian"
      Case "ita"
        lang = "Italian"
      Case "pt"
        lang = "Portuguese"
      Case "por"
        lang = "Portuguese"
      Case "ru"
        lang = "Russian"
      Case "rus"
        lang = "Russian"
      Case "he"
        lang = "Hebrew"
      Case "heb"
        lang = "Hebrew"
      Case "yi"
        lang = "Yiddish"
      Case "yid"
        lang = "Yiddish"
      Case "ar"
        lang = "Arabic"
      Case "ara"
        lang = "Arabic"
      Case "az"
        lang = "Azerbaijani"
      Case "aze"
        lang = "Azerbaijani"
      Case "be"
        lang = "Belarusian"
      Case "bel"
        lang = "Belarusian"
    End Select

    Return lang

  End Function



  ' searches for and extracts the caption configuration parameters from the file and returns a code
  Public Function txtFileExtractConfig(ByVal sthefilepath As String, ByRef stype As String _
                                     , ByRef slang As String, ByRef slangname As String _
                                     , ByRef style As CCSTYLETYPE, ByRef sprog As String _
                                     , ByRef sadsrcdir As String, ByRef sadsrc As String _
                                     , ByRef sadpreshowtrigger As String) As Boolean
    Dim sin As String = ""

    Dim sr As System.IO.StreamReader
    Try
      ' The True argument makes the reader detect UTF-8 or UTF-16 from a byte order mark. Without
      ' a mark it falls back to UTF-8.
      sr = New System.IO.StreamReader(sthefilepath, True)
    Catch ex As Exception
      MsgBox("publicVars: txtFileExtractConfig: Unable to open file [" & sthefilepath & "]." + vbCrLf + vbCrLf + "Make sure some other application doesn't have it open.")
      Return False
    End Try


    ' These defaults are set on every call. style, sprog, sadsrcdir, sadsrc and sadpreshowtrigger
    ' are left as the caller passed them unless their key appears.
    slang = "en" ' set the dfault language to en
    slangname = langXmlToEnglish(slang)
    stype = "caption"

    While Not sr.EndOfStream
      sin = sr.ReadLine()
      sin = sin.Trim
      If sin.ToLower.StartsWith("#config") Then
        sin = sin.Replace("#config", "")
        sin = sin.Trim
        sin = sin.Replace("#CONFIG", "")
        sin = sin.Trim
        ' This code obsoletes the current SAMI encoding of language and type for the header.

        ' Takes a format like #config #language=en-us#program=t#stuff=morestuff#
        ' If more than one instance of a word is present, the last one parsed is used.
        Dim headerstrings As String() = sin.Split("#"c)
        Dim keyval As String()
        Dim v As String
        For Each s As String In headerstrings
          If s.Trim.Length <> 0 Then
            keyval = s.Trim.Split("="c)
            If keyval.Length = 1 Then
              ' Do Nothing

            Else
              Dim k As String = keyval(0).Trim
              v = keyval(1).Trim

              Select Case k.ToLower
                Case "language"
                  slang = v
                  slangname = langXmlToEnglish(slang)
                Case "ccstyle"
                  ' A value that contains '=' keeps only the text up to its next '=', because the
                  ' key/value split takes just the first two pieces.
                  style = CInt(etoiCaptionStyle(v))
                Case "program"
                  sprog = v
                Case "type"
                  stype = v

                ' a different case here because it's a directory not just a file
                Case "adsource"
                  sadsrc = v
                Case "adsourcedir"
                  sadsrcdir = v
                  ' guarantee a valid directory name.
                  If sadsrcdir.Length > 0 And _
                     sadsrcdir.EndsWith("\") = False And _
                     sadsrcdir.EndsWith("/") = False Then sadsrcdir = sadsrcdir & "/"
                Case "adpreshowtrigger"
                  sadpreshowtrigger = v
                Case "imagedir"
                  ' This writes the module-wide sImageDir directly, not a ByRef argument, so
                  ' loading a file changes it for the whole program.
                  sImageDir = v.Replace("$PRIVATE", "-priv@te-")
                  ' guarantee a valid directory name.
                  If sImageDir.Length > 0 And _
                     sImageDir.EndsWith("\") = False And _
                     sImageDir.EndsWith("/") = False Then
                    ' Example: "pics" becomes "pics/". A value already ending in '\' or '/' is
                    ' left alone, and an empty value stays empty.
                    sImageDir = sImageDir & "/"
                  End If
                  log("Loading file config line - ImageDir=" & sImageDir)
              End Select

            End If

          End If

        Next


        ' Translate this into the obsolete form.
        If slang = "en-dvs" Then
          stype = "description.text"
        ElseIf slang = "dvs" Then
          stype = "description.audio"
        End If

        ' Only the first #config line in the file is read. The function returns as soon as that
        ' line has been processed, so later #config lines are ignored.
        sr.Close()
        Return True
      End If

    End While

    sr.Close()
    ' This also returns True when no #config line exists. In that case the caller gets language
    ' "en", type "caption", and untouched values for every other ByRef argument.
    Return True ' do everything we did

  End Function ' txtFileExtractConfig


#Region "Special Character handling"

  ' Convert special character from caption file/stream to ccTheater special character
  Public Function etoiMagicChars(ByVal sin As String) As String
    ' Replace is case-sensitive, so only these exact spellings become the music symbol. Example:
    ' "^ la la ^" becomes "♫ la la ♫".
    Return sin.Replace("^", iMusicSub).Replace("<note>", iMusicSub).Replace("<music>", iMusicSub)
  End Function

#End Region


#Region "Formatting attributes"

  Public Function makeFontSizeAttribute(ByVal sFontSize As String, ByVal sPage As String) As String

    Dim retStr As String = ""

    ' Option Compare Text makes "default" match in any letter case. Any other value is returned
    ' verbatim, so it must already be a complete attribute.
    If sFontSize = "default" Then
      retStr = makeFontSizeAttribute2(sPage)
    Else
      retStr = sFontSize
    End If

    Return retStr

  End Function

  Public Function makeFontSizeAttribute2(ByVal sPage As String) As String

    ' This font attribute handler takes default globals to provide a style attribute with the global default value

    Dim retStr As String = ""

    ' Example: mobile size 1.5 with unit "em" gives "font-size:1.5em". Decimal.ToString follows
    ' the current culture's decimal separator. An unrecognised page gives an empty string.
    Select Case sPage
      Case "mobile"
        retStr = retStr + "font-size:" + g_iFontSizeValMobile.ToString + g_sFontSizeUnitMobile
      Case "hybrid"
        retStr = retStr + "font-size:" + g_iFontSizeValHybrid.ToString + g_sFontSizeUnitHybrid
      Case "projector"
        retStr = retStr + "font-size:" + g_iFontSizeValProjector.ToString + g_sFontSizeUnitProjector
    End Select

    Return retStr

  End Function

  Public Function makeBoxAttribute(ByVal sbox As String, ByVal sPage As String) As String

    Dim retStr As String = ""

    If sbox = "default" Then
      retStr = makeBoxAttribute2(sPage)
    Else
      retStr = sbox
    End If

    Return retStr

  End Function

  ''' <summary>
  ''' Example: mobile values 10, 5, 20 and 90, all in "%", give
  ''' "top:10%;left:5%;height:20%;width:90%", with no trailing semicolon. An unrecognised page gives
  ''' an empty string.
  ''' </summary>
  Public Function makeBoxAttribute2(ByVal sPage As String) As String

    Dim retStr As String = ""

    Dim seperator As String = ""
    Select Case sPage
      Case "mobile"
        seperator = ""
        retStr = retStr + "top:" + g_iBoxTopMobile.ToString + g_sBoxTopUnitMobile
        seperator = ";"
        retStr = retStr + seperator + "left:" + g_iBoxLeftMobile.ToString + g_sBoxLeftUnitMobile
        retStr = retStr + seperator + "height:" + g_iBoxHeightMobile.ToString + g_sBoxHeightUnitMobile
        retStr = retStr + seperator + "width:" + g_iBoxWidthMobile.ToString + g_sBoxWidthUnitMobile
      Case "hybrid"
        seperator = ""
        retStr = retStr + "top:" + g_iBoxTopHybrid.ToString + g_sBoxTopUnitHybrid
        seperator = ";"
        retStr = retStr + seperator + "left:" + g_iBoxLeftHybrid.ToString + g_sBoxLeftUnitHybrid
        retStr = retStr + seperator + "height:" + g_iBoxHeightHybrid.ToString + g_sBoxHeightUnitHybrid
        retStr = retStr + seperator + "width:" + g_iBoxWidthHybrid.ToString + g_sBoxWidthUnitHybrid
      Case "projector"
        seperator = ""
        retStr = retStr + "top:" + g_iBoxTopProjector.ToString + g_sBoxTopUnitProjector
        seperator = ";"
        retStr = retStr + seperator + "left:" + g_iBoxLeftProjector.ToString + g_sBoxLeftUnitProjector
        retStr = retStr + seperator + "height:" + g_iBoxHeightProjector.ToString + g_sBoxHeightUnitProjector
        retStr = retStr + seperator + "width:" + g_iBoxWidthProjector.ToString + g_sBoxWidthUnitProjector
    End Select

    Return retStr

  End Function

  Public Function makeColorAttribute(ByVal scolor As String) As String
    Dim retStr As String = ""
    If scolor = "default" Then
      ' ColorTranslator.ToHtml returns a name for known colors, such as "White", and "#RRGGBB"
      ' otherwise, such as "#333333".
      retStr = ColorTranslator.ToHtml(g_fgcolor)
    Else
      retStr = scolor
    End If
    Return retStr
  End Function

  Public Function makeBgColorAttribute(ByVal scolor As String) As String
    Dim retStr As String = ""
    If scolor = "default" Then
      retStr = ColorTranslator.ToHtml(g_bgcolor)
    Else
      retStr = scolor
    End If
    Return retStr
  End Function

  Public Function makeTextAlignAttribute(ByVal salign As String, ByVal theccstyle As Integer) As String
    Dim retStr As String = salign
    ' Only POPON (1) uses the pop defaults. NONE, ROLLUP, PAINTON and BLOCKROLL all take the roll
    ' defaults.
    If theccstyle = CCSTYLETYPE.POPON Then
      ' CCSTYLE_POPON
      If salign = "default" Then
        retStr = textAlignPopDefault
      End If

    Else
      If salign = "default" Then
        retStr = textAlignRollDefault
      End If

    End If
    Return retStr

  End Function

  Public Function makeBlockAlignAttribute(ByVal salign As String, ByVal theccstyle As Integer) As String
    Dim retStr As String = salign
    ' As with text alignment, only POPON (1) selects the pop default, and every other style gets
    ' the roll default.
    If theccstyle = CCSTYLETYPE.POPON Then
      ' CCSTYLE_POPON
      If salign = "default" Then
        retStr = blockAlignPopDefault
      End If

    Else
      If salign = "default" Then
        retStr = blockAlignRollDefault
      End If

    End If
    Return retStr
  End Function


#End Region

#End Region

#End Region

End Module
