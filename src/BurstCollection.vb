Option Compare Text

Imports System.Text.RegularExpressions

''' <summary>
''' Option Compare Text makes =, &lt;, &gt; and InStr in this file ignore case. String.Contains and
''' String.Replace still compare case-sensitively.
''' </summary>
Public Class BurstCollection
    Private myBurst As Burst

    ''' <summary>
    ''' These are label character codes. determineLabelTypes picks either the IBM set or the ANSI
    ''' set for each file, and the TAG_ fields below hold the chosen set.
    ''' </summary>
    Private Const LABEL_BEGIN_IBM = 248
    Private Const LABEL_TIME_IBM = 249
    Private Const LABEL_DATA_IBM = 250
    Private Const LABEL_BYTE_IBM = 251
    Private Const LABEL_MACRO_IBM = 252
    Private Const LABEL_BEGIN_ANSI = 182
    Private Const LABEL_TIME_ANSI = 183
    Private Const LABEL_DATA_ANSI = 184
    Private Const LABEL_BYTE_ANSI = 185
    Private Const LABEL_MACRO_ANSI = 186

    Private TAG_TIME As Integer
    Private TAG_BURST As Integer
    Private TAG_BEGIN As Integer

    Private FileDialog As System.Windows.Forms.CommonDialog

    Private m_Bursts As Collection

    Private m_FilePath As String '= fullpath
    Private m_ChannelType As String
    Private m_sLangXml As String        '"en"
    Private m_sMessages As String       'file header info
    Private m_FirstTime As String
    Private m_LastTime As String
    Private m_sTitle As String = ""

    Public m_iCurBurst As Integer
    Private m_iJustFound As Integer
    Private m_iFPS As Integer
    Private m_nullBurst As New Burst        'have a ready-to-use bogus burst to return


    Private m_bAudioTriggers As Boolean = False
    Private m_ADpreshowTrigger As String = ""

    Public Sub New()
        m_Bursts = New Collection
        m_iCurBurst = 0
        m_sLangXml = "en"
        m_ChannelType = "caption"
        m_iFPS = 30
        m_FirstTime = "00:00:00:00"
        m_LastTime = "00:00:00:00"
        TAG_BEGIN = LABEL_BEGIN_IBM
        TAG_TIME = LABEL_TIME_IBM
        TAG_BURST = LABEL_DATA_IBM
    End Sub

    Public ReadOnly Property AreAudioTriggers As Boolean
        Get
            Return m_bAudioTriggers  'dvsXX or decXX where XX is the 2-digit language, like da, ja, en, etc..
        End Get
    End Property


    Public ReadOnly Property FirstTime As String
        Get
            Return m_FirstTime
        End Get
    End Property
    Public ReadOnly Property LastTime As String
        Get
            Return m_LastTime
        End Get
    End Property

    Public ReadOnly Property Messages As String
        Get
            Return m_sMessages
        End Get
    End Property
    Public Property Title As String
        Get
            Return m_sTitle
        End Get
        Set(value As String)
            m_sTitle = value
        End Set
    End Property
    Public Property ChannelType As String
        Get
            Return m_ChannelType
        End Get
        Set
            m_ChannelType = value
        End Set
    End Property
    Public Property ADpreshowTrigger As String
        Get
            Return m_ADpreshowTrigger
        End Get
        Set(value As String)
            m_ADpreshowTrigger = value
        End Set
    End Property
    Public Property Language As String
        Get
            ' The getter returns a display string such as the code, the native name and the
            ' English name. The setter stores only the raw code, so reading this back does not
            ' give what was written.
            Return m_sLangXml & " " & langXmlToNative(m_sLangXml) & " (" & langXmlToEnglish(m_sLangXml) & ")"
        End Get
        Set
            m_sLangXml = value
        End Set
    End Property
    Public Property LanguageXml As String
        Get
            Return m_sLangXml
        End Get
        Set
            m_sLangXml = value
        End Set
    End Property
    Public ReadOnly Property FPS As Integer
        Get
            Return m_iFPS
        End Get
    End Property

    Public ReadOnly Property Bursts() As Collection
        Get
            Bursts = m_Bursts
        End Get
    End Property
    ''' <summary>
    ''' Collection indexes are 1-based. This is only valid after a load has set m_iCurBurst to 1 or
    ''' higher.
    ''' </summary>
    Public ReadOnly Property CurrentBurst() As Burst
        Get
            Return m_Bursts.Item(m_iCurBurst)
        End Get
    End Property

    'Collection methods:
    'A-dd
    'C-ount()
    'C-lear
    'I-tem(index)
    'R-emove(index)

    Public Sub Add(ByVal bur As Burst, Optional ByVal key As Object = Nothing)
        ' Keys must be unique within a Collection. Adding a duplicate key throws.
        If IsNothing(key) Then
            m_Bursts.Add(bur)
        Else
            m_Bursts.Add(bur, CStr(key))
        End If

    End Sub
    Public Sub Remove(ByVal Index As Object)
        m_Bursts.Remove(Index)
    End Sub
    Public Function Count() As Long
        Count = m_Bursts.Count
    End Function
    Public Sub Clear()
        ' This replaces the collection rather than emptying it. A reference obtained earlier
        ' through Bursts keeps pointing at the old contents.
        m_Bursts = New Collection
    End Sub
    Public Function Item(Index As Object) As Burst
        Item = CType(m_Bursts.Item(Index), Burst)
    End Function

    ''' <summary>
    ''' Scans for the BeginHeaders marker in either label set and selects the matching TAG_ codes.
    ''' It returns False, after a message box, when neither marker is found. The IBM set stays
    ''' selected by default.
    ''' </summary>
    Private Function determineLabelTypes(ByVal theFile As String, ByVal someEnc As System.Text.Encoding) As Boolean
        Dim res As Boolean = True
        TAG_BEGIN = LABEL_BEGIN_IBM
        TAG_TIME = LABEL_TIME_IBM
        TAG_BURST = LABEL_DATA_IBM

        Dim objReader As IO.StreamReader = Nothing
        Try
            Dim sLine As String
            objReader = New IO.StreamReader(theFile, someEnc)
            Do While Not objReader.EndOfStream
                sLine = objReader.ReadLine
                If InStr(1, LCase(LTrim(RTrim(sLine))), LCase("øBeginHeaders")) > 0 Then
                    TAG_BEGIN = LABEL_BEGIN_IBM
                    TAG_TIME = LABEL_TIME_IBM
                    TAG_BURST = LABEL_DATA_IBM
                    objReader.Close()
                    Return True
                ElseIf InStr(1, LCase(LTrim(RTrim(sLine))), LCase("¶BeginHeaders")) > 0 Then
                    TAG_BEGIN = LABEL_BEGIN_ANSI
                    TAG_TIME = LABEL_TIME_ANSI
                    TAG_BURST = LABEL_DATA_ANSI
                    objReader.Close()
                    Return True
                End If
            Loop
            objReader.Close()
            MsgBox("BurstCollection: determineLabelTypes, bad return 1")
            Return False
        Catch ex As Exception
            If objReader IsNot Nothing Then objReader.Close()
            Return False
        End Try

    End Function


    ' we save exactly the same data structures to the files that were found in the file
    '  and reproduce them faithfully. We don't reorganize the time ordering....

    Public Function LoadFromFileTDS(ByVal theFile As String, ByVal someEnc As System.Text.Encoding) As Boolean
        Dim bRetVal As Boolean = True
        Dim ent As String
        Dim sEvent As String = ""
        Dim sTime As String = ""
        Dim bFirstOne As Boolean
        Dim iCountLines As Integer
        Dim bFoundTheHeader As Boolean
        Dim bStartData As Boolean
        Dim bInData As Boolean
        Dim bSelector As Integer
        Dim sLhs As String = ""
        Dim sRhs As String = ""
        Dim posC As Integer

        If Not determineLabelTypes(theFile, someEnc) Then
            bRetVal = False
        Else

            Clear()
            bFirstOne = True
            m_FilePath = theFile

            Dim objReader As IO.StreamReader = Nothing
            Try

                objReader = New IO.StreamReader(theFile, someEnc)
                bFoundTheHeader = False
                m_sMessages = ""
                bStartData = False

                Do While Not objReader.EndOfStream
                    ent = objReader.ReadLine
                    ' In the header pass, any line containing a semicolon is discarded before any
                    ' marker test.
                    If InStr(1, LCase(LTrim(ent)), ";") > 0 Then                ' reject
                        ent = ""
                    ElseIf InStr(1, LCase(ent), LCase(Chr(TAG_BEGIN) & "BeginMessages")) > 0 Or _
                        InStr(1, LCase(ent), LCase(Chr(TAG_BEGIN) & "BeginComments")) > 0 Then
                        bFoundTheHeader = True
                        bStartData = False
                    ElseIf InStr(1, LCase(ent), LCase(Chr(TAG_BEGIN) & "BeginHeaders")) > 0 Then
                        bStartData = True
                        bFoundTheHeader = False
                    ElseIf InStr(1, LCase(ent), LCase(Chr(TAG_BEGIN))) > 0 Then  'ANY line starting with non alphabetic
                        bFoundTheHeader = False
                        bStartData = False
                    Else
                        If bFoundTheHeader Then
                            If Len(LTrim(RTrim(ent))) > 0 Then
                                m_sMessages = m_sMessages & ent & vbCrLf
                            End If
                        End If
                        If bStartData Then      ' we found the flag
                            ' The line is split at the first "=" only, so a value may itself
                            ' contain "=".
                            posC = InStr(ent, "=")               ' break into "lhs = rhs"
                            If posC > 0 Then
                                sLhs = LTrim(RTrim(Mid(ent, 1, posC - 1)))
                                sRhs = LTrim(RTrim(Mid(ent, posC + 1)))

                            End If

                            If LCase(sLhs) = LCase("Title") Then
                                m_sTitle = sRhs
                            ElseIf LCase(sLhs) = LCase("RawStm") Then
                                g_inputFileType = fileType.TDS_RWC_RAW
                            ElseIf LCase(sLhs) = LCase("MoPix21TestCaptions") Then
                                If LCase(sRhs) = "yes" Then
                                    g_inputFileType = fileType.TDS_TEST_CAPTIONS
                                End If
                            ElseIf LCase(sLhs) = LCase("FramesPerSecond") Then
                                ' Val gives 0 for a non-numeric value, so m_iFPS becomes 0 in that
                                ' case.
                                m_iFPS = CInt(Val(sRhs))
                            ElseIf LCase(sLhs) = LCase("SyncNeeded") Then
                                ' Any value other than "no" turns the flag on.
                                If LCase(sRhs) = "no" Then
                                    g_bSyncNeeded = False
                                Else
                                    g_bSyncNeeded = True
                                End If
                            ElseIf LCase(sLhs) = LCase("L21F1Stm") Then
                                g_inputFileType = fileType.TDS_LINE_21
                            ElseIf LCase(sLhs) = LCase("L21F1APD") Then
                                If LCase(sRhs) = "no" Then
                                    g_bAutoPairDoubling = False
                                Else
                                    g_bAutoPairDoubling = True
                                End If
                            ElseIf LCase(sRhs) = LCase("SyncNeeded=") Then
                                If LCase(sRhs) = "no" Then
                                    g_inputFileType = fileType.TDS_TEST_CAPTIONS    'currently legal, not new
                                End If
                            End If
                        End If
                    End If

                Loop
                objReader.Close()
                ' done reading the header junk.....

                If g_inputFileType = fileType.TDS_LINE_21 Or g_inputFileType = fileType.TDS_RWC_RAW Then
                    objReader = New IO.StreamReader(theFile, someEnc)       ' >>> reset to the beginning
                    Do While Not objReader.EndOfStream
                        ent = objReader.ReadLine
                        If Len(ent) > 0 Then
                            ' A line counts as a time line or a data line only when its first
                            ' character equals the label code chosen by determineLabelTypes.
                            If Asc(Mid(ent, 1, 1)) = TAG_TIME Then
                                sEvent = Mid(ent, 2)
                                ' Eight packed digits become a timecode. Example: "01020304"
                                ' becomes "01:02:03:04".
                                sEvent = Mid(sEvent, 1, 2) & ":" & Mid(sEvent, 3, 2) & ":" & Mid(sEvent, 5, 2) & ":" & Mid(sEvent, 7, 2)
                                If bFirstOne Then
                                    m_FirstTime = sEvent
                                    bFirstOne = False
                                End If
                                myBurst = New Burst          ' insert caption data triplet into the collection....            
                                myBurst.sTC = sEvent

                            ElseIf Asc(Mid(ent, 1, 1)) = TAG_BURST Then
                                ' The data starts at the third character, skipping the label and
                                ' the character after it.
                                myBurst.sBurst = Mid(ent, 3)
                                myBurst.burstHtml = "burst at [" & sEvent & "]"
                                ' The key is the timecode, so two blocks with the same time throw.
                                ' The outer Catch then makes the load return False.
                                Me.Add(myBurst, sEvent)

                            End If
                        End If
                    Loop
                    m_LastTime = sEvent

                    ' The 24:00:00:00 trailer acts as an end marker. NextBurst stops on it, and
                    ' FindPending excludes it from its range check.
                    myBurst = New Burst         ' add a trailer burst with no data
                    myBurst.sBurst = ""
                    myBurst.sTC = "24:00:00:00"
                    Me.Add(myBurst, "24:00:00:00")
                    objReader.Close()

                    m_iCurBurst = 1         'start at first burst
                    myBurst = Me.Bursts(m_iCurBurst)

                ElseIf g_inputFileType = fileType.TDS_TEST_CAPTIONS Then

                    'added 2017-03-31, need to support writing, reading , and processing: msg is a *line* which starts with ":nn:nn:nn;nn "
                    bFirstOne = True
                    iCountLines = 0
                    objReader = New IO.StreamReader(theFile, someEnc)       ' >>> reset to the beginning
                    Do While Not objReader.EndOfStream
                        ent = objReader.ReadLine
                        ' Nothing is collected until the BeginData marker has been seen. bInData
                        ' starts False by default.
                        If bInData Then
                            If Len(ent) > 0 Then
                                If Asc(Mid(ent, 1, 1)) = TAG_TIME Then
                                    ' A block is only finished when the next time line arrives.
                                    ' The block still open at end of file is added after the loop.
                                    If Not bFirstOne Then       '@ TIME LINE, we can set values into msg for the stuff we already got, if not the first time...
                                        myBurst.burstHtml = sTime
                                        Add(myBurst, sEvent)    ' put the previous one;
                                    End If
                                    ' land here only one time , always on a Time Header line
                                    sEvent = LTrim(RTrim(Mid(ent, 2)))
                                    If bFirstOne Then
                                        m_FirstTime = sEvent
                                        bFirstOne = False
                                    End If
                                    myBurst = New Burst          ' insert caption data triplet into the collection....            
                                    myBurst.sTC = sEvent        ' don't know the 1st msg yet
                                    iCountLines = 0
                                    sTime = ""

                                Else        ' @ DATA LINE..!  w/o flag / time on it - just anything but a flaged TagTime label line
                                    ' use Rtrim anything but don't Ltrim
                                    iCountLines = iCountLines + 1
                                    myBurst.clines.Add(RTrim(ent))
                                    If iCountLines = 1 Then
                                        sTime = RTrim(ent)
                                    Else
                                        sTime = sTime & "<br />" & RTrim(ent)
                                    End If
                                End If
                            End If


                        Else    ' loop control logic
                            If InStr(1, LCase(ent), LCase(Chr(TAG_BEGIN) & "BeginData")) > 0 Then
                                bInData = True
                            End If
                        End If
                    Loop        ' end of .. While(note: not EndOfStream)
                    m_LastTime = sEvent

                    ' The last block always gets at least one line, even if it is an empty one.
                    If myBurst.clines.Count = 0 Then myBurst.clines.Add("")
                    myBurst.burstHtml = sTime
                    Me.Add(myBurst, sEvent)     ' last one..    ' should have F Time already known....

                    myBurst = New Burst         ' add a trailer burst with no data
                    myBurst.sBurst = ""
                    myBurst.sTC = "24:00:00:00"
                    Me.Add(myBurst, "24:00:00:00")
                    objReader.Close()
                    m_iCurBurst = 1         'start at first burst
                    myBurst = Me.Bursts(m_iCurBurst)

                Else

                    bRetVal = False
                End If

            Catch ex As Exception
                If objReader IsNot Nothing Then objReader.Close()
                bRetVal = False
            End Try
        End If
        Return bRetVal
    End Function

    'return all offsets as Integer values - deal with the decimal in upper layers...
    Public Function loadFromTT(ByVal sFilename As String, Optional anOffset As FileOffsetClass = Nothing) As Boolean

        Dim myXmlString As String = ""
        Dim myXmlString2 As String = ""
        Dim sFullPath, sResName, sBaseName, sExt, sPath As String
        ' The first block is compared against 24:00:00:00. The hour wrap in SubtractTC makes that
        ' difference equal the block's own begin time.
        Dim sSaveFrom As String = "24:00:00:00"
        Dim sSaveTo As String
        ' This is pre-sized to 11 characters, because SubtractTC writes into it in place rather
        ' than assigning a new string.
        Dim sLastButOne As String = "00:00:00:00"

        sFullPath = IO.Path.GetFullPath(sFilename)
        sResName = IO.Path.GetFileName(sFilename)
        sBaseName = IO.Path.GetFileNameWithoutExtension(sFilename)
        sExt = IO.Path.GetExtension(sFilename)
        sPath = IO.Path.GetDirectoryName(sFilename)

        If Not IO.File.Exists(sFilename) Then
            Return False
        End If

        Me.Clear()
        m_FilePath = sFullPath

        ' The second argument asks StreamReader to detect the encoding from a byte order mark.
        ' loadFromDfxp instead always reads as encUtf8.
        Dim objReader As New IO.StreamReader(sFullPath, True)
        myXmlString = objReader.ReadToEnd
        objReader.Close()

        Dim xmlDoc As New Xml.XmlDocument
        Dim xmlMinidoc As New Xml.XmlDocument
        xmlDoc.LoadXml(myXmlString)
        Dim xmlNodeList As Xml.XmlNodeList 'morph to return value later
        Dim xmlPnode, xmlChildNode, xmlCC As Xml.XmlNode
        Dim sCCFromChild As String
        Dim sTimeFromChild As String
        Dim sDurationFromChild As String
        Dim sFr As String

        Dim sLangInDoc As String = ""


        xmlNodeList = xmlDoc.DocumentElement.SelectNodes("//*[local-name()='tt']")
        ' Only the first tt element's xml:lang is read. If that attribute is missing, GetNamedItem
        ' returns Nothing and .Value throws; nothing in this method catches it.
        Dim sLangXmlInDoc As String = xmlNodeList.Item(0).Attributes.GetNamedItem("xml:lang").Value
        sLangInDoc = langXmlToNative(sLangXmlInDoc)
        m_sLangXml = sLangXmlInDoc

        ' is it a close caption (probably a Description) or dvs - an Audio Text file? work that decision out now
        If Mid(sLangXmlInDoc, 1, 3) = "dvs" Then
            Me.m_bAudioTriggers = True
        End If

        xmlNodeList = xmlDoc.DocumentElement.SelectNodes("//*[local-name()='p']")

        For Each xmlParentNode As Xml.XmlNode In xmlNodeList

            myBurst = New Burst

            ' Every <p> must carry both begin and end attributes. If either is missing, .Value
            ' throws.
            sTimeFromChild = xmlParentNode.Attributes.GetNamedItem("begin").Value

            ' The begin time arrives as "HH:MM:SS" plus a fractional second. The fraction is
            ' converted to a frame count at g_nFileFPS. Example at 24 fps: "00:01:02.500" gives
            ' 0.5 * 24 = 12, so the result is "00:01:02:12". A begin with no fraction gives
            ' Val("") = 0, which becomes ":00".
            Dim sBef As String = Mid(sTimeFromChild, 1, 8)
            Dim sAft As String = Mid(sTimeFromChild, 9)
            sAft = Format$(Math.Round(Val(sAft) * g_nFileFPS), ":00")
            sTimeFromChild = sBef & sAft

            If Not anOffset Is Nothing Then
                If anOffset.isOffset Then
                    If anOffset.type = offsetType.LATER Then
                        AddTC(sTimeFromChild, sTimeFromChild, anOffset.offset)
                    Else
                        SubtractTC(sTimeFromChild, sTimeFromChild, anOffset.offset)
                    End If
                End If
            End If
            myBurst.sTC = sTimeFromChild


            sDurationFromChild = xmlParentNode.Attributes.GetNamedItem("end").Value

            sBef = Mid(sDurationFromChild, 1, 8)
            sAft = Mid(sDurationFromChild, 9)
            sAft = Format$(Math.Round(Val(sAft) * g_nFileFPS), ":00")
            sDurationFromChild = sBef & sAft
            If Not anOffset Is Nothing Then
                If anOffset.isOffset Then
                    If anOffset.type = offsetType.LATER Then
                        AddTC(sDurationFromChild, sDurationFromChild, anOffset.offset)
                    Else
                        SubtractTC(sDurationFromChild, sDurationFromChild, anOffset.offset)
                    End If
                End If
            End If

            myBurst.sOutTC = sDurationFromChild
            myXmlString = ""
            myXmlString2 = ""

            xmlChildNode = xmlParentNode.FirstChild()
            Do While Not IsNothing(xmlChildNode)

                Select Case xmlChildNode.LocalName

                    ' The HTML form keeps italic spans, keeps its text escaped ("&amp;") and turns
                    ' <br> into "<br />". The plain form drops all styling, unescapes the text and
                    ' turns <br> into CrLf.
                    Case "#text"
                        myXmlString = myXmlString & Security.SecurityElement.Escape(xmlChildNode.InnerText)
                        myXmlString2 = myXmlString2 & xmlChildNode.InnerText
                    Case "span"
                        Dim xmlSpanAttrib As Xml.XmlNode = xmlChildNode.Attributes.GetNamedItem("tts:fontStyle")
                        If Not IsNothing(xmlSpanAttrib) Then
                            If xmlSpanAttrib.Value = "italic" Then
                                myXmlString = myXmlString & "<span style=""font-style:italic; "">" & Security.SecurityElement.Escape(xmlChildNode.InnerText) & "</span>"
                                myXmlString2 = myXmlString2 & xmlChildNode.InnerText
                            Else
                                myXmlString = myXmlString & Security.SecurityElement.Escape(xmlChildNode.InnerText)
                                myXmlString2 = myXmlString2 & xmlChildNode.InnerText
                            End If

                        Else
                            myXmlString = myXmlString & Security.SecurityElement.Escape(xmlChildNode.InnerText)
                            myXmlString2 = myXmlString2 & xmlChildNode.InnerText
                        End If
                    Case "br"
                        myXmlString = myXmlString & "<br />"
                        myXmlString2 = myXmlString2 & vbCrLf
                End Select
                xmlChildNode = xmlChildNode.NextSibling()
            Loop    'xmlChildNode


            If sLangInDoc.Length = 0 Then
                myBurst.burstHtml = myXmlString
                myBurst.burstPlainText = myXmlString2
            Else
                myBurst.burstHtml = myXmlString
                myBurst.burstPlainText = myXmlString2
            End If

            ' test for less than 3 frames duration and skip it if so ------
            SubtractTC(sLastButOne, sTimeFromChild, sSaveFrom)
            If sLastButOne <= "00:00:00:03" And Me.Count > 0 Then        ' less than 3 frames - look back at it all critically
                ' When the gap is three frames or less, the blank clearing block added for the
                ' previous end is removed, so the two captions run back to back. A first caption
                ' has no such block before it.
                Me.Remove(CInt(Me.Count))
            End If
            Me.Add(myBurst)
            myBurst = New Burst
            myBurst.burstHtml = "<br />"
            myBurst.sTC = sDurationFromChild
            ' Each <p> adds two keyless entries: the caption at its begin time, and a "<br />"
            ' block at its end time that clears the display.
            Me.Add(myBurst)
            sSaveFrom = sDurationFromChild
        Next        ' One element of children of type <p>   = Caption Block

        Return True

    End Function


    'return all offsets as Integer values - deal with the decimal in upper layers...
    Public Function loadFromDfxp(ByVal sFilename As String, Optional anOffset As FileOffsetClass = Nothing) As Boolean

        Dim myXmlString As String = ""
        Dim sFullPath, sResName, sBaseName, sExt, sPath As String

        sFullPath = IO.Path.GetFullPath(sFilename)
        sResName = IO.Path.GetFileName(sFilename)
        sBaseName = IO.Path.GetFileNameWithoutExtension(sFilename)
        sExt = IO.Path.GetExtension(sFilename)
        sPath = IO.Path.GetDirectoryName(sFilename)

        If Not IO.File.Exists(sFilename) Then
            Return False
        End If

        Me.Clear()
        m_FilePath = sFullPath

        Dim objReader As New IO.StreamReader(sFullPath, encUtf8)
        myXmlString = objReader.ReadToEnd
        objReader.Close()

        Dim xmlDoc As New Xml.XmlDocument
        Dim xmlMinidoc As New Xml.XmlDocument
        xmlDoc.LoadXml(myXmlString)
        Dim xmlNodeList As Xml.XmlNodeList 'morph to return value later
        Dim xmlPnode, xmlChildNode, xmlCC As Xml.XmlNode
        Dim sCCFromChild As String
        Dim sTimeFromChild As String
        Dim sDurationFromChild As String
        Dim sFr As String

        Dim sLangInDoc As String = ""


        xmlNodeList = xmlDoc.DocumentElement.SelectNodes("//*[local-name()='tt']")
        Dim sLangXmlInDoc As String = xmlNodeList.Item(0).Attributes.GetNamedItem("xml:lang").Value
        sLangInDoc = langXmlToNative(sLangXmlInDoc)

        ' is it a close caption (probably a Description) or dvs - an Audio Text file? work that decision out now
        If Mid(sLangXmlInDoc, 1, 3) = "dvs" Then
            Me.m_bAudioTriggers = True
        End If

        xmlNodeList = xmlDoc.DocumentElement.SelectNodes("//*[local-name()='p']")

        For Each xmlParentNode As Xml.XmlNode In xmlNodeList

            myBurst = New Burst

            sTimeFromChild = xmlParentNode.Attributes.GetNamedItem("begin").Value

            Dim sBef As String = Mid(sTimeFromChild, 1, 8)
            Dim sAft As String = Mid(sTimeFromChild, 9)
            ' The fraction is scaled at g_nFileFPS, as loadFromTT does.
            sAft = Format$(Math.Round(Val(sAft) * g_nFileFPS), ":00")
            sTimeFromChild = sBef & sAft

            If Not anOffset Is Nothing AndAlso anOffset.isOffset Then
                If anOffset.type = offsetType.LATER Then
                    AddTC(sTimeFromChild, sTimeFromChild, anOffset.offset)
                Else
                    SubtractTC(sTimeFromChild, sTimeFromChild, anOffset.offset)
                End If
            End If
            myBurst.sTC = sTimeFromChild


            sDurationFromChild = xmlParentNode.Attributes.GetNamedItem("end").Value

            sBef = Mid(sDurationFromChild, 1, 8)
            sAft = Mid(sDurationFromChild, 9)
            sAft = Format$(Math.Round(Val(sAft) * g_nFileFPS), ":00")
            sDurationFromChild = sBef & sAft
            If Not anOffset Is Nothing AndAlso anOffset.isOffset Then
                If anOffset.type = offsetType.LATER Then
                    AddTC(sDurationFromChild, sDurationFromChild, anOffset.offset)
                Else
                    SubtractTC(sDurationFromChild, sDurationFromChild, anOffset.offset)
                End If
            End If

            myBurst.sOutTC = sDurationFromChild
            myXmlString = ""

            xmlChildNode = xmlParentNode.FirstChild()
            Do While Not IsNothing(xmlChildNode)

                Select Case xmlChildNode.LocalName

                    Case "#text"
                        myXmlString = myXmlString & xmlChildNode.InnerText
                    Case "span"
                        Dim xmlSpanAttrib As Xml.XmlNode = xmlChildNode.Attributes.GetNamedItem("tts:fontStyle")
                        If Not IsNothing(xmlSpanAttrib) Then
                            If xmlSpanAttrib.Value = "italic" Then
                                myXmlString = myXmlString & "<span style=""font-style:italic; "">" & xmlChildNode.InnerText & "</span>"
                            Else
                                myXmlString = myXmlString & xmlChildNode.InnerText
                            End If

                        Else
                            myXmlString = myXmlString & xmlChildNode.InnerText
                        End If
                    Case "br"
                        myXmlString = myXmlString & "<br />"
                End Select
                xmlChildNode = xmlChildNode.NextSibling()
            Loop    'xmlChildNode


            If sLangInDoc.Length = 0 Then
                myBurst.burstHtml = myXmlString
            Else
                myBurst.burstHtml = myXmlString
            End If
            Me.Add(myBurst)
            myBurst = New Burst
            myBurst.burstHtml = "<br />"
            myBurst.sTC = sDurationFromChild
            Me.Add(myBurst)

        Next        ' One element of children of type <p>   = Caption Block

        Return True

    End Function


    ''' <summary>
    ''' Reads an annotated script. Blank lines separate blocks, "#" lines carry commands, and ";"
    ''' lines are comments attached to the next block. Every other line is caption text. Blocks are
    ''' keyed "0001", "0002" and so on, in order.
    ''' </summary>
    Public Function loadFromFilePlainTextBlankLine(ByVal theFile As String, ByVal someEnc As System.Text.Encoding) As Boolean

        Dim bRetVal As Boolean = True
        Dim ent As String
        Dim sEvent As String = ""
        Dim sText As String = ""
        Dim sTime As String = ""
        Dim iCounter As Integer = 0
        Dim numOfLines As Integer = 0
        Dim iCountLines As Integer = 0
        Dim bStartData As Boolean
        Dim objReader As IO.StreamReader
        Dim bSomeData As Boolean
        Dim sLhs As String = ""
        Dim sRhs As String = ""
        Dim posC As Integer
        Dim iFields As Integer = 3                       ' "lhs rhs" pairs or header lines with comments    
        Dim aMyBurst As Burst = Nothing
        Dim iTotalCounter As Integer = -3
        Dim bHaveResentLine As Boolean = False
        Dim sSaveLine As String = ""

        Dim bPopOnStyle As Boolean = False
        Dim captionStyleCur As PublicVars.CCSTYLETYPE = PublicVars.captionStyleDefault

        Dim sCurChannelType As String = ""
        Dim sCurLanguageXml As String = ""
        Dim sCurLanguageNative As String = ""
        Dim sCurTitle As String = ""
        Dim adTrigger As String = ""
        Dim adText As String = ""
        Dim sCCType As String = ""
        Dim sCCLang As String = ""

        Dim sHtmlLine As String = ""
        Dim sHtml As String = ""
        Dim bLineIsContinued As Boolean = False

        Dim sAdtext As String = ""
        Dim sTrigger As String = ""
        Dim bIsContinued As Boolean = False
        Dim bIsBackToBack As Boolean = False
        Dim bBoxOff As Boolean = False
        Dim boxTLHW As String = boxGeometryDefault
        Dim color As String = colorDefault
        Dim bgcolor As String = bgcolorDefault
        Dim textAlign As String = "default"
        Dim burstTextAlign As String = "default"
        Dim blockAlign As String = "default"
        Dim bgImage As String = ""
        Dim bMusicWrap As Boolean = False
        Dim fontSize As String = "default"
        Dim lineColor As String = colorDefault
        Dim bIsPreformatted As Boolean = False


        ' the image folder is shared program-wide; start each file without one
        sImageDir = ""
        Dim bIsPreshow As Boolean = False
        Dim bIsEndofpreshow As Boolean = False

        Dim cccomments As New Collection

        Dim regexColor As New Regex("(?<header>^(.*))(?<fulltag>(?<tag>(#color)[s]?[\s]?[=]+[\s]?)(?<color>#?[A-Za-z0-9]*)[\s]?)(?<footer>[\s]+.*)")
        Dim regexBgColor As New Regex("(?<header>^(.*))(?<fulltag>(?<tag>(#bgcolor)[s]?[\s]?[=]+[\s]?)(?<color>#?[A-Za-z0-9]*)[\s]?)(?<footer>[\s]+.*)")
        Dim regexSize As New Regex("(?<header>^(.*))(?<fulltag>(?<tag>(#size)[s]?[\s]?[=]+[\s]?)(?<size>[A-Za-z0-9\.]*)[\s]?)(?<footer>[\s]+.*)")

        ' The configuration is read in its own pass before this loop. That is why "#config" lines
        ' are skipped below.
        txtFileExtractConfig(theFile, sCurChannelType, sCurLanguageXml, sCurLanguageNative, captionStyleCur, sCCType, sCCLang, adText, adTrigger)
        Me.ChannelType = sCurChannelType
        PublicVars.sChannelType = sCurChannelType
        PublicVars.fileCaptionStyle = captionStyleCur
        Me.ADpreshowTrigger = adTrigger
        Me.Title = sCCType
        Me.Language = sCurLanguageXml

        bRetVal = True

        Clear()


        '  introducing the Blank Line as a delimiter
        ' while ((not end of file) and (not very very much logic..)
        ' 1) skip the very very complex '#' Commands
        ' 2) add all lines of text to a Burst
        ' 3) if found a blank line (beyond trimming the whitespace off either end....
        '      this is a stop income command; save this Burst and start a new one
        myBurst = Nothing

        ' has file been provided?  if not, make a burst w/dummy data or Not..
        If theFile = "" Then
            myBurst = New Burst
            Me.Add(myBurst)
            Return bRetVal
        End If


        Try

            objReader = New IO.StreamReader(theFile, someEnc)
        Catch
            MsgBox("BurstCollection: LoadFromPlainTextBlankLine: Unable to open file [" & theFile & "]." & vbCrLf & vbCrLf & "It may be open in another application.")
            Return False
        End Try

        Do While Not objReader.EndOfStream
            ent = objReader.ReadLine()

            ' process the lines, which have *3* classifications:

            ' blank line - delimeter - on to the next burst (comment or music wrapping or bg file or block align or lang diff...)
            ' "#" at the start of line - intermed file "hdr info", overriding text, background, language, music wrap, ... 
            ' otherwise - all other lines, directly into the latest burst with no processing needed

            If InStr(ent.ToLower(), "#config") > 0 Then
                'nothing to do - its already been taken care of in advance.
            ElseIf ent.Trim().Contains("#adtext=") Then                'catches both '#text=' and '#else #inline #then #text=' syntaxes.

                ' Everything after "#adtext=" becomes the text, including any later "#" words. The
                ' Contains test matches case exactly.
                sAdtext = Mid(ent, InStr(ent, "#adtext=", CompareMethod.Text) + "#adtext=".Length)
            Else
                If (Mid(ent.Trim(), 1, 1) = "#") Then           'p.s. forget about semicolons forever - dont want to get fancy and forget
                    Dim sSample As String = ""
                    Dim sNew As String = ""
                    Dim sResult As String = ""

                    ' The trailing space is needed because the regex footer group requires at
                    ' least one whitespace character.
                    sSample = ent.Trim() & " "          ' need a delimiting white char at the end of my string

                    'this regex writes the inline syntax " #inline #colors= #fkg <tab> " style to the " #color= " notation so all the logic below works just fine.
                    sNew = ""

                    If (sSample.Contains("#color")) Then
                        Dim str As Match = regexColor.Match(sSample)
                        ' The "#" in a color value becomes "0x" so that the Split on "#" below
                        ' does not cut the value apart. The "color" and "bgcolor" cases turn it
                        ' back into "#".
                        sNew = str.Groups("header").ToString() + " #color=" + str.Groups("color").ToString().Replace("#", "0x") + " " + str.Groups("footer").ToString()
                        ent = sNew
                    End If

                    sSample = ent.Trim() & " "          ' need a delimiting white char at the end of my string
                    sNew = ""

                    If (sSample.Contains("#bgcolor")) Then
                        Dim str As Match = regexBgColor.Match(sSample)
                        sNew = str.Groups("header").ToString() + " #bgcolor=" + str.Groups("color").ToString().Replace("#", "0x") + " " + str.Groups("footer").ToString()
                        ent = sNew
                    End If

                    ' A command line may hold several commands, each starting with "#". Commands
                    ' are applied left to right, so a later command wins.
                    Dim s2() As String = ent.Split("#")
                    Dim cmd As String = ""
                    Dim parm As String = ""
                    For Each subStr As String In s2         'just like a normal BK program, assume a Command is more or less syntactically correct at parsing time
                        If subStr.Length = 0 Then Continue For
                        If subStr.Split("=").Length > 1 Then
                            cmd = LTrim(RTrim(subStr.Split("=")(0).ToLower()))
                            parm = LTrim(RTrim(subStr.Split("=")(1)))
                        Else
                            cmd = LTrim(RTrim(subStr.ToLower()))
                            parm = ""
                        End If
                        Select Case (cmd)
                            Case "mono", "monologue", "rollup", "rollon", "roll"
                                bPopOnStyle = False
                                captionStyleCur = CCSTYLETYPE.ROLLUP
                            Case "popon", "popup", "pop"
                                bPopOnStyle = False
                                captionStyleCur = CCSTYLETYPE.POPON
                            Case "blockrollup", "blockroll"
                                bPopOnStyle = False
                                captionStyleCur = CCSTYLETYPE.BLOCKROLL
                            Case "preformat", "pre"
                                bIsPreformatted = True
                            Case "musicon"
                                bMusicWrap = True
                                'MusicWrap - this *flag (also *line 005F) syntax used to tell us user selected the TCAPPROTO_MUSIC which writes the mysterious 'U+266B' bar-note wrapped character for Music lines
                            Case "musicoff"
                                bMusicWrap = False
                            Case "background", "bg"
                                bgImage = parm.Replace("$PRIVATE", "-priv@te-")
                            Case "color"
                                parm = parm.Replace("0x", "#")
                                color = parm
                                lineColor = color
                            Case "bgcolor"
                                parm = parm.Replace("0x", "#")
                                bgcolor = parm
                            Case "box"
                                boxTLHW = parm.ToLower()
                            Case "size"
                                fontSize = parm.ToLower()
                            Case "left", "center", "right"
                                textAlign = cmd.ToLower()
                                blockAlign = cmd.ToLower()
                                burstTextAlign = textAlign
                            Case "textalign", "align"                          'added >v2.5.2
                                textAlign = parm.ToLower()
                                burstTextAlign = textAlign
                            Case "textleft"
                                textAlign = "left"
                                burstTextAlign = textAlign
                            Case "textcenter"
                                textAlign = "center"
                                burstTextAlign = textAlign
                            Case "textright"
                                textAlign = "right"
                                burstTextAlign = textAlign
                            Case "textdefault"
                                textAlign = "default"
                                burstTextAlign = textAlign
                            Case "blockalign"
                                blockAlign = parm.ToLower()
                            Case "blockleft"
                                blockAlign = "left"
                            Case "blockcenter"
                                blockAlign = "center"
                            Case "blockright"
                                blockAlign = "right"
                            Case "blockdefault"
                                blockAlign = "default"
                            Case "continue"
                                bIsContinued = True
                            Case "imagedir"
                                sImageDir = parm
                                If (sImageDir.Length > 0 And Not (sImageDir.EndsWith("\") Or sImageDir.EndsWith("/"))) Then sImageDir = sImageDir & "/"
                                log("Loading file inline - ImageDir=" & sImageDir)
                            Case "adtext"                   'tagged gained indaptext (intermediate text files
                                sAdtext = parm              'extensions - these are overlaid by TC and they "sort of"
                            Case "adtrigger"                '  can have preceding '=.1' reckon along with leading zero minsec
                                sTrigger = parm             '  as in =.016632 or nanosec values
                            Case "boxoff"                   'new, added 2016-07-12. Can be any of: boxo, boxoff, boxoff\n, o1, o10, o00
                                bBoxOff = True
                            Case "preshowstart", "preshowbegin"
                                ' This is the 1-based position of the next block to be closed. It
                                ' equals the key number that block will get.
                                preshowIndexStart = iCounter + 1
                                preshowIndexEnd = preshowIndexStart                 'work around for no preshowend tag yet.
                                log("Loading file - PreShowStart=" & preshowIndexStart.ToString())
                            Case "preshowend", "preshowstop"
                                preshowIndexEnd = iCounter + 1
                                ' If only an end is given, the start is pulled down to match it.
                                If preshowIndexStart > preshowIndexEnd Then preshowIndexStart = preshowIndexEnd             'support preshoeend only specified case
                                log("Loading file - PreShowEnd=" & preshowIndexEnd.ToString())
                            Case "blank", "Erase"       'this part turns "#inline #erase" into a blank line which will split the burst
                                ' This line is then handled as text, with "<br/>" added as a
                                ' caption line, instead of as a command.
                                ent = "<br/>"
                                GoTo Process
                        End Select
                    Next
                    ' Command lines never reach the text handling below.
                    Continue Do
                End If

                ' some older union rep captions have a '<line> item in the header in a good number of caps

Process:        ' no more "$" elements to deal with.. even empty lines and blank lines have already been skipped
                If ent.Trim().Length = 0 Then
                    bPopOnStyle = False             'added 2016-7-8 - encounter an empty CC one and next one has pop-up. works here and it never had any influnce before

                    If bStartData Then
                        bIsContinued = False
                        bStartData = False
                        ' The counter is incremented before the key is formatted, so the first
                        ' block gets the key "0001".
                        iCounter = iCounter + 1

                        If myBurst.captionStyle = CCSTYLETYPE.ROLLUP Or myBurst.captionStyle = CCSTYLETYPE.BLOCKROLL Then myBurst.trimErasures()
                        sHtmlLine = ""          'finished parsing lines of one burst
                        sHtml = ""
                        Dim sOneLine As String = ""
                        Dim bFlaggedFirstBlankLine As Boolean = False
                        Dim sMarginSpacer As String = ""
                        Dim nStep As Integer = 1
                        ' clines, clinesTextAlign, clinesColor and clinesSize are added to
                        ' together and must stay the same length. nStep indexes all of them from
                        ' 1.
                        For Each aLine As Object In myBurst.clines        'finished breaking and re-organizing text lines
                            ' With preformat set, leading spaces are kept and only the right side
                            ' is trimmed. Otherwise each line is trimmed on both sides.
                            If myBurst.preformat Then
                                bFlaggedFirstBlankLine = True
                            End If
                            If bFlaggedFirstBlankLine Then
                                sOneLine = RTrim(aLine.ToString())
                            Else
                                sOneLine = aLine.ToString().Trim()
                            End If
                            sMarginSpacer = "<span style='width:100%; display:inline-block; text-align:" + myBurst.clinesTextAlign(nStep) + "; " + "color:" + myBurst.clinesColor(nStep) + "; " + "font-size:" + myBurst.clinesSize(nStep) + "; " + "'>"
                            If sHtmlLine = "" Then
                                sHtmlLine = sHtmlLine & sMarginSpacer & sOneLine & "</span>"
                                sHtml = sHtml & sOneLine
                            Else
                                sHtmlLine = sHtmlLine & "<br/>" + sMarginSpacer & sOneLine + "</span>"
                                sHtml = sHtml & vbLf & sOneLine
                            End If
                            nStep = nStep + 1
                        Next
                        myBurst.burstHtml = sHtmlLine 'sHtmlLine
                        myBurst.burstPlainText = sHtml
                        myBurst.adText = sAdtext
                        myBurst.adTrigger = sTrigger
                        myBurst.boxTLHW = boxTLHW
                        myBurst.color = color
                        myBurst.bgcolor = bgcolor
                        myBurst.boxTLHW = boxTLHW
                        myBurst.musicWrap = bMusicWrap
                        myBurst.textALign = burstTextAlign
                        myBurst.blockALign = blockAlign
                        myBurst.fontSize = fontSize
                        myBurst.preformat = bIsPreformatted
                        For Each comment In cccomments          'I know normally I'd add the 'key' on this line then just copy it to the clines alike coll, but 'key's must be unique and a set of comments tends to not be, lol
                            myBurst.cComments.Add(comment)
                        Next
                        sTime = Format(iCounter, "0000")
                        Me.Add(myBurst, sTime)      'keyed ending
                        myBurst = Nothing
                        sHtml = ""
                        bPopOnStyle = False
                        bBoxOff = False
                        sAdtext = ""
                        sTrigger = ""
                        bIsPreformatted = False
                        cccomments.Clear()
                        ' A color set inline with "#color" on a text line carries into the next
                        ' block as its block color.
                        color = lineColor
                    End If
                ElseIf Mid(ent, 1, 1) = ";" Then
                    ' Comments are only added here, when a line starts with ";" in column 1. They
                    ' are attached to the block closed next and then cleared.
                    cccomments.Add(ent)
                Else
                    If ent.Trim().ToLower().Contains("#left") Or ent.Trim().ToLower().Contains("#textleft") Then
                        textAlign = "left"
                        ent = ent.Replace("#left", "")
                        ent = ent.Replace("#textleft", "")
                    ElseIf ent.Trim().ToLower().Contains("#center") Or ent.Trim().ToLower().Contains("#textcenter") Then
                        textAlign = "center"
                        ent = ent.Replace("#center", "")
                        ent = ent.Replace("#textcenter", "")
                    ElseIf ent.Trim().ToLower().Contains("#right") Or ent.Trim().ToLower().Contains("#textright") Then
                        textAlign = "right"
                        ent = ent.Replace("#right", "")
                        ent = ent.Replace("#textright", "")
                    ElseIf ent.Trim().ToLower().Contains("#textdefault") Then
                        textAlign = "default"
                        ent = ent.Replace("#textdefault", "")
                    End If

                    If ent.Trim().ToLower().Contains("#color") Then                 'tries to grab both #color and #colors accordingly, to an extent at least
                        Dim globalI As Integer = -1
                        Dim globalLen As Integer = 0
                        ' The trailing space lets the regex footer group match. The matched tag is
                        ' then cut out, so it never appears in the caption text.
                        ent = ent & " "
                        Dim str As Match = regexColor.Match(ent)
                        globalI = str.Groups("fulltag").Index
                        globalLen = str.Groups("fulltag").Length
                        lineColor = str.Groups("color").ToString()

                        ent = RTrim(ent.Remove(globalI, globalLen))
                    End If

                    If ent.Trim().ToLower().Contains("#size") Then                 'grabs the inline font size the same way
                        Dim globalI As Integer = -1
                        Dim globalLen As Integer = 0
                        ent = ent & " "
                        Dim str As Match = regexSize.Match(ent)
                        globalI = str.Groups("fulltag").Index
                        globalLen = str.Groups("fulltag").Length
                        fontSize = str.Groups("size").ToString()
                        ent = RTrim(ent.Remove(globalI, globalLen))
                    End If

                    '** in general at this step we have a line of text to add but lots of ways in which that can come to pass
                    'if there is a current (active) burst then
                    '    if Less max lines in a burst then add it
                    '    if max lines in this burst, then act like it never happened, insert a <blank> here and handle it like the user wanted it that way (act like a blank line and insert burst termination logic)
                    'else - there is no current burst, start one, add the line(s) and any loop termination detect 
                    'endif

                    ' clean some data up order to changes and new operator introduced in intermed text in v2.3.3 or so
                    If InStr(ent.ToLower(), "<erase>") > 0 Or InStr(ent.ToLower(), "<clear>") > 0 Then
                        ent = "<blank>"
                    End If

                    ' needed in many/all? but not at all places....
                    '  Pass1
                    ent = ent.Replace("%", "&percnt;")      'do NOT do '%' > '&pct;' as often suggested, its not a valid entity and cant be handled by XmlWriter()   cLong

                    If IsNothing(myBurst) Then
                        bStartData = True
                        iCountLines = 1
                        myBurst = New Burst
                        myBurst.isContinuation = bIsContinued
                        myBurst.captionStyle = captionStyleCur          'defaults to block rollup
                        myBurst.comment = sText
                        myBurst.bgImage = bgImage   ' "###" 'null string or value provided with the line of data typically
                        myBurst.imageDir = sImageDir
                        myBurst.boxOff = bBoxOff
                        myBurst.adText = sAdtext
                        myBurst.adTrigger = sTrigger
                        myBurst.boxTLHW = boxTLHW
                        myBurst.musicWrap = bMusicWrap
                        myBurst.color = color
                        myBurst.bgcolor = bgcolor
                        myBurst.boxTLHW = boxTLHW
                        myBurst.textALign = burstTextAlign
                        myBurst.blockALign = blockAlign
                        myBurst.fontSize = fontSize
                        myBurst.preformat = bIsPreformatted
                        ' Under "#musicon", lines are wrapped in "^ ... ^". A first line ending in
                        ' ":" is not wrapped. In preformat mode it is indented by iMusicSub.Length
                        ' + 1 spaces instead.
                        If bMusicWrap And Not ent = "<line>" Then       'or text between <br2> and <lion>
                            If myBurst.clines.Count = 0 Then
                                If Not ent.Trim().EndsWith(":") Then    'not typically the case, except for: >>#musicon >> Decision:
                                    ent = "^ " & ent & " ^"
                                Else
                                    If myBurst.preformat Then
                                        ent = Space(PublicVars.iMusicSub.Length + 1) & ent
                                    End If
                                End If
                            Else
                                ent = "^ " & ent & " ^"
                            End If
                        End If
                        myBurst.clines.Add(Obfuscate.obfuscateIt(ent))
                        myBurst.clinesTextAlign.Add(textAlign)
                        myBurst.clinesColor.Add(lineColor)
                        myBurst.clinesSize.Add(fontSize)

                        If bPopOnStyle Then
                            myBurst.captionStyle = CCSTYLETYPE.POPON
                        End If

                        aMyBurst = Nothing
                    Else        'at this point we have an instance of a burst after adding the current line
                        ' A line beyond mlbMaxLines closes the current block. It then starts a new
                        ' block marked isContinuation, with this line as its first line.
                        If myBurst.clines.Count < PublicVars.mlbMaxLines Then       'subtract an additional 1 if its a one row burst since you can blank line the next row...
                            If bMusicWrap And Not ent = "<line>" Then       'or text between <br2> and <lion>
                                If myBurst.clines.Count = 0 Then
                                    If Not ent.Trim().EndsWith(":") Then    'not typically the case, except for: >>#musicon >> Decision:
                                        ent = "^ " & ent & " ^"
                                    Else
                                        If myBurst.preformat Then
                                            ent = Space(PublicVars.iMusicSub.Length + 1) & ent
                                        End If
                                    End If
                                Else
                                    ent = "^ " & ent & " ^"
                                End If
                            End If
                            myBurst.clines.Add(Obfuscate.obfuscateIt(ent))
                            myBurst.clinesTextAlign.Add(textAlign)
                            myBurst.clinesColor.Add(lineColor)
                            myBurst.clinesSize.Add(fontSize)
                        Else                                                ' MaxLines line error case
                            bIsContinued = True
                            ' The alert is only raised for POPON and BLOCKROLL styles.
                            If captionStyleCur = PublicVars.CCSTYLETYPE.POPON Or captionStyleCur = PublicVars.CCSTYLETYPE.BLOCKROLL Then                ' flag this event as being a potential continuation of the last burst
                                log("!!! ALERT: CONTINUATION EVENT REQUIRED FOR EVENT #" & (iCounter + 1).ToString() & "   THIS IS LIKELY NOT INTENDED. !!!")
                                sLatentStatus = "ALERT: CONTINUATION EVENT(S) ON POP-UP CAPTION, SEE LOG FOR DETAILS"
                            End If

                            bStartData = False
                            iCounter = iCounter + 1
                            If myBurst.captionStyle = CCSTYLETYPE.ROLLUP Or myBurst.captionStyle = CCSTYLETYPE.BLOCKROLL Then myBurst.trimErasures()
                            sHtmlLine = ""          'finished parsing lines of one burst
                            sHtml = ""
                            Dim sOneLine As String = ""
                            Dim sMarginSpacer As String = ""
                            Dim nStep As Integer = 1
                            For Each aLine As Object In myBurst.clines        'finished breaking and re-organizing text lines
                                sOneLine = IIf(myBurst.preformat, RTrim(aLine.ToString()), aLine.ToString().Trim()) ' we have text of leading zeros to consider - watch this
                                sMarginSpacer = "<span style='width:100%; display:inline-block; text-align:" + myBurst.clinesTextAlign(nStep) + "; " + "color:" + myBurst.clinesColor(nStep) + "; " + "font-size:" + myBurst.clinesSize(nStep) + "; " + "'>"
                                If sHtmlLine = "" Then
                                    sHtmlLine = sHtmlLine & sMarginSpacer & sOneLine & "</span>"
                                    sHtml = sHtml & sOneLine
                                Else
                                    sHtmlLine = sHtmlLine & "<br/>" + sMarginSpacer & sOneLine + "</span>"
                                    sHtml = sHtml & vbLf & sOneLine
                                End If
                                nStep = nStep + 1
                            Next

                            myBurst.burstHtml = sHtmlLine 'sHtmlLine
                            myBurst.burstPlainText = sHtml       'what we extracted and will now put into the text collection
                            For Each comment In cccomments          'I know normally I'd add the 'key' on this line then just copy it to the clines alike coll, but 'key's must be unique and a set of comments tends to not be, lol
                                myBurst.cComments.Add(comment)
                            Next
                            sTime = Format(iCounter, "0000")
                            Me.Add(myBurst, sTime)
                            myBurst = Nothing
                            sHtml = ""
                            bPopOnStyle = False
                            bBoxOff = False
                            bStartData = True
                            iCountLines = 1
                            myBurst = New Burst
                            myBurst.isContinuation = bIsContinued
                            myBurst.captionStyle = captionStyleCur
                            myBurst.comment = sText
                            myBurst.bgImage = bgImage
                            myBurst.imageDir = sImageDir         '"###" 'null string or value provided with the line of data typically
                            myBurst.boxOff = bBoxOff
                            myBurst.boxTLHW = boxTLHW
                            myBurst.musicWrap = bMusicWrap
                            myBurst.color = lineColor
                            myBurst.bgcolor = bgcolor
                            myBurst.boxTLHW = boxTLHW
                            myBurst.textALign = burstTextAlign
                            myBurst.blockALign = blockAlign
                            myBurst.fontSize = fontSize
                            myBurst.preformat = bIsPreformatted
                            If bMusicWrap Then
                                If myBurst.clines.Count = 0 Then
                                    If Not ent.Trim().EndsWith(":") Then    'not typically the case, except for: >>#musicon >> Decision:
                                        ent = "^ " & ent & " ^"
                                    End If
                                Else
                                    ent = "^ " & ent & " ^"
                                End If
                            End If
                            myBurst.clines.Add(Obfuscate.obfuscateIt(ent))
                            myBurst.clinesTextAlign.Add(textAlign)
                            myBurst.clinesColor.Add(lineColor)
                            myBurst.clinesSize.Add(fontSize)

                            If bPopOnStyle Then
                                myBurst.captionStyle = CCSTYLETYPE.POPON
                            End If

                        End If
                    End If
                End If
            End If
        Loop
        objReader.Close()

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''   
        '   DONE - but there's that one piece 
        ' in the event we're not done, and have so time left to insert....
        If bStartData Then

            If myBurst.captionStyle = CCSTYLETYPE.ROLLUP Or myBurst.captionStyle = CCSTYLETYPE.BLOCKROLL Then myBurst.trimErasures()

            sHtmlLine = ""          'finished parsing lines of one burst
            sHtml = ""
            Dim sOneLine As String = ""
            Dim sMarginSpacer As String = ""
            Dim nStep As Integer = 1
            For Each aLine As Object In myBurst.clines        'finished breaking and re-organizing text lines
                sOneLine = IIf(myBurst.preformat, RTrim(aLine.ToString()), aLine.ToString().Trim()) ' we have text of leading zeros to consider - watch this
                sMarginSpacer = "<span style='width:100%; display:inline-block; text-align:" + myBurst.clinesTextAlign(nStep) + "; " + "color:" + myBurst.clinesColor(nStep) + "; " + "font-size:" + myBurst.clinesSize(nStep) + "; " + "'>"
                If sHtmlLine = "" Then
                    sHtmlLine = sHtmlLine & sMarginSpacer & sOneLine & "</span>"
                    sHtml = sHtml & sOneLine
                Else
                    sHtmlLine = sHtmlLine & "<br/>" + sMarginSpacer & sOneLine + "</span>"
                    sHtml = sHtml & vbLf & sOneLine
                End If
                nStep = nStep + 1
            Next

            myBurst.burstHtml = sHtmlLine 'sHtmlLine
            myBurst.burstPlainText = sHtml       'what we extracted and will now put into the text collection
            myBurst.adText = sAdtext
            myBurst.adTrigger = sTrigger
            myBurst.color = color
            myBurst.bgcolor = bgcolor
            myBurst.boxTLHW = boxTLHW
            myBurst.musicWrap = bMusicWrap
            myBurst.blockALign = blockAlign
            myBurst.textALign = textAlign
            myBurst.fontSize = fontSize
            myBurst.preformat = bIsPreformatted
            For Each comment In cccomments          'I know normally I'd add the 'key' on this line then just copy it to the clines alike coll, but 'key's must be unique and a set of comments tends to not be, lol
                myBurst.cComments.Add(comment)
            Next
            iCounter = iCounter + 1
            sTime = Format(iCounter, "0000")
            Me.Add(myBurst, sTime)
            myBurst = Nothing
            ' blank out the per-burst flags
            bPopOnStyle = False
            bBoxOff = False
            sAdtext = ""
            sTrigger = ""

        End If

        objReader.Close()
        objReader.Dispose()
        objReader = Nothing
        m_iCurBurst = 1         'start at first burst

        ' Finding no blocks returns False and shows a prompt.
        If Bursts.Count > 0 Then
            myBurst = Me.Bursts(m_iCurBurst)

        Else
            bRetVal = False
            InputBox("No caption/description blocks found in the file: [" & theFile.ToString() & "]", "No Content in File", "", g_frmMain.Left + g_frmMain.Width / 2, g_frmMain.Top + g_frmMain.Height / 2)
            ' perhaps we should also delete the bogus '.arc' file here...
            bRetVal = False
        End If

        Return bRetVal
    End Function

    Public Sub computeHtmlText()

    End Sub

    ' just here to force the open() function within the Bursts Procedure Class...
    Public Function getIthBurst(i As Integer) As Burst
        Return Me.Bursts(i)
    End Function
    Public Function ThisBurst(ByRef sTC As String, ByRef sBurst As String) As Boolean
        If Me.Count > 0 Then
            If m_iCurBurst < Me.Count Then
                myBurst = Me.Bursts(m_iCurBurst)
                sTC = myBurst.sTC
                ' The returned data depends on the global file type: raw data for VCDMPEGX and
                ' LINE_21, HTML for test captions. Any other type returns Nothing, which a Boolean
                ' function turns into False.
                Select Case g_inputFileType
                    Case fileType.VCDMPEGX, fileType.TDS_LINE_21
                        sBurst = myBurst.sBurst
                    Case fileType.TDS_TEST_CAPTIONS
                        sBurst = myBurst.burstHtml
                    Case Else
                        Return Nothing
                End Select
                Return True
            End If
        End If
        Return False
    End Function
    Public Function NextBurst(ByRef sTC As String, ByRef sBurst As String) As Boolean
        If Me.Count > 0 Then
            ' Stepping stops once the current index reaches Count, which is the last entry.
            If m_iCurBurst < Me.Count Then
                m_iCurBurst = m_iCurBurst + 1
                myBurst = Me.Bursts(m_iCurBurst)
                sTC = myBurst.sTC
                Select Case g_inputFileType
                    Case fileType.VCDMPEGX, fileType.TDS_LINE_21
                        sBurst = myBurst.sBurst
                    Case fileType.TDS_TEST_CAPTIONS
                        sBurst = myBurst.burstHtml
                    Case Else
                        Return Nothing
                End Select
                Return True
            End If
        End If
        Return False
    End Function
    Public Function NextBurstHtml(ByRef sTC As String, ByRef sBurst As String) As Boolean
        If Me.Count > 0 Then
            If m_iCurBurst < Me.Count Then
                m_iCurBurst = m_iCurBurst + 1
                myBurst = Me.Bursts(m_iCurBurst)
                sTC = myBurst.sTC
                sBurst = myBurst.burstHtml
                Return True
            End If
        End If
        Return False
    End Function
    Public Function PrevBurst(ByRef sTC As String, ByRef sBurst As String) As Boolean
        If Me.Count > 0 Then
            ' Stepping back stops at index 1.
            If m_iCurBurst > 1 Then
                m_iCurBurst = m_iCurBurst - 1
                myBurst = Me.Bursts(m_iCurBurst)
                sTC = myBurst.sTC
                Select Case g_inputFileType
                    Case fileType.VCDMPEGX, fileType.TDS_LINE_21
                        sBurst = myBurst.sBurst
                    Case fileType.TDS_TEST_CAPTIONS
                        sBurst = myBurst.burstHtml
                    Case Else
                        Return Nothing
                End Select
                Return True
            End If
        End If
        Return False
    End Function
    Public Function SomeBurst(ByVal iWhich As Integer, ByRef sTC As String, ByRef sBurst As String) As Boolean
        If Me.Count > 0 Then
            ' iWhich must be between 1 and Count inclusive, matching the 1-based collection.
            If iWhich >= 1 And iWhich <= Me.Count Then
                m_iCurBurst = iWhich
                myBurst = Me.Bursts(iWhich)
                sTC = myBurst.sTC
                Select Case g_inputFileType
                    Case fileType.VCDMPEGX, fileType.TDS_LINE_21
                        sBurst = myBurst.sBurst
                    Case fileType.TDS_TEST_CAPTIONS
                        sBurst = myBurst.burstHtml
                    Case Else
                        Return Nothing
                End Select
                Return True
            End If
        End If
        Return False
    End Function
    Public Function GetCurBurstTime() As String
        If m_iCurBurst > 0 Then
            myBurst = Me.Bursts(m_iCurBurst)
            Return myBurst.sTC
        Else
            Return ""
        End If
    End Function
    Public Function GetCurBurstData() As String
        If m_iCurBurst > 0 Then
            myBurst = Me.Bursts(m_iCurBurst)
            Select Case g_inputFileType
                Case fileType.VCDMPEGX, fileType.TDS_LINE_21
                    Return myBurst.sBurst
                Case fileType.TDS_TEST_CAPTIONS
                    Return myBurst.burstHtml
                Case Else
                    Return ""
            End Select
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Returns the first index whose time is at or after sTC, using the same string comparison as
    ''' FindPending.
    ''' </summary>
    Public Function FindPendingOldLinear(ByVal sTC As String) As Boolean
        For i = 1 To Me.m_Bursts.Count
            If Me.Bursts(i).sTC >= sTC Then
                m_iJustFound = i
                m_iCurBurst = i
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Binary search for the first block whose time is at or after sTC. Timecodes compare as
    ''' strings, which only works because every entry is a zero-padded "HH:MM:SS:FF" and the blocks
    ''' are in ascending order.
    ''' </summary>
    Public Function FindPending(ByVal sTC As String) As Boolean
        Dim lo As Integer
        Dim hi As Integer
        Dim md As Integer
        If Me.Count = 0 Then
            Return False
        ElseIf Count() = 1 Then
            m_iJustFound = 1
            m_iCurBurst = 1
            Return True
        ElseIf sTC <= Me.Bursts(1).sTC Then
            m_iJustFound = 1
            m_iCurBurst = 1
            Return True
        ElseIf sTC > Me.Bursts(Me.m_Bursts.Count - 1).sTC Then
            m_iJustFound = Me.m_Bursts.Count
            m_iCurBurst = Me.m_Bursts.Count
            Return True
        Else
            ' sTC is already known to be above the first block's time, so md = 1 always moves lo
            ' up. That means hi stays at 2 or more, md never reaches 0, and the 1-based collection
            ' is never read at index 0.
            lo = 0
            hi = Me.m_Bursts.Count + 1
            md = Me.m_Bursts.Count
            Do While (lo < hi)
                md = lo + (hi - lo) \ 2
                If (Me.Bursts(md).sTC < sTC) Then
                    lo = md + 1
                Else
                    hi = md
                End If
            Loop
            If lo < Me.m_Bursts.Count + 1 Then
                If Me.Bursts(lo).sTC >= sTC Then
                    m_iJustFound = lo
                    m_iCurBurst = lo
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End If
    End Function

    '       "line1<br />line2<br />line3" format html string... simple this time
    Public Function GetCurBurstTextLines() As String
        If m_iCurBurst > 0 Then
            myBurst = Me.Bursts(m_iCurBurst)
            Dim sTemp As String = ""
            Dim nStep As Integer = 1
            For Each aLine As String In myBurst.clines        'finished breaking and re-organizing text lines
                If nStep > 1 Then
                    sTemp = sTemp & "<br />" & aLine
                Else
                    sTemp = aLine
                End If
                nStep = nStep + 1
            Next
            Return sTemp
        Else
            Return ""
        End If
    End Function


    ''' <summary>
    ''' Computes d = s1 - s2 field by field, borrowing from right to left. d must already be an
    ''' 11-character string, because PutToTC writes into it in place. Example at 24 fps: 00:00:10:05
    ''' - 00:00:09:20 gives frames 5 - 20 + 24 = 9, borrows one second, and the result is
    ''' 00:00:00:09.
    ''' </summary>
    Private Sub SubtractTC(ByRef d As String, ByVal s1 As String, ByVal s2 As String)
        ' d = s1 - s2
        ' take FrameNumber differences
        Dim i As Integer = GetFmTC(s1, FRM) - GetFmTC(s2, FRM)
        Dim h As Integer = 0

        If i < 0 Then
            h = h + 1
            i = i + g_nFileFPS      'g_iFPS=30;
        End If
        PutToTC(d, FRM, i)

        i = GetFmTC(s1, SEC) - GetFmTC(s2, SEC) - h
        h = 0
        If i < 0 Then
            h = h + 1
            i = i + 60
        End If
        PutToTC(d, SEC, i)

        i = GetFmTC(s1, MNS) - GetFmTC(s2, MNS) - h
        h = 0
        If i < 0 Then
            h = h + 1
            i = i + 60
        End If
        PutToTC(d, MNS, i)

        i = GetFmTC(s1, HRS) - GetFmTC(s2, HRS) - h
        h = 0
        If i < 0 Then
            ' A negative hour wraps by 24 instead of failing. Example: 00:00:01:00 - 24:00:00:00
            ' gives 00:00:01:00.
            i = i + 24
            'hours can't go negative
        End If
        PutToTC(d, HRS, i)

    End Sub

    ''' <summary>
    ''' Computes s = s1 + s2 with carries. Frames carry at g_nFileFPS, seconds and minutes carry at
    ''' 60, and hours wrap past 23. Example at 24 fps: 00:00:59:20 + 00:00:00:06 gives 00:01:00:02.
    ''' </summary>
    Private Sub AddTC(ByRef s As String, ByVal s1 As String, ByVal s2 As String)
        ' s = s1 + s2
        ' take FrameNumber sums
        Dim i As Integer = GetFmTC(s1, FRM) + GetFmTC(s2, FRM)
        Dim h As Integer = 0

        If i >= g_nFileFPS Then
            h = h + 1
            i = i - g_nFileFPS  ' g_iFPS=30
        End If
        PutToTC(s, FRM, i)

        i = GetFmTC(s1, SEC) + GetFmTC(s2, SEC) + h
        h = 0
        If i > 59 Then
            h = h + 1
            i = i - 60
        End If
        PutToTC(s, SEC, i)

        i = GetFmTC(s1, MNS) + GetFmTC(s2, MNS) + h
        h = 0
        If i > 59 Then
            h = h + 1
            i = i - 60
        End If
        PutToTC(s, MNS, i)

        i = GetFmTC(s1, HRS) + GetFmTC(s2, HRS) + h
        h = 0
        If i > 23 Then
            i = i - 24
            'hours wrap around past midnight
        End If
        PutToTC(s, HRS, i)

    End Sub

    ''' <summary>
    ''' Reads the two digits at 1-based position i of "HH:MM:SS:FF". Hours are at 1, minutes at 4,
    ''' seconds at 7 and frames at 10. Example: GetFmTC("01:02:03:04", 7) = 3.
    ''' </summary>
    Private Function GetFmTC(ByVal s As String, ByVal i As Integer) As Integer
        ' get the two digit value starting at index i
        GetFmTC = 10 * (Asc(Mid$(s, i, 1)) - 48) + (Asc(Mid$(s, i + 1, 1)) - 48)

    End Function

    ''' <summary>
    ''' Writes v as two digits in place, so s must already be at least i + 1 characters long. Only
    ''' values 0 to 99 keep the two-digit form.
    ''' </summary>
    Private Sub PutToTC(ByRef s As String, ByVal i As Integer, ByVal v As Integer)
        ' store the two digit value starting at index i
        Dim t As Integer
        t = v Mod 10
        Mid$(s, i + 1, 1) = Chr(t + Asc("0"))
        t = v \ 10
        Mid$(s, i, 1) = Chr(t + Asc("0"))

    End Sub

    ''' <summary>
    ''' Example at 24 fps: "00:01:00:12" gives 12 + 0 + 1 * 24 * 60 = 1452 frames.
    ''' </summary>
    Private Function TCToFrames(ByVal s As String) As Long
        ' converts a fine TimeCode string into Frames (absolute time)
        TCToFrames = 0
        TCToFrames = TCToFrames + GetFmTC(s, FRM)
        TCToFrames = TCToFrames + GetFmTC(s, SEC) * g_nFileFPS
        TCToFrames = TCToFrames + GetFmTC(s, MNS) * g_nFileFPS * 60
        TCToFrames = TCToFrames + GetFmTC(s, HRS) * g_nFileFPS * 3600

    End Function

    Private Function diffTCfr(ByVal sBig As String, ByVal sLittle As String) As Long
        ' returns difference of a bigger value from a smaller one
        ' in frames
        Dim s As String = Space(11)
        SubtractTC(s, sBig, sLittle)
        diffTCfr = TCToFrames(s)


    End Function
    ''' <summary>
    ''' Rewrites a "#color" command into the form "before #color=values after", with any "#" in the
    ''' values written as "0x". "#colors" is first folded into "#color".
    ''' </summary>
    Private Function massageForColor(ByVal sin As String) As String

        ' return string will be of form  " #aaa #background = 2aef8b xxx 0x89 "
        '   where "aaa" and "xxx" is anything not with a '#'in it
        Dim sBefore As String = ""
        Dim sAfter As String = ""
        Dim sColor As String = ""
        Dim sColorString As String = ""
        Dim sTemp As String = ""
        sTemp = sin

        'nasty lines.. but let's just "get body of work done..."
        ' get this kind of input:        #aaa #color="green_fed" 0x89 "   must eventually handle "#color=fedcba89" and "#color= $fedcba89" cases
        '          = mixed case allowed in this
        sTemp = sTemp.ToLower.Replace("#colors", "#color")  'compress all kinds of possibilities to the standard "#color="
        ' Each Replace removes one space next to a comma per pass. Three passes handle up to three
        ' spaces on each side.
        sTemp = sTemp.ToLower.Replace(" ,", ",")            '
        sTemp = sTemp.ToLower.Replace(" ,", ",")            ' space removal blocks - noisy
        sTemp = sTemp.ToLower.Replace(" ,", ",")            ' sick but get anything > 3 spaces
        sTemp = sTemp.ToLower.Replace(", ", ",")            '"
        sTemp = sTemp.ToLower.Replace(", ", ",")            '"
        sTemp = sTemp.ToLower.Replace(", ", ",")            ' whack any kind of space from any tag....
        sBefore = Mid(sTemp, 1, InStr(sTemp.ToLower(), "#color", CompareMethod.Text) - 1).Trim()    'get all before a (or the) '#color' tag
        sAfter = Mid(sTemp, InStr(sTemp.ToLower(), "#color", CompareMethod.Text)).Trim()            ' get rest of #command #color= etc>
        ' strip sColor value to nothing before a '",' or whole first '"color"' string... leading (first) '=' must be found first
        '
        Dim ch As String = ""
        Dim bEnd1 As Boolean = False        'come to the end of #colorXXX  field
        Dim bEnd2 As Boolean = False        ' ...of '=" part - optional leader?  (This seems the required form)
        Dim bEnd3 As Boolean = False        '
        Dim bHaveBegun As Boolean = False   '
        Dim bHaveFirstQuote As Boolean = False
        Dim bHaveCommaSeparators As Boolean = False
        Dim bHaveComma As Boolean = False
        Dim bHavePastEqualsign As Boolean = False
        Dim bHaveHittingColorString As Boolean = False
        For i = 1 + "#color".Length To sAfter.Length
            ch = Mid(sAfter, i, 1).ToLower

            If ch = "=" Then
                bHavePastEqualsign = True            '= '"'='
            ElseIf ch = "," Then
                If bHaveBegun Then
                    bHaveCommaSeparators = True
                    bHaveHittingColorString = True
                    bHavePastEqualsign = False       'seperators found but not token.. undo all this stuff
                    sColorString = sColorString & ch
                End If
            ElseIf ch = " " Then
                If (bHaveBegun And Not bHaveCommaSeparators) Or bHaveComma Then
                    bHaveComma = False
                    sAfter = Mid(sAfter, i).Trim                  'at this point, sAfter has extracted the next then textalign alignment option left behind by this command
                    Exit For
                End If
            ElseIf (ch = "#") Or (Asc(ch) >= 48 And Asc(ch) <= 57) Or (Asc(ch) > 61 And Asc(ch) <= 122) Then ' '#', '0'-'9', or '>='A' - 'z'
                If bHavePastEqualsign Then
                    bHaveBegun = True                    ' we are into the colors now....
                    sColorString = sColorString & ch
                ElseIf bHaveHittingColorString Then
                    bHaveComma = True
                    bHaveBegun = False
                    sColorString = sColorString & ch
                End If
            End If
        Next

        Return (sBefore.Trim() & IIf(sBefore.Trim.Length > 0, " ", "") & "#color=" & sColorString.Replace("#", "0x").Trim & IIf(sAfter.Trim.Length > 0, " ", "") & sAfter.Trim)

    End Function
    ''' <summary>
    ''' Joins the block's comments with CrLf. An index outside 1 to Count gives "".
    ''' </summary>
    Public Function getComments(ByVal i As Integer) As String
        Dim sTemp As String = ""
        Dim burst As Burst
        If i >= 1 And i <= Me.Bursts.Count Then
            burst = Me.Bursts.Item(i)
            Dim nStep As Integer = 1
            For Each comment In burst.cComments          'I know normally I'd add the 'key' on this line then just copy it to the clines alike coll, but 'key's must be unique and a set of comments tends to not be, lol
                If nStep = 1 Then
                    sTemp = sTemp + comment
                Else
                    sTemp = sTemp + vbCrLf + comment
                End If
                nStep = nStep + 1
            Next
        Else
            sTemp = ""
        End If

        Return sTemp

    End Function
End Class
