' Stores text in a fixed-length string used as a circular buffer with 1-based positions, letting
' callers append characters and take back delimiter-terminated records. enQ writes at head,
' wrapping to 1 after the last slot; deQ returns text from tail through the next delimiter and
' moves tail past it. Equal head and tail mean empty.
Option Strict Off
Option Explicit On
Public Class qdq
    Sub New(ByVal bufferSize As Integer)
        m_bufferSize = bufferSize
        ' Filling with spaces gives the string its full length so Mid assignment can write any
        ' slot.
        m_sQ = Space(m_bufferSize)
        m_head = 1
        m_tail = 1
    End Sub
    Private m_bufferSize As Integer = 60
    Private m_head As Integer = 1
    Private m_tail As Integer = 1
    Private m_sQ As String
    Private m_sDelimiter As String = vbCrLf
    Private m_bEnqBusy As Boolean = False
    Private thisLock As New Object
    Public Property delimiter() As String
        Get
            Return m_sDelimiter
        End Get
        Set(value As String)
            m_sDelimiter = value
        End Set
    End Property
    Public ReadOnly Property head() As Integer
        Get
            head = m_head
        End Get
    End Property
    Public ReadOnly Property tail() As Integer
        Get
            tail = m_tail
        End Get
    End Property
    Sub reset()
        'cbuffer initialized
        m_sQ = Space(m_bufferSize)
        m_head = 1
        m_tail = 1
    End Sub
    Public Function dumpBuffer() As String
        Return m_sQ
    End Function
    Sub enQ(ByVal sIn As String)
        Dim i As Integer
        m_bEnqBusy = True
        For i = 1 To sIn.Length
            Mid(m_sQ, m_head, 1) = Mid(sIn, i, 1)
            If m_head < m_bufferSize Then
                m_head += 1
            Else
                m_head = 1
            End If
        Next
        m_bEnqBusy = False
    End Sub
    Function deQ() As String
        Dim iNextDelimiter As Integer
        ' An empty buffer, like a record with no delimiter yet, yields an empty string.
        If m_tail = m_head Then Return ""
        If m_tail < m_head Then
            ' Text comparison matches the delimiter case-insensitively. With size 10 and "ab" plus
            ' CrLf queued, head is 5 and the delimiter is at 3, so 4 characters are returned and
            ' tail becomes 5.
            iNextDelimiter = InStr(m_tail, m_sQ, m_sDelimiter, CompareMethod.Text)
            If iNextDelimiter > 0 And iNextDelimiter < m_head Then
                deQ = Mid(m_sQ, m_tail, iNextDelimiter - m_tail + m_sDelimiter.Length)
                m_tail = iNextDelimiter + m_sDelimiter.Length
            Else
                Return ""
            End If
        Else
            iNextDelimiter = InStr(m_tail, m_sQ, m_sDelimiter, CompareMethod.Text)
            If iNextDelimiter > 0 And iNextDelimiter <= m_bufferSize Then
                deQ = Mid(m_sQ, m_tail, iNextDelimiter - m_tail + m_sDelimiter.Length)
                m_tail = iNextDelimiter + m_sDelimiter.Length
            Else
                ' With no delimiter before the end, the record joins the tail-to-end part with the
                ' start of the buffer up to a delimiter found before head.
                iNextDelimiter = InStr(1, m_sQ, m_sDelimiter, CompareMethod.Text)
                If iNextDelimiter > 0 And iNextDelimiter < m_head Then
                    deQ = Mid(m_sQ, m_tail, m_bufferSize - m_tail + 1) & _
                          Mid(m_sQ, 1, iNextDelimiter - 1 + m_sDelimiter.Length)
                    m_tail = iNextDelimiter + m_sDelimiter.Length
                Else
                    Return ""
                End If
            End If
        End If
    End Function
End Class
