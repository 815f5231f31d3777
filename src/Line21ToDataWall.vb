Option Compare Text
Module Line21ToDataWall
    ''' <summary>
    ''' Channel identifiers compared against iL21Chn; only CC1 and CC2 are acted on by the decoding
    ''' code.
    ''' </summary>
    Public Const CC1 As Integer = 0
    Public Const CC2 As Integer = 1
    Public Const CC3 As Integer = 2
    Public Const CC4 As Integer = 3
    Public Const T1 As Integer = 4
    Public Const T2 As Integer = 5
    Public Const T3 As Integer = 6
    Public Const T4 As Integer = 7
    Public Const XDS As Integer = 8
    ''' <summary>
    ''' When True, printable bytes are dropped until the next control first byte arrives; any other
    ''' non-printable byte sets it.
    ''' </summary>
    Public bIgnoreBytes As Boolean
    ''' <summary>
    ''' True between a control first byte and the printable byte that completes the pair.
    ''' </summary>
    Public InCtrlByte As Boolean
    ''' <summary>
    ''' The previous control pair, kept so that an identical pair arriving right after it is
    ''' skipped.
    ''' </summary>
    Public ctrlB1o As String
    Public ctrlB2o As String
    ''' <summary>
    ''' The control pair being assembled; ctrlB1 holds the first byte until ctrlB2 arrives.
    ''' </summary>
    Public ctrlB1 As String
    Public ctrlB2 As String
    ''' <summary>
    ''' Row tracking for L21ToDW only: a line break is emitted when the addressed row differs from
    ''' the row that produced the last break.
    ''' </summary>
    Public iCurDecRow As Integer
    Public iOldDecRow As Integer
    ''' <summary>
    ''' Write cursor for L21Decode: r is a row from 1 to 15 and c is a column from 1 to 32, both
    ''' 1-based.
    ''' </summary>
    Private r, c As Integer

    ''' <summary>
    ''' One caption memory: row(i) holds 32 characters for rows 1 to 15 (index 0 unused), and
    ''' theresData(i) is set once anything is written to that row.
    ''' </summary>
    Public Structure MemType
        Public row() As String
        Public theresData() As Boolean
    End Structure
    Public Const StylePop As Integer = 1
    Public Const StylePaint As Integer = 2
    Public Const StyleRoll As Integer = 3
    ''' <summary>
    ''' Current caption style (pop-on, paint-on or roll-up), set by the style commands in both
    ''' decoders.
    ''' </summary>
    Public iStyle As Integer

    ''' <summary>
    ''' iRollType is set to 2, 3 or 4 by the roll-up commands, matching the rollType constants.
    ''' </summary>
    Private iRollType As Integer
    ''' <summary>
    ''' Set to the cursor row after each new control pair is handled in L21Decode.
    ''' </summary>
    Private iRollBase As Integer
    Private iRollBaseOld As Integer

    Private Const rollTypeR2 As Integer = 2
    Private Const rollTypeR3 As Integer = 3
    Private Const rollTypeR4 As Integer = 4

    Public Const vbNL As String = vbCr & vbLf

    ''' <summary>
    ''' maxCols also serves as the literal value 32 in byte-range tests, so changing it would also
    ''' change which bytes count as printable.
    ''' </summary>
    Public Const maxRows As Integer = 15
    Public Const maxCols As Integer = 32
    ''' <summary>
    ''' DM and NM are indices (1 or 2) into L21Mem; FlipMemory swaps them instead of moving any
    ''' rows.
    ''' </summary>
    Public DM As Integer ' Displayed Memory
    Public NM As Integer ' Non-displayed Memory
    ''' <summary>
    ''' Index of the memory that text is written into; set to NM for pop-on and to DM for roll-up
    ''' and paint-on.
    ''' </summary>
    Private curMem As Integer

    Public iL21Chn As Integer ' Specifies which field is being displayed
    ''' <summary>
    ''' Set by a roll-up carriage return so that the next L21Decode call clears displayed memory
    ''' before it handles its byte.
    ''' </summary>
    Dim bBetterErase As Boolean
    ''' <summary>
    ''' Set when text is written into non-displayed memory.
    ''' </summary>
    Public bNonDisplayedData As Boolean
    ''' <summary>
    ''' Gate for all writing in L21Decode; it only changes when a channel-select pair arrives, and
    ''' it starts as False.
    ''' </summary>
    Dim bOnChannel As Boolean

    ''' <summary>
    ''' Test patterns for fillMem, indexed by memory index 1 and 2.
    ''' </summary>
    Public statTest(2) As String
    ''' <summary>
    ''' Backing arrays for the two memories; initDecoder assigns them into L21Mem, so both names
    ''' refer to the same arrays.
    ''' </summary>
    Public arrayRows1(maxRows) As String
    Public arrayTheresData1(maxRows) As Boolean
    Public arrayRows2(maxRows) As String
    Public arrayTheresData2(maxRows) As Boolean
    Public L21Mem(2) As MemType

    ''' <summary>
    ''' Handles one byte. Its text or control result goes into memory and into outString, which is
    ''' set only when on channel. It returns 0 normally, 1 after displayed memory is erased or
    ''' memories are flipped, and 3 after a roll-up carriage return. inString must hold at least one
    ''' character, because Asc raises an exception on an empty string.
    ''' </summary>
    Function L21Decode(inString As String, ByRef outString As String) As Integer
        Dim useChars As String
        Dim extB1 As String
        Dim extB2 As String
        Dim o As String
        Dim iPairChannel As Integer
        iPairChannel = -1

        Select Case iL21Chn
            Case CC1
            Case CC2
            Case CC3
            Case CC4
        End Select

        ' Special-character table indexed by second byte minus 47, so second byte 48 picks
        ' position 1, "®"; if iMusicSub is one character, positions 1 to 16 cover second bytes 48
        ' to 63.
        useChars = "®°½¿™¢£" & PublicVars.iMusicSub & "à èâêîôû"
        ' Extended-character tables for first bytes 0x12 and 0x13, indexed by second byte minus
        ' 31, so 32 picks position 1 and 63 picks position 32.
        extB1 = "ÁÉÓÚÜü‘¡*'—©?•""""ÀÂÇÈÊËëÎÏïÔÙùÛ«»"
        extB2 = "ÃãÍÌìÒòÕõ{}\^_¦~ÄäÖöß¥¤|ÅåØø????"

        ' The erase deferred by a carriage return happens here, before the new byte, so the caller
        ' first gets the finished row and the memory is cleared afterwards.
        If bBetterErase Then
            eraseDisplayedMemory()
            bBetterErase = False
        End If
        o = ""
        L21Decode = 0

        Dim s1 As String
        s1 = Mid(inString, 1, 1)
        ' Bytes 32 to 126 are either text or the second byte of a control pair; every other byte
        ' is handled in the Else branch below.
        If Asc(s1) >= maxCols And Asc(s1) < 127 Then
            If Not bIgnoreBytes Then
                If Not InCtrlByte Then
                    ' Text is dropped until a channel-select pair for iL21Chn has set bOnChannel.
                    If bOnChannel = False Then
                        o = ""
                        L21Decode = 0
                        Exit Function
                    End If
                    ' Clearing the remembered pair lets the next control pair act even if it
                    ' repeats the one before this text.
                    ctrlB1o = "" : ctrlB2o = ""
                    ' Substitutes the bytes that the caption character set maps to accented
                    ' letters and symbols; every other printable byte is stored unchanged.
                    If s1 = "*" Then
                        s1 = "á"
                    ElseIf s1 = "\" Then
                        s1 = "é"
                    ElseIf s1 = "^" Then
                        s1 = "í"
                    ElseIf s1 = "_" Then
                        s1 = "ó"
                    ElseIf s1 = "`" Then
                        s1 = "ú"
                    ElseIf s1 = "{" Then
                        s1 = "ç"
                    ElseIf s1 = "|" Then
                        s1 = "÷"
                    ElseIf s1 = "}" Then
                        s1 = "Ñ"
                    ElseIf s1 = "~" Then
                        s1 = "ñ"

                    End If
                    ' Mid assignment replaces exactly one character at column c, so the row keeps
                    ' its 32-character length.
                    Mid(L21Mem(curMem).row(r), c, 1) = s1
                    L21Mem(curMem).theresData(r) = True

                    ' The column stops at 32, so further characters keep overwriting the last cell
                    ' instead of wrapping.
                    c = IIf(c < maxCols, c + 1, c)
                    If curMem = NM Then bNonDisplayedData = True

                Else ' In Control Byte
                    o = ""
                    ctrlB2 = s1
                    ' Only the first of consecutive identical pairs acts; repeats are skipped
                    ' until text or a different pair clears the remembered pair.
                    If ctrlB1 <> ctrlB1o Or ctrlB2 <> ctrlB2o Then
                        ' First bytes select row groups for address codes: 0x10 row 11, 0x11 rows
                        ' 1-2, 0x12 rows 3-4, 0x13 rows 12-13, 0x14/0x1C rows 14-15, 0x15/0x1D
                        ' rows 5-6, 0x16 rows 7-8, 0x17 rows 9-10. Other first bytes have no case
                        ' and only update the remembered pair.
                        Select Case Asc(ctrlB1)
                            Case &H10
                                If Not bOnChannel Then Exit Select
                                Select Case Asc(ctrlB2)
                                    Case 32 To 47

                                    Case 64 To 79
                                        ' An address code with no indent puts the cursor at column
                                        ' 1 and outputs a single space.
                                        r = 11 : c = 1 : o = " "

                                    Case 80 To 95
                                        ' Indent codes come in pairs: 84 gives Int(4 / 2) * 4 + 1
                                        ' = 9, and 85 gives Int(2.5) * 4 + 1 = 9 too, so 80 to 95
                                        ' place c on 1, 5, ..., 29.
                                        r = 11 : c = Int((Asc(ctrlB2) - 80) / 2) * 4 + 1
                                End Select
                            Case &H11
                                If Not bOnChannel Then Exit Select
                                Select Case Asc(ctrlB2)
                                    Case 32 To 47
                                        ' A transparent space is stored as a plain space and
                                        ' advances the cursor like text.
                                        o = " "
                                        Mid(L21Mem(curMem).row(r), c, 1) = o
                                        L21Mem(curMem).theresData(r) = True
                                        c = IIf(c < maxCols, c + 1, c)

                                    Case 48 To 63
                                        o = Mid(useChars, Asc(ctrlB2) - 47, 1)
                                        Mid(L21Mem(curMem).row(r), c, 1) = o
                                        L21Mem(curMem).theresData(r) = True
                                        c = IIf(c < maxCols, c + 1, c)

                                    Case 64 To 79
                                        r = 1 : c = 1 : o = " "

                                    Case 80 To 95
                                        r = 1 : c = Int((Asc(ctrlB2) - 80) / 2) * 4 + 1

                                    Case 96 To 111
                                        r = 2 : c = 1 : o = " "

                                    Case 112 To 127
                                        r = 2 : c = Int((Asc(ctrlB2) - 112) / 2) * 4 + 1

                                End Select

                            Case &H12
                                If Not bOnChannel Then Exit Select
                                Select Case Asc(ctrlB2)
                                    Case 32 To 63
                                        o = Mid(extB1, Asc(ctrlB2) - 31, 1)
                                        ' Steps back one column so the extended character replaces
                                        ' the cell written just before it; at column 1 it writes
                                        ' in place.
                                        If c > 1 Then c = c - 1
                                        Mid(L21Mem(curMem).row(r), c, 1) = o
                                        L21Mem(curMem).theresData(r) = True
                                        c = IIf(c < maxCols, c + 1, c)

                                    Case 64 To 79
                                        r = 3 : c = 1 : o = " "
                                    Case 80 To 95
                                        r = 3 : c = Int((Asc(ctrlB2) - 80) / 2) * 4 + 1
                                    Case 96 To 111
                                        r = 4 : c = 1 : o = " "
                                    Case 112 To 127
                                        r = 4 : c = Int((Asc(ctrlB2) - 112) / 2) * 4 + 1

                                End Select
                            Case &H13
                                If Not bOnChannel Then Exit Select
                                Select Case Asc(ctrlB2)
                                    Case 32 To 63
                                        o = Mid(extB2, Asc(ctrlB2) - 31, 1)
                                        If c > 1 Then c = c - 1
                                        Mid(L21Mem(curMem).row(r), c, 1) = o
                                        L21Mem(curMem).theresData(r) = True
                                        c = IIf(c < maxCols, c + 1, c)

                                    Case 64 To 79
                                        r = 12 : c = 1 : o = " "
                                    Case 80 To 95
                                        r = 12 : c = Int((Asc(ctrlB2) - 80) / 2) * 4 + 1
                                    Case 96 To 111
                                        r = 13 : c = 1 : o = " "
                                    Case 112 To 127
                                        r = 13 : c = Int((Asc(ctrlB2) - 112) / 2) * 4 + 1

                                End Select

                            ' Second bytes 32–47 with first byte 0x14 select CC1, and with 0x1C
                            ' select CC2. On a channel mismatch, Exit Select leaves the outer
                            ' Select, so the command itself is skipped. Every other control pair,
                            ' like text, acts only while these last selected the decoder's channel.
                            Case &H14, &H1C ' Notes: Since this is a 2 byte control code as of now, we have to
                                '  have a way to check both channels
                                If Asc(ctrlB1) = &H14 Then
                                    If Asc(ctrlB2) >= maxCols And Asc(ctrlB2) <= 47 Then
                                        iPairChannel = CC1
                                        If iL21Chn <> iPairChannel Then
                                            bOnChannel = False
                                            o = ""
                                            Exit Select
                                        End If
                                        bOnChannel = True
                                    End If
                                ElseIf Asc(ctrlB1) = &H1C Then
                                    If Asc(ctrlB2) >= maxCols And Asc(ctrlB2) <= 47 Then
                                        iPairChannel = CC2
                                        If iL21Chn <> iPairChannel Then
                                            bOnChannel = False
                                            o = ""
                                            Exit Select
                                        End If
                                        bOnChannel = True
                                    End If
                                End If
                                If Not bOnChannel Then Exit Select
                                Select Case Asc(ctrlB2)
                                    Case maxCols ' 32
                                        ' Later text goes into non-displayed memory, building a
                                        ' pop-on caption that appears only on a flip.
                                        curMem = NM
                                        iStyle = StylePop
                                    Case 33
                                        ' Backspace moves left and blanks that cell; theresData
                                        ' for the row is left set.
                                        If c <> 1 Then
                                            c = c - 1
                                            Mid(L21Mem(curMem).row(r), c, 1) = " "
                                        End If
                                    Case 34 To 36
                                    Case 37 To 39
                                        ' Entering roll-up from another style clears both
                                        ' memories; repeating a roll-up command while already in
                                        ' roll-up keeps the text.
                                        If iStyle <> StyleRoll Then
                                            eraseDisplayedMemory()
                                            eraseNonDisplayedMemory()
                                            iRollBase = maxRows
                                        End If
                                        curMem = DM
                                        iStyle = StyleRoll
                                        ' Maps 37, 38 and 39 to 2, 3 and 4; for example 38 gives
                                        ' 38 - 37 + 2 = 3.
                                        iRollType = Asc(ctrlB2) - 37 + 2
                                        bNonDisplayedData = False

                                    Case 40
                                    Case 41
                                        curMem = DM
                                        ' Paint-on writes straight into displayed memory.
                                        iStyle = StylePaint
                                        bNonDisplayedData = False
                                    Case 42 To 43
                                    Case 44 ' Note: The Spec calls for only non-displayed mem to be reset. Not sure if displayed also
                                        ' Return value 1 tells the caller that displayed memory
                                        ' changed.
                                        eraseDisplayedMemory()
                                        r = 1 : c = 1
                                        L21Decode = 1
                                    Case 45 ' cr
                                        ' Carriage return acts only in roll-up.
                                        If iStyle = StyleRoll Then
                                            ' The current row of displayed memory is returned as
                                            ' the finished line, the cursor moves to column 1 of
                                            ' row 15, and the clearing waits for the next call
                                            ' through bBetterErase.
                                            o = L21Mem(DM).row(r)
                                            c = 1
                                            r = 15
                                            L21Decode = 3
                                            bBetterErase = True
                                            'CR is only for roll-up captions.
                                        End If
                                    Case 46
                                        eraseNonDisplayedMemory()
                                        bNonDisplayedData = False
                                    Case 47
                                        ' After the swap, the pop-on caption built in
                                        ' non-displayed memory is shown; the cursor resets for the
                                        ' next caption and the call returns 1.
                                        FlipMemory()
                                        r = 1 : c = 1
                                        L21Decode = 1
                                        bNonDisplayedData = False
                                    Case 64 To 79
                                        r = 14 : c = 1 : o = " "
                                    Case 80 To 95
                                        r = 14 : c = Int((Asc(ctrlB2) - 80) / 2) * 4 + 1
                                    Case 96 To 111
                                        r = 15 : c = 1 : o = " "
                                    Case 112 To 127
                                        r = 15 : c = Int((Asc(ctrlB2) - 112) / 2) * 4 + 1

                                End Select
                            ' Same command set as the 0x14/0x1C branch for first bytes 0x15 and
                            ' 0x1D; its address codes select rows 5 and 6, and it does not clear
                            ' bNonDisplayedData.
                            Case &H15, &H1D
                                If Asc(ctrlB1) = &H15 Then
                                    If Asc(ctrlB2) >= maxCols And Asc(ctrlB2) <= 47 Then
                                        iPairChannel = CC1
                                        If iL21Chn <> iPairChannel Then
                                            bOnChannel = False
                                            o = ""
                                            Exit Select
                                        End If
                                        bOnChannel = True
                                    End If
                                ElseIf Asc(ctrlB1) = &H1D Then
                                    If Asc(ctrlB2) >= maxCols And Asc(ctrlB2) <= 47 Then
                                        iPairChannel = CC2
                                        If iL21Chn <> iPairChannel Then
                                            bOnChannel = False
                                            o = ""
                                            Exit Select
                                        End If
                                        bOnChannel = True
                                    End If
                                End If
                                If Not bOnChannel Then Exit Select

                                Select Case Asc(ctrlB2)
                                    Case maxCols ' 32
                                        curMem = NM
                                        iStyle = StylePop
                                    Case 33
                                        If c <> 1 Then
                                            c = c - 1
                                            Mid(L21Mem(curMem).row(r), c, 1) = " "
                                        End If
                                    Case 34 To 36
                                    Case 37 To 39
                                        If iStyle <> StyleRoll Then
                                            eraseDisplayedMemory()
                                            eraseNonDisplayedMemory()
                                            iRollBase = maxRows
                                        End If
                                        curMem = DM
                                        iStyle = StyleRoll
                                        iRollType = Asc(ctrlB2) - 37 + 2
                                    Case 40
                                    Case 41
                                        curMem = DM
                                        iStyle = StylePaint
                                    Case 42 To 43

                                    Case 44
                                        eraseDisplayedMemory()
                                        r = 1 : c = 1
                                        L21Decode = 1
                                    Case 45 ' cr

                                        If iStyle = StyleRoll Then
                                            o = L21Mem(DM).row(r)
                                            c = 1
                                            r = 15
                                            L21Decode = 3
                                            bBetterErase = True
                                        End If
                                    Case 46
                                        eraseNonDisplayedMemory()
                                    Case 47
                                        FlipMemory()
                                        r = 1 : c = 1
                                        L21Decode = 1
                                    Case 64 To 79
                                        r = 5 : c = 1 : o = " "
                                    Case 80 To 95
                                        r = 5 : c = Int((Asc(ctrlB2) - 80) / 2) * 4 + 1
                                    Case 96 To 111
                                        r = 6 : c = 1 : o = " "
                                    Case 112 To 127
                                        r = 6 : c = Int((Asc(ctrlB2) - 112) / 2) * 4 + 1

                                End Select
                            Case &H16
                                If Not bOnChannel Then Exit Select
                                Select Case Asc(ctrlB2)
                                    Case 64 To 79
                                        r = 7 : c = 1 : o = " "
                                    Case 80 To 95
                                        r = 7 : c = Int((Asc(ctrlB2) - 80) / 2) * 4 + 1
                                    Case 96 To 111
                                        r = 8 : c = 1 : o = " "
                                    Case 112 To 127
                                        r = 8 : c = Int((Asc(ctrlB2) - 112) / 2) * 4 + 1

                                End Select
                            Case &H17
                                If Not bOnChannel Then Exit Select
                                Select Case Asc(ctrlB2)
                                    Case 33 To 35
                                        ' Tab offsets move the cursor 1, 2 or 3 columns with no
                                        ' write; for example c = 30 with 35 gives 33, which is
                                        ' clamped to 32.
                                        c = c + (Asc(ctrlB2) - 33 + 1)
                                        If c > maxCols Then c = maxCols
                                    Case 36 To 42
                                    Case 45 To 47
                                    Case 64 To 79
                                        r = 9 : c = 1 : o = " "
                                    Case 80 To 95
                                        r = 9 : c = Int((Asc(ctrlB2) - 80) / 2) * 4 + 1
                                    Case 96 To 111
                                        r = 10 : c = 1 : o = " "
                                    Case 112 To 127
                                        r = 10 : c = Int((Asc(ctrlB2) - 112) / 2) * 4 + 1
                                End Select

                        End Select
                        ' Runs after every new pair, so any iRollBase value set inside the
                        ' branches above is replaced by the current row.
                        iRollBase = r
                    End If
                    ' The pair is remembered even when it was skipped as a repeat, and the pair
                    ' state is cleared so the next printable byte is treated as text.
                    ctrlB1o = ctrlB1 : ctrlB2o = ctrlB2
                    ctrlB1 = "" : ctrlB2 = "" : InCtrlByte = False
                End If
            End If
        Else
            Select Case Asc(s1)
                ' A first byte 0x10 to 0x1F starts a pair and ends any ignoring of bytes.
                Case &H10 To &H1F
                    InCtrlByte = True
                    ctrlB1 = s1
                    bIgnoreBytes = False
                Case Else
                    ' Any other non-printable byte, such as a null, cancels a half-built pair and
                    ' discards text until the next control first byte.
                    InCtrlByte = False
                    ctrlB1 = ""
                    ctrlB2 = ""
                    bIgnoreBytes = True
            End Select
        End If
        ' While off channel, only an empty string is returned, even when a command set o.
        If bOnChannel = True Then
            outString = o
        Else
            outString = ""
        End If
    End Function

    ''' <summary>
    ''' Turns one caption byte into text for output without using the memories. Characters pass
    ''' through, and row-address codes become "&lt;br&gt;" plus CR LF in pop-on style. It returns
    ''' True only for second bytes 45 and 47 of the 0x14/0x1C and 0x15/0x1D commands. No channel
    ''' check is made here.
    ''' </summary>
    Function L21ToDW(inString As String, ByRef outString As String) As Boolean
        Dim useChars As String
        Dim o As String
        L21ToDW = False
        ' Its own special-character table, indexed by second byte minus 47 like the one in
        ' L21Decode, but holding no music substitute.
        useChars = "®°½¨™¢£*à èâêîôû"
        o = ""

        Dim s1 As String
        s1 = Mid(inString, 1, 1)
        ' Unlike L21Decode, every byte of 32 or above, including 127 and higher, goes down the
        ' printable path.
        If Asc(s1) < maxCols Then
            Select Case Asc(s1)
                Case &H10 To &H1F
                    InCtrlByte = True
                    ctrlB1 = s1
                Case Else
                    InCtrlByte = False
                    ctrlB1 = ""
                    ctrlB2 = ""
            End Select

        Else
            ' bIgnoreBytes is read here but only set by L21Decode.
            If Not bIgnoreBytes Then
                If Not InCtrlByte Then
                    ctrlB1o = "" : ctrlB2o = ""
                    ' A dollar sign gets a leading space; all other text bytes are returned as
                    ' they are.
                    If s1 = "$" Then o = " $" Else o = s1
                Else ' In Control Byte
                    o = ""
                    ctrlB2 = s1
                    ' Repeated identical pairs are skipped, the same as in L21Decode.
                    If ctrlB1 <> ctrlB1o Or ctrlB2 <> ctrlB2o Then
                        Select Case Asc(ctrlB1)
                            Case &H10
                                Select Case Asc(ctrlB2)
                                    Case 32 To 47
                                    Case 64 To 95
                                        iCurDecRow = 11
                                        ' A row change adds a line break only in pop-on style,
                                        ' and only when the row differs from the last one that
                                        ' produced a break.
                                        If iCurDecRow <> iOldDecRow And iStyle = StylePop Then
                                            o = "<br>" & vbNL
                                            iOldDecRow = iCurDecRow
                                        End If
                                End Select
                            Case &H11
                                Select Case Asc(ctrlB2)
                                    Case 32 To 47
                                        o = " "
                                    Case 48 To 63
                                        o = Mid(useChars, Asc(ctrlB2) - 47, 1)
                                    Case 64 To 95
                                        iCurDecRow = 1
                                        If iCurDecRow <> iOldDecRow And iStyle = StylePop Then
                                            o = "<br>" & vbNL
                                            iOldDecRow = iCurDecRow
                                        End If
                                    Case 96 To 127
                                        iCurDecRow = 2
                                        If iCurDecRow <> iOldDecRow And iStyle = StylePop Then
                                            o = "<br>" & vbNL
                                            iOldDecRow = iCurDecRow
                                        End If
                                End Select

                            Case &H12
                                Select Case Asc(ctrlB2)
                                    Case 32 To 63
                                        ' Extended characters are shown as a question mark.
                                        o = "?"
                                    Case 64 To 95
                                        iCurDecRow = 3
                                        If iCurDecRow <> iOldDecRow And iStyle = StylePop Then
                                            o = "<br>" & vbNL
                                            iOldDecRow = iCurDecRow
                                        End If
                                    Case 96 To 127
                                        iCurDecRow = 4
                                        If iCurDecRow <> iOldDecRow And iStyle = StylePop Then
                                            o = "<br>" & vbNL
                                            iOldDecRow = iCurDecRow
                                        End If
                                End Select
                            Case &H13
                                Select Case Asc(ctrlB2)
                                    Case 32 To 63
                                        o = "?"
                                    Case 64 To 95
                                        iCurDecRow = 12

                                        If iCurDecRow <> iOldDecRow And iStyle = StylePop Then
                                            o = "<br>" & vbNL
                                            iOldDecRow = iCurDecRow
                                        End If
                                    Case 96 To 127
                                        iCurDecRow = 13

                                        If iCurDecRow <> iOldDecRow And iStyle = StylePop Then
                                            o = "<br>" & vbNL
                                            iOldDecRow = iCurDecRow
                                        End If
                                End Select

                            Case &H14, &H1C
                                Select Case Asc(ctrlB2)
                                    Case 32
                                        iStyle = StylePop
                                    Case 33 To 36
                                    Case 37 To 39
                                        iStyle = StyleRoll
                                    Case 40
                                    Case 41
                                        iStyle = StylePaint
                                    Case 42 To 43
                                    Case 44
                                        ' Second byte 44 yields a bare CR LF without "<br>".
                                        o = vbNL
                                    Case 45
                                        ' Second byte 45 ends a line with a break and returns
                                        ' True.
                                        o = "<br>" & vbNL
                                        L21ToDW = True

                                    Case 47
                                        ' Second byte 47 yields a double break and returns True.
                                        o = "<br><br>" : L21ToDW = True

                                    Case 64 To 95
                                        iCurDecRow = 14
                                        If iCurDecRow <> iOldDecRow And iStyle = StylePop Then
                                            o = "<br>" & vbNL
                                            iOldDecRow = iCurDecRow
                                        End If

                                    Case 96 To 127
                                        iCurDecRow = 15
                                        If iCurDecRow <> iOldDecRow And iStyle = StylePop Then
                                            o = "<br>" & vbNL
                                            iOldDecRow = iCurDecRow
                                        End If
                                End Select
                            Case &H15, &H1D
                                Select Case Asc(ctrlB2)
                                    Case 32
                                        iStyle = StylePop
                                    Case 33 To 36
                                    Case 37 To 39
                                        iStyle = StyleRoll
                                    Case 40
                                    Case 41
                                        iStyle = StylePaint
                                    Case 42 To 43
                                    Case 44
                                        o = vbNL
                                    Case 45
                                        o = "<br>" & vbNL
                                        L21ToDW = True

                                    Case 47
                                        o = "<br><br>" : L21ToDW = True
                                    Case 64 To 95
                                        iCurDecRow = 5
                                        If iCurDecRow <> iOldDecRow And iStyle = StylePop Then
                                            o = "<br>" & vbNL
                                            iOldDecRow = iCurDecRow
                                        End If

                                    Case 96 To 127
                                        iCurDecRow = 6
                                        If iCurDecRow <> iOldDecRow And iStyle = StylePop Then
                                            o = "<br>" & vbNL
                                            iOldDecRow = iCurDecRow
                                        End If
                                End Select
                            Case &H16
                                Select Case Asc(ctrlB2)
                                    Case 64 To 95

                                        iCurDecRow = 7
                                        If iCurDecRow <> iOldDecRow And iStyle = StylePop Then
                                            o = "<br>" & vbNL
                                            iOldDecRow = iCurDecRow
                                        End If

                                    Case 96 To 127

                                        iCurDecRow = 8
                                        If iCurDecRow <> iOldDecRow And iStyle = StylePop Then
                                            o = "<br>" & vbNL
                                            iOldDecRow = iCurDecRow
                                        End If
                                End Select
                            Case &H17

                                Select Case Asc(ctrlB2)
                                    Case 33 To 35
                                    Case 36 To 42
                                    Case 45 To 47
                                    Case 64 To 95
                                        iCurDecRow = 9

                                        If iCurDecRow <> iOldDecRow And iStyle = StylePop Then
                                            o = "<br>" & vbNL
                                            iOldDecRow = iCurDecRow
                                        End If
                                    Case 96 To 127

                                        iCurDecRow = 10

                                        If iCurDecRow <> iOldDecRow And iStyle = StylePop Then
                                            o = "<br>" & vbNL
                                            iOldDecRow = iCurDecRow
                                        End If
                                End Select

                        End Select
                    End If
                    ctrlB1o = ctrlB1 : ctrlB2o = ctrlB2
                    ctrlB1 = "" : ctrlB2 = "" : InCtrlByte = False
                End If
            End If
        End If

        ' Unlike L21Decode, outString is always assigned here.
        outString = o
    End Function
    ''' <summary>
    ''' Resets the decoder: cursor at row 1, column 1, pop-on style writing into non-displayed
    ''' memory, both memories blank, pair state cleared, and off channel until a channel-select pair
    ''' arrives.
    ''' </summary>
    Sub initDecoder()
        Call DataWall.initDataWallVars()
        r = 1 : c = 1
        ' L21Mem index 0 is never used; the two memories live at 1 and 2.
        DM = 1 : NM = 2
        curMem = NM
        iStyle = StylePop
        ' CC1 + 1 and CC2 + 1 give indices 1 and 2, matching the memory indices that fillMem
        ' passes in.
        statTest(CC1 + 1) = "11111111111111111111111111111111"
        statTest(CC2 + 1) = "22222222222222222222222222222222"
        For i As Integer = 1 To maxRows
            arrayRows1(i) = Space(maxCols)
            arrayTheresData1(i) = False

            arrayRows2(i) = Space(maxCols)
            arrayTheresData2(i) = False
        Next

        ' Arrays are reference types, so L21Mem(DM).row is the same array as arrayRows1, and
        ' writes through either name are visible through both.
        L21Mem(DM).row = arrayRows1
        L21Mem(DM).theresData = arrayTheresData1

        L21Mem(NM).row = arrayRows2
        L21Mem(NM).theresData = arrayTheresData2

        Call eraseDisplayedMemory()
        Call eraseNonDisplayedMemory()
        bBetterErase = False
        ctrlB1 = ""
        ctrlB2 = ""
        ctrlB1o = ""
        ctrlB2o = ""
        InCtrlByte = False
        bIgnoreBytes = False
        bOnChannel = False

    End Sub
    ''' <summary>
    ''' Fills all 15 rows of memory which with statTest(which); the pattern follows the memory
    ''' index, not whether that memory is displayed now.
    ''' </summary>
    Sub fillMem(which As Integer)
        For i As Integer = 1 To maxRows
            L21Mem(which).row(i) = statTest(which)
            L21Mem(which).theresData(i) = True
        Next i
    End Sub
    ''' <summary>
    ''' Stores s as row r of memory mem, padded or cut to exactly 32 characters: "HELLO" gains 27
    ''' spaces, and a 40-character string keeps its first 32. r must be within 0 to maxRows.
    ''' </summary>
    Sub copyStringToMem(ByVal mem As Integer, r As Integer, s As String)
        Dim sLen As Integer
        Dim workString As String
        workString = s
        sLen = Len(workString)
        If sLen < maxCols Then
            workString = workString & Space(maxCols - sLen)
        ElseIf sLen > maxCols Then
            workString = Mid(workString, 1, maxCols)
        End If
        L21Mem(mem).row(r) = workString
        L21Mem(mem).theresData(r) = True
    End Sub
    ''' <summary>
    ''' Clears rows 1 to 15 of whichever memory DM points at; row index 0 is not touched.
    ''' </summary>
    Public Sub eraseDisplayedMemory()
        For i As Integer = 1 To maxRows
            L21Mem(DM).row(i) = Space(maxCols)
            L21Mem(DM).theresData(i) = False

        Next
    End Sub
    Public Sub eraseNonDisplayedMemory()
        For i As Integer = 1 To maxRows
            L21Mem(NM).row(i) = Space(maxCols)
            L21Mem(NM).theresData(i) = False
        Next
    End Sub
    Sub FlipMemory()
        ' this sub flips displayed memory keeping track of which
        ' direction it is flipping between
        Dim tempMem As Integer
        ' Only the indices are swapped; curMem keeps its value, so text that went to NM now goes
        ' to the newly displayed memory until a command sets curMem again.
        tempMem = DM
        DM = NM
        NM = tempMem
        itoeMem(DM)
        itoeMem(NM)

    End Sub
    ''' <summary>
    ''' Joins the 15 rows with CR LF between them and none at the end; 32-character rows give 15 *
    ''' 32 + 14 * 2 = 508 characters.
    ''' </summary>
    Function itoeMem(which As Integer) As String
        Dim i As Integer
        itoeMem = ""
        For i = 1 To maxRows
            If i <> maxRows Then
                itoeMem = itoeMem & L21Mem(which).row(i) & vbNL
            Else
                itoeMem = itoeMem & L21Mem(which).row(i)

            End If
        Next
    End Function
    ''' <summary>
    ''' Builds the DataWall byte string for memory which: a fixed prefix, one record per non-blank
    ''' row, blank records up to four, and a fixed suffix.
    ''' </summary>
    Function itoiDW(which As Integer) As String
        Dim i As Integer
        Dim temp As String
        Dim rowflag As Integer
        Dim outString As String
        itoiDW = ""
        temp = ""
        rowflag = 0
        outString = PublicVars.fromReadable("û01û20û7F/û01")
        For i = 1 To maxRows
            ' Rows holding only spaces are skipped, so the records number the rows that have text,
            ' not their positions in memory.
            If Len(LTrim(RTrim(L21Mem(which).row(i)))) > 0 Then
                ' The check comes before the increment, so up to five rows are emitted before the
                ' loop stops.
                If rowflag > 4 Then Exit For
                rowflag = rowflag + 1

                ' Each record is a space, a row marker Chr(32 + rowflag - 1) (Chr(32) for the
                ' first row with text, Chr(33) for the second), a space, the row passed through
                ' DataWall.revString, and Chr(1).
                temp = " " & Chr(maxCols + rowflag - 1) & " " & DataWall.revString(L21Mem(which).row(i)) & Chr(1)


                ' The music-note substitute is replaced by Chr(127) throughout the record,
                ' compared as text.
                temp = Replace(temp, PublicVars.iMusicSub, Chr(127), 1, -1, vbTextCompare)
                outString = outString & temp

            End If


        Next

        ' Pads with blank 32-space records whose markers continue the numbering: with two rows
        ' emitted, i = 1 and 2 give Chr(34) and Chr(35). With five rows emitted, 4 - 5 = -1 and no
        ' padding is added.
        For i = 1 To 4 - rowflag

            temp = " " & Chr(maxCols + rowflag - 1 + i) & " " & Space(maxCols) & Chr(1)
            outString = outString & temp
        Next

        outString = outString & PublicVars.fromReadable("û20û7F û01")
        itoiDW = outString
    End Function
End Module
