Imports ccTheater.PublicVars

Module DataWall

    Const MAXDWROWS As Integer = 5
    Dim Buffer As MemTypeDW
    Public barkerRows(MAXDWROWS) As String
    Public randomRows(MAXDWROWS) As String

    Public Const DEVICEWIDTH As Integer = 32
    Public Const DW_DIM_BURST As String = "û01 û7F/û01   " & "                                " _
                                        & "û01 ! " & "                                " _
                                        & "û01 "" " & "                                " _
                                        & "û01 # " & "                                " _
                                        & "û01 û7F û01"

    '   Initialize buffer array
    '   Set text space as "Used" to 0
    Public Sub initDataWallVars()
        '   Set up arrays
        ReDim Buffer.row(MAXDWROWS)
        '   Initialize buffer char rows to all spaces
        For i As Integer = 1 To MAXDWROWS
            Buffer.row(i) = Space(DEVICEWIDTH)
        Next
        Buffer.used = 0

        '   Initialize the barker and random message arrays
        For i As Integer = 1 To MAXDWROWS
            barkerRows(i) = Space(DEVICEWIDTH)
            randomRows(i) = Space(DEVICEWIDTH)
        Next


        theStartupBarker.row = barkerRows
        theStartupBarker.used = 0

        theRandomMessage.row = randomRows
        theRandomMessage.used = 0

    End Sub

    '   Show startup barker...if it's OK to show
    Public Sub showStartupBarker(bDoIt As Boolean)
        '   Make sure the screen is blank
        DWErase()
        If b_StartupBarker Or bDoIt Then
            Dim captionMsg As String = ""
            For row = 1 To theStartupBarker.used
                '   Collect strings to enter in timecode window for later viewing.
                captionMsg &= obfuscateIt(theStartupBarker.row(row)) & vbCrLf
                '   write strings to dwCardreader
                DWText(Mid(obfuscateIt(theStartupBarker.row(row)), 1, DEVICEWIDTH), row, 1)
            Next
            frmTimecode.UIthisCaption(captionMsg)
        End If
        System.Windows.Forms.Application.DoEvents()
    End Sub


    '   Show random message (HC Advertisement)
    Public Sub showRandomMessage(sIn As String)
        '   Make sure the screen is blank
        DWErase()

        ' Parse the string into 5 x 32 char lines
        parseRandomMessage(sIn)

        Dim captionMsg As String = ""
        For row = 1 To theRandomMessage.used
            '   Collect strings to enter in timecode window for later viewing.
            captionMsg &= obfuscateIt(theRandomMessage.row(row)) & vbCrLf
            '   write strings to dwCardreader
            DWText(obfuscateIt(theRandomMessage.row(row)), row, 1)
        Next
        frmTimecode.UIthisCaption(captionMsg)
        System.Windows.Forms.Application.DoEvents()
    End Sub

    '   Erase entire Data Wall
    Public Sub DWErase()
        If Not bScreenIsBlank Then
            Dim i As Integer
            Dim erasestr As String = Space(DEVICEWIDTH)
            DWDim()
            For i = 1 To MAXDWROWS
                DWText(erasestr, i, 1)
            Next
            DWBright()
            bScreenIsBlank = True
        End If
    End Sub

    '   Reset Data Wall
    Public Sub DWReset()
        g_frmMain.SerialPortSend(PublicVars.fromReadable("û01û20û7FE  û01"))
    End Sub

    '   Caption roll burst
    Public Sub DWRollup()
        g_frmMain.SerialPortSend(fromReadable("û01û20û7fû46û20û20û01"))
    End Sub

    '   Turn off data wall lights
    Public Sub DWDim()
        g_frmMain.SerialPortSend(fromReadable(DW_DIM_BURST))
    End Sub
    '   Turn on data wall lights
    Public Sub DWBright()
        g_frmMain.SerialPortSend(fromReadable("û01û20û7F û01"))
    End Sub

    '   Make whole buffer show
    Public Sub DWCaptionRoll()
    End Sub

    Public Sub DWCaptionPop()

        DWDim()
        DWErase()

        For row = 1 To Buffer.used
            DWText(obfuscateIt(Buffer.row(row)), row, 1)
        Next

        DWBright()
    End Sub

    Private Sub DWTest()
    End Sub

    '   Reverse a string
    '   Used when bReverse is True
    Public Function revString(srcStr As String) As String
        Dim destStr As String = ""
        '   Used to invert strings in various screens in the theater
        For i As Integer = 1 To Len(srcStr)
            destStr = Mid(srcStr, i, 1) & destStr
        Next
        Return destStr
    End Function

    '   Write to data wall, taking into account reverse condition affect horiz placement
    Public Sub DWText(theText As String, r As Integer, c As Integer)
        Dim s As String
        Dim col As Integer
        If PublicVars.bReverse Then
            s = revString(theText)
            col = DEVICEWIDTH - Len(theText) - c + 2
        Else
            s = theText
            col = c
        End If

        '   The music note is an icon for the font.
        s = Replace(s, PublicVars.iMusicSub, Chr(127), , , CompareMethod.Text)

        g_frmMain.SerialPortSend(fromReadable("û01û20" & Chr(32 + r - 1) & Chr(32 + col - 1) & s & "û01"))

        bScreenIsBlank = False
    End Sub

End Module
