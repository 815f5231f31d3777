' Edits a guide script in a rich text box, where the user can search it, stamp its
' blank-line-separated blocks with ";[n]" or prefixed ";" markers, and save it. Saving strips the
' ";[n]" markers, writes the text as UTF-8 to g_sGuideScriptFilePath, asks frmTimecode to reload
' the file and closes the form. Both numbering passes share mecount: each pass resets it to 1
' before a regex Replace whose evaluator stamps and increments it once per match, so numbers
' follow text order. Find calls BottomLine, which queries the Windows control through SendMessage,
' to scroll only when a match is out of view.
Option Explicit On

Imports System
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Public Class frmEditor
    Private mecount As Integer = 1
    ''' <summary>
    ''' Windows edit and rich edit message numbers, sent to rtbFile's handle through the SendMessage
    ''' declarations below.
    ''' </summary>
    Const EM_GETLINECOUNT As Integer = 186
    Const EM_LINEFROMCHAR As Integer = 201
    Const EM_GETFIRSTVISIBLELINE As Integer = 206
    Const EM_GETRECT As Integer = 178
    Const WM_USER As Long = &H400
    Const EM_CHARFROMPOS As Long = &HD7
    Const EM_EXLINEFROMCHAR As Long = (WM_USER + 54)
    Const EM_GETLINE As Long = 196
    Const EM_LINELENGTH As Long = &HC1
    ''' <summary>
    ''' All four bind to SendMessageA and differ only in how lParam is passed: by reference, as a
    ''' plain Integer, or as a pointer to unmanaged memory holding a structure.
    ''' </summary>
    Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As IntPtr) As Integer
    Declare Function SendMessageLong Lib "user32" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Long
    Declare Function SendMessageRectangle Lib "user32" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As Long
    Declare Function SendMessagePoint Lib "user32" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As Long
    ''' <summary>
    ''' Field order and 32-bit sizes match the Win32 RECT, so Marshal.PtrToStructure can read what
    ''' EM_GETRECT writes.
    ''' </summary>
    Structure RECT
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim writer As New StreamWriter(g_sGuideScriptFilePath, False, System.Text.Encoding.UTF8)
        Dim sIn As String = Me.rtbFile.Text
        ' Each marker goes together with the line break before it, so LF LF ;[3] LF HELLO becomes
        ' LF LF HELLO, keeping one blank line between blocks.
        Dim re As New Regex("[\n\r];\[[0-9]+\]")
        Dim sWithoutMarkers As String = re.Replace(sIn, "")
        Try
            writer.Write(sWithoutMarkers)
        Finally
            writer.Close()
        End Try
        writer.Close()
        writer.Dispose()
        '2-12-2019
        frmTimecode.doReloadFile()
        Me.Close()
    End Sub

    Private Sub doFind()
        Dim findMe As String = Me.tbFind.Text
        Dim firstCharPosition As Integer = 0
        ' With no selection the search starts at the caret; with one it starts just past the
        ' selected text, so pressing Find again steps to the next match. InStr is 1-based and
        ' case-insensitive, hence the -1 for SelectionStart. The search never wraps, so after the
        ' last match it reports not found.
        If Me.rtbFile.SelectionLength = 0 Then
            firstCharPosition = InStr(Me.rtbFile.SelectionStart + 1, Me.rtbFile.Text, findMe, CompareMethod.Text)
            If firstCharPosition > 0 Then
                Me.rtbFile.SelectionStart = firstCharPosition - 1
                Me.rtbFile.SelectionLength = findMe.Length
                ' Scrolls only when the match lies below the last visible line, as reported by
                ' BottomLine.
                If (Me.rtbFile.GetLineFromCharIndex(firstCharPosition) > BottomLine()) Then
                    Me.rtbFile.ScrollToCaret()
                End If
            Else
                MsgBox("[" & findMe & "] not found!")
            End If
        Else
            firstCharPosition = InStr((Me.rtbFile.SelectionStart + 1 + Me.rtbFile.SelectionLength), Me.rtbFile.Text, findMe, CompareMethod.Text)
            If firstCharPosition > 0 Then
                Me.rtbFile.SelectionStart = firstCharPosition - 1
                Me.rtbFile.SelectionLength = findMe.Length
                If (Me.rtbFile.GetLineFromCharIndex(firstCharPosition) > BottomLine()) Then
                    Me.rtbFile.ScrollToCaret()
                End If
            Else
                MsgBox("[" & findMe & "] not found!")
            End If
        End If
    End Sub
    Private Sub btnFind_Click(sender As Object, e As EventArgs) Handles btnFind.Click
        doFind()
    End Sub

    Private Sub tbFind_KeyDown(sender As Object, e As KeyEventArgs) Handles tbFind.KeyDown
        If e.KeyValue = Keys.Enter Then
            doFind()
        End If
    End Sub

    Public Sub addNumbers()

        Dim sIn As String = Me.rtbFile.Text
        Dim re As New System.Text.RegularExpressions.Regex("[\n\r];\[[0-9]+\]")
        sIn = re.Replace(sIn, "")
        mecount = 1
        ' A match is a line break, any whitespace including more blank lines, another line break,
        ' then the block's first word; the whole run is replaced, so several blank lines collapse
        ' to one. A block at the very start of the text has no line break before it and gets no
        ' marker.
        Dim ree As New System.Text.RegularExpressions.Regex("[\n\r]\s*[\n\r]([a-zA-Z0-9#;<>&]+)")
        Dim sOut As String = ree.Replace(sIn, AddressOf myMatchEvalForSynthetic)
        Me.rtbFile.Text = sOut

    End Sub

    Private Sub reNumber()
        Dim sIn As String = Me.rtbFile.Text
        ' Removes markers such as ;12 or ;3-4, a semicolon followed only by digits and hyphens.
        Dim re As New System.Text.RegularExpressions.Regex("[\n\r];[0-9\-]+")
        sIn = re.Replace(sIn, "")
        mecount = 1
        ' Same block pattern as in addNumbers, except that > cannot start a block here.
        Dim ree As New System.Text.RegularExpressions.Regex("[\n\r]\s*[\n\r]([a-zA-Z0-9#;<&]+)")
        Dim sOut As String = ree.Replace(sIn, AddressOf myMatchEvalForRenumbering)
        Me.rtbFile.Text = sOut
    End Sub


    Private Function myMatchEvalForSynthetic(ByVal m As Object) As String
        Dim s As String
        ' Example: the third block starting HELLO becomes LF LF ;[3] LF HELLO, whatever line
        ' breaks the input used; the editor's text holds line feeds only.
        s = vbLf + vbLf + ";[" + mecount.ToString + "]" + vbLf + m.groups(1).ToString
        mecount += 1
        Return s
    End Function

    Private Function myMatchEvalForRenumbering(ByVal m As Object) As String
        Dim sPrefix As String = tbPrefix.Text
        Dim s As String
        ' Example: prefix A on the second block gives LF LF ;A2 LF followed by the block's first
        ' word.
        s = vbLf + vbLf + ";" + sPrefix + mecount.ToString + vbLf + m.groups(1).ToString
        mecount += 1
        Return s
    End Function
    ''' <summary>
    ''' Zero-based index of the first line shown in rtbFile.
    ''' </summary>
    Public Function TopLine() As Long
        On Error Resume Next
        Return SendMessageLong(Me.rtbFile.Handle, EM_GETFIRSTVISIBLELINE, 0, 0)
    End Function

    Public Function BottomLine() As Long
        ' A failing step is skipped rather than raised, so the result can stay 0.
        On Error Resume Next
        Dim pos As Long
        Dim ptPoint As Point
        Dim rcRich As RECT
        Dim cpBottomRight As ULong
        Dim ptrRectangle As IntPtr = IntPtr.Zero
        ' EM_GETRECT fills a RECT at the address passed, so one is allocated in unmanaged memory
        ' and read back after the call.
        ptrRectangle = Runtime.InteropServices.Marshal.AllocHGlobal(Runtime.InteropServices.Marshal.SizeOf(GetType(RECT)))
        Runtime.InteropServices.Marshal.StructureToPtr(rcRich, ptrRectangle, False)
        cpBottomRight = CULng(SendMessageRectangle(Me.rtbFile.Handle, EM_GETRECT, 0, ptrRectangle))
        rcRich = CType(Runtime.InteropServices.Marshal.PtrToStructure(ptrRectangle, GetType(RECT)), RECT)

        ' A point one pixel in from the left and just above the bottom of the formatting
        ' rectangle; Top 1 and Bottom 301 give Y 299.
        ptPoint.X = 1
        ptPoint.Y = rcRich.Bottom - rcRich.Top - 1

        Runtime.InteropServices.Marshal.FreeHGlobal(ptrRectangle)

        Dim ptrPoint As IntPtr = IntPtr.Zero
        ptrPoint = Runtime.InteropServices.Marshal.AllocHGlobal(Runtime.InteropServices.Marshal.SizeOf(GetType(Point)))
        Runtime.InteropServices.Marshal.StructureToPtr(ptPoint, ptrPoint, False)
        ' For a rich edit control EM_CHARFROMPOS takes a pointer to the point and returns the
        ' nearest character's index, which EM_EXLINEFROMCHAR turns into its zero-based line.
        cpBottomRight = CULng(SendMessagePoint(Me.rtbFile.Handle, EM_CHARFROMPOS, 0, ptrPoint))

        pos = SendMessageLong(Me.rtbFile.Handle, EM_EXLINEFROMCHAR, 0, CInt(cpBottomRight))

        Runtime.InteropServices.Marshal.FreeHGlobal(ptrPoint)

        Return pos
    End Function

    Private Sub FrmEditor_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    Private Sub btnRenumber_Click(sender As Object, e As EventArgs) Handles btnRenumber.Click
        reNumber()
    End Sub
End Class
