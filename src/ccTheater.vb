' Supplies an owner-drawn list box whose items may wrap over several lines, a text box laid over
' the chosen item to show it highlighted, a text rewriter for markup lines, and an event-argument
' type that carries a string. MLListBox measures and paints each item itself. When activeBehavior
' is on, clicks and selection changes move the child NTextBox onto that item's rectangle and
' notify frmTimecode. NTextBox paints its background from the current burst's state, then draws a
' red band over the line given by iMonologueLine, reusing the PaintEventArgs it stored during that
' same paint. The module splits text on line-break tags and rewrites each piece through chained
' substring replacements.
Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices


Public Class MLListBox
    Inherits System.Windows.Forms.ListBox

    ''' <summary>
    ''' Colours for the selected item, read both by OnDrawItem and by the overlay's own paint; the
    ''' constructor sets white on blue.
    ''' </summary>
    Public highlightForeColor As System.Drawing.Color
    Public highlightBackColor As System.Drawing.Color

    ''' <summary>
    ''' When False, mouse-down and selection-change go straight to the base ListBox and the overlay
    ''' is never moved or shown.
    ''' </summary>
    Public bActiveBehavior As Boolean = False
    Public bEditing As Boolean = False

    ''' <summary>
    ''' One overlay per list, reused for every selection: it is repositioned onto the chosen item's
    ''' rectangle rather than recreated.
    ''' </summary>
    Protected Friend tbox As NTextBox = New NTextBox

    Public Sub New()

        ' OwnerDrawVariable makes the list call OnMeasureItem for each item, so items can have
        ' different heights.
        Me.DrawMode = Windows.Forms.DrawMode.OwnerDrawVariable
        Me.ScrollAlwaysVisible = True
        Me.ForeColor = Color.Black
        Me.BackColor = Color.Gainsboro

        Me.highlightForeColor = Color.White
        Me.highlightBackColor = Color.Blue

        Me.bActiveBehavior = False
        tbox.Hide()
        ' The overlay needs this back-reference to read the list's font and highlight colours
        ' while it paints.
        tbox.mllb = Me
        tbox.Enabled = False
        tbox.BorderStyle = BorderStyle.FixedSingle
        tbox.Font = Me.Font
        tbox.index = 0
        Me.Controls.Add(tbox)

    End Sub

    Public Sub clearTextBox()
        tbox.Text = ""
    End Sub

    Public Property activeBehavior() As Boolean
        Get
            Return Me.bActiveBehavior
        End Get
        Set(ByVal value As Boolean)

            Me.bActiveBehavior = value
        End Set
    End Property

    Protected Overrides Sub OnMeasureItem(ByVal e As System.Windows.Forms.MeasureItemEventArgs)
        ' With a Site attached, as when hosted in a designer, the default measurement is left in
        ' place.
        If Me.Site Is Nothing AndAlso (e.Index > -1) Then
            Dim str As String = Me.Items(e.Index).ToString()
            Dim sizeString As SizeF = e.Graphics.MeasureString(str, Me.Font, Me.Width)
            Dim heightModifier As Integer = CInt(IIf(e.Index = 0, 15, 10))

            ' Owner-drawn ListBox item heights cannot exceed 255, hence the cap; a measured height
            ' of 48.4 gives CInt 48 plus 10 = 58 for a later item, while 250 plus 10 is clamped to
            ' 255.
            If (CInt((sizeString.Height)) + heightModifier <= 255) Then
                e.ItemHeight = CInt((sizeString.Height)) + heightModifier
            Else
                e.ItemHeight = 255
            End If
            e.ItemWidth = Me.Width
            Return
        End If
    End Sub

    Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)
        If Me.Site Is Nothing Then
            If e.Index > -1 Then
                Dim str As String = Me.Items(e.Index).ToString()
                If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then

                    Using bBack As New SolidBrush(Me.highlightBackColor), bFore As New SolidBrush(Me.highlightForeColor), pBorder As New Pen(Color.Black)
                        e.Graphics.FillRectangle(bBack, e.Bounds)
                        e.Graphics.DrawString(str, Me.Font, bFore, e.Bounds)
                        e.Graphics.DrawRectangle(pBorder, e.Bounds)
                    End Using


                Else

                    Using bBack As New SolidBrush(Me.BackColor), bFore As New SolidBrush(Me.ForeColor), pBorder As New Pen(Color.Black)
                        e.Graphics.FillRectangle(bBack, e.Bounds)
                        Dim r As Rectangle = e.Bounds
                        ' Widening the layout rectangle stops DrawString from wrapping, so
                        ' unselected items show each line unwrapped, while the selected branch
                        ' wraps inside e.Bounds.
                        r.Width = 65535
                        e.Graphics.DrawString(str, Me.Font, bFore, r)
                        e.Graphics.DrawRectangle(pBorder, e.Bounds)
                    End Using

                End If
            End If
            ' The base call raises the DrawItem event after the custom drawing is done.
            MyBase.OnDrawItem(e)
        End If
    End Sub

    Protected Overrides Sub OnMouseDoubleClick(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Sending a double-click to OnMouseUp skips the base double-click handling, so the
        ' MouseDoubleClick event is not raised.
        Me.OnMouseUp(e)
    End Sub

    ''' <summary>
    ''' Shows the overlay over the item at index without going through selection, then repositions
    ''' the streams; an index outside Items throws at the first line.
    ''' </summary>
    Public Sub hardSetIndexTo(ByVal index As Integer)
        Dim str As String = Me.Items(index).ToString()
        Dim r As Rectangle = Me.GetItemRectangle(index)
        tbox.Location = New Point(r.X, r.Y)
        tbox.Size = New Size(r.Width, r.Height)
        tbox.Text = str
        tbox.index = index
        bEditing = False

        tbox.Enabled = False
        tbox.ScrollBars = ScrollBars.None
        tbox.SelectAll()
        tbox.Show()
        tbox.Focus()

        frmTimecode.positionAllStreamsAtCurrent(index)

    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        If Me.bActiveBehavior = False Then
            MyBase.OnMouseDown(e)
            Return
        End If
        Console.WriteLine("onMouseDown")
        ' IndexFromPoint returns -1 for a point below the last item, and that value is passed on
        ' unchanged.
        Dim iRet As Integer = Me.IndexFromPoint(e.X, e.Y)

        frmTimecode.positionAllStreamsAtCurrent(iRet)

        ' The overlay's paint draws the highlighted line, with a Graphics of its own.
        tbox.Invalidate()

        MyBase.OnMouseDown(e)
    End Sub
    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As System.EventArgs)
        If Me.bActiveBehavior = False Then
            MyBase.OnSelectedIndexChanged(e)
            Return
        End If
        Dim tempIdx As Integer = Me.SelectedIndex
        ' Scrolls so that one item above the selection stays visible.
        Me.TopIndex = Me.SelectedIndex - 1

        If tempIdx <> -1 Then
            Dim str As String = Me.Items(tempIdx).ToString()
            Dim r As Rectangle = Me.GetItemRectangle(tempIdx)
            tbox.Location = New Point(r.X, r.Y)
            tbox.Size = New Size(r.Width, r.Height)
            tbox.Text = str
            tbox.index = tempIdx
            tbox.SelectAll()
            tbox.Show()
            tbox.Focus()
            Call frmTimecode.selectItem(tempIdx)

            ' The base call sits inside the check, so when the selection is cleared in active mode
            ' the SelectedIndexChanged event is not raised.
            MyBase.OnSelectedIndexChanged(e)
        End If

    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyDown(e)
    End Sub

    Private Sub MLListBox_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
    End Sub

    ''' <summary>
    ''' A disabled, non-selectable multiline text box used only as a painted overlay; UserPaint
    ''' makes the TextBox route drawing through OnPaint.
    ''' </summary>
    Protected Friend Class NTextBox
        Inherits System.Windows.Forms.TextBox

        Public mllb As MLListBox

        Public index As Integer = -1

        Dim errshown As Boolean = False
        Dim brementer As Boolean = False

        ''' <summary>
        ''' Set at the start of each OnPaint so that highlightSomeLine can draw with the same
        ''' Graphics; it is only meaningful during a paint.
        ''' </summary>
        Private eargs As System.Windows.Forms.PaintEventArgs

        Public Sub New()
            MyBase.New()
            Me.Multiline = True
            Me.ScrollBars = System.Windows.Forms.ScrollBars.None

            Me.WordWrap = False
            Me.Enabled = False

            Me.SetStyle(ControlStyles.Selectable, False)
            Me.SetStyle(ControlStyles.UserPaint, True)
        End Sub

        Public Sub highlightSomeLine(ByVal iwhich As Integer)
            If bInMonologue = False Then Return
            Try
                Dim newR As Rectangle = New Rectangle(Me.eargs.ClipRectangle.Left, CInt(((iwhich + Me.eargs.ClipRectangle.Top) + (Me.Font.Height * iwhich) - (iwhich / 2))), Me.eargs.ClipRectangle.Width, Me.mllb.Font.Height)
                Using bLine As New SolidBrush(Color.Red), bFore As New SolidBrush(mllb.highlightForeColor)
                    Me.eargs.Graphics.FillRectangle(bLine, newR)
                    Me.eargs.Graphics.DrawString(MyBase.Lines(iwhich), Me.mllb.Font, bFore, newR)
                End Using
            Catch er As System.Exception
            End Try
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

            If Me.Site Is Nothing Then
                Dim s As String = MyBase.Text
                Me.eargs = e

                ' With no bursts, hiliteBackColorToUse keeps whatever value it held before;
                ' otherwise a non-blank adText on the current burst switches to the colour named
                ' by g_sAdAlertColor.
                If (g_frmMain.myBursts.Bursts.Count > 0) Then
                    If (CType(g_frmMain.myBursts.Bursts.Item(g_frmMain.myBursts.m_iCurBurst), Burst).adText.Trim.Length > 0) Then
                        hiliteBackColorToUse = Color.FromName(g_sAdAlertColor)
                    Else
                        hiliteBackColorToUse = mllb.highlightBackColor
                    End If
                End If

                Using bBack As New SolidBrush(hiliteBackColorToUse), bFore As New SolidBrush(Me.mllb.highlightForeColor), pBorder As New Pen(Color.Black)
                    e.Graphics.FillRectangle(bBack, Me.ClientRectangle)

                    ' The whole text is drawn from the top-left corner, so line positions depend
                    ' only on font height, which the band arithmetic relies on.
                    e.Graphics.DrawString(s, Me.mllb.Font, bFore, 0, 0)
                    e.Graphics.DrawRectangle(pBorder, Me.ClientRectangle)
                End Using

                ' Runs after the background and text so that the red band overwrites the chosen
                ' line.
                highlightSomeLine(iMonologueLine)

                MyBase.OnPaint(e)
            End If

        End Sub

    End Class

End Class

Module Obfuscate

    Public bObfuscate As Boolean = True
    Public bObfuscateLocked As Boolean = True

    Public iObfuscateType As obfuscateType = Obfuscate.obfuscateType.ELMER

    Public Enum obfuscateType
        ELMER
        PIG
    End Enum

    Public Function obfuscateIt(ByVal sIn$) As String
        ' Both "<br>" and "<br/>" are normalised to "<br />" before splitting, and pieces are
        ' rejoined with "<br/>"; "a<br>b" becomes "a" and "b", each rewritten, joined as
        ' "a<br/>b". Text with no tag yields one piece and no separator.
        Dim s$() = Regex.Split(sIn.Replace("<br>", "<br />").Replace("<br/>", "<br />"), "<br />")
        Dim sOut$ = ""
        For i% = 0 To s.Length - 1
            If i > 0 Then
                sOut &= "<br/>"
            End If
            If bObfuscate Then
                Select Case iObfuscateType
                    Case Obfuscate.obfuscateType.ELMER
                        sOut &= FuddIt(s(i))
                    Case Obfuscate.obfuscateType.PIG
                        sOut &= PigIt(s(i))
                    Case Else
                        sOut &= FuddIt(s(i))
                End Select
            Else
                sOut &= s(i)
            End If
        Next
        Return sOut
    End Function

    Public Function FuddIt(ByVal sIn$) As String
        ' The replacements are case-sensitive and applied in order, so "th " is handled before
        ' "th"; for example "Then." becomes "Then, uh-hah-hah-hah. " at the "n." step and then
        ' "Den, uh-hah-hah-hah. " at the "Th" step.
        Dim sOut$ = Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(sIn, "r", "w"), "l", "w"), "qu", "qw"), "th ", "f "), "th", "d"), "n.", "n, uh-hah-hah-hah. "), "R", "W"), "L", "W"), "Qu", "Qw"), "QU", "QW"), "TH ", "F "), "TH", "D"), "Th", "D"), "N.", "N, UH-HAH-HAH-HAH. "), "r", "w")

        Return sOut

    End Function

    Public Function PigIt(ByVal sIn$) As String
        ' With CompareMethod.Text each pattern matches letters of any case and inserts its
        ' replacement as written, so "Rat" becomes "wat" at the first step, and "Then." becomes
        ' "den." at the "th" step and then "den, uh-hah-hah-hah. ".
        Dim sOut$ = Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(sIn, "r", "w", 1, -1, CompareMethod.Text), "l", "w", 1, -1, CompareMethod.Text), "qu", "qw", 1, -1, CompareMethod.Text), "th ", "f ", 1, -1, CompareMethod.Text), "th", "d", 1, -1, CompareMethod.Text), "n.", "n, uh-hah-hah-hah. ", 1, -1, CompareMethod.Text), "R", "W", 1, -1, CompareMethod.Text), "L", "W", 1, -1, CompareMethod.Text), "Qu", "Qw", 1, -1, CompareMethod.Text), "QU", "QW", 1, -1, CompareMethod.Text), "TH ", "F ", 1, -1, CompareMethod.Text), "TH", "D", 1, -1, CompareMethod.Text), "Th", "D", 1, -1, CompareMethod.Text), "N.", "N, uh-hah-hah-hah. ", 1, -1, CompareMethod.Text), "r", "w", 1, -1, CompareMethod.Text)
        Return sOut
    End Function

End Module


''' <summary>
''' Carries a single string to event handlers; the attribute hides the type from editor completion
''' lists.
''' </summary>
<ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
Public Class CmdShellDataReceivedEventArgs
    Inherits System.EventArgs

    Private _Value As String

    Public Sub New(ByVal value As String)
        _Value = value
    End Sub

    Public ReadOnly Property Value() As String
        Get
            Return _Value
        End Get
    End Property

End Class
