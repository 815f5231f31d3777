''' <summary>
''' The time offset of one script or stream, "HH:MM:SS:FF". LATER moves its captions later,
''' EARLIER moves them earlier. New() is a zero offset.
''' </summary>
Public Class FileOffsetClass
    Public offset As String = PublicVars.TIME_ZERO
    Public type As PublicVars.offsetType = PublicVars.offsetType.EARLIER

    Public ReadOnly Property isOffset As Boolean
        Get
            Return offset <> PublicVars.TIME_ZERO
        End Get
    End Property

    ''' <summary>
    ''' Reads an offset word such as "00:00:05:00", "+00:00:05:00" or "later=00:00:05:00" (LATER),
    ''' "-00:00:05:00" or "earlier=00:00:05:00" (EARLIER). Anything else leaves a zero offset.
    ''' </summary>
    Public Sub fromString(ByVal s As String)
        offset = PublicVars.TIME_ZERO
        type = PublicVars.offsetType.EARLIER
        If s Is Nothing Then Exit Sub
        s = s.Trim.ToLower
        If s.StartsWith("-") OrElse s.StartsWith("earlier") Then
            type = PublicVars.offsetType.EARLIER
        Else
            type = PublicVars.offsetType.LATER
        End If
        s = s.TrimStart("+"c, "-"c, "="c, " "c, "a"c, "e"c, "i"c, "l"c, "r"c, "t"c)
        If System.Text.RegularExpressions.Regex.IsMatch(s, "^\d\d:\d\d:\d\d:\d\d$") Then offset = s
    End Sub

    Public Overrides Function ToString() As String
        If Not isOffset Then Return ""
        Return IIf(type = PublicVars.offsetType.LATER, "Later=", "Earlier=") & offset
    End Function
End Class
