' Holds the data for one caption burst: its in and out timecodes, the raw text and its HTML and
' plain-text renderings, styling settings, and parallel collections of display lines with per-line
' alignment, color and size. Callers fill it through the properties and add to the collections
' directly. Only two members do more than store a value: trimErasures removes "<blank>" lines, and
' the imageDir setter normalizes the trailing separator. Option Compare Text makes the "=" test in
' trimErasures case-insensitive, so "<BLANK>" is removed as well.
Option Compare Text
Imports Microsoft.VisualBasic
Public Class Burst
    Private m_sTC As String = ""
    Private m_sOutTC As String = ""
    Private m_sBurst As String = ""
    Private m_sBurstHtml As String = ""
    Private m_sBurstPlainText As String = ""
    ''' <summary>
    ''' Unlike most string fields here, this starts as Nothing rather than "", so readers of comment
    ''' should allow for Nothing.
    ''' </summary>
    Private m_sComment As String
    ''' <summary>
    ''' Copied from PublicVars.captionStyle when the instance is created; later changes to
    ''' PublicVars do not reach bursts that already exist.
    ''' </summary>
    Private m_captionStyle As String = PublicVars.captionStyle
    Private m_sBgImage As String = ""
    Private m_imageDir As String = ""
    Private m_bBoxOff As Boolean = False
    Private m_boxTLHW As String = ""
    Private m_textAlign As String = ""
    Private m_blockAlign As String = ""
    Private m_musicWrap As Boolean = False
    Private m_color As String = ""
    Private m_bgcolor As String = ""
    ''' <summary>
    ''' One-based VB Collections that callers fill item by item; an index in one collection is meant
    ''' to refer to the same line in the others.
    ''' </summary>
    Private m_clines As New Collection
    Private m_clinesTextAlign As New Collection
    Private m_clinesColor As New Collection
    Private m_clinesSize As New Collection
    Private m_cComments As New Collection
    Private m_bContinuation As Boolean = False
    ''' <summary>
    ''' Starts as Nothing, not "", like m_sComment.
    ''' </summary>
    Private m_fontSize As String
    Private m_adText As String = ""
    Private m_adTrigger As String = ""
    Private m_preformat As Boolean = False

    ''' <summary>
    ''' Read-only only for the reference: callers can still add and remove items through the
    ''' returned collection.
    ''' </summary>
    Public ReadOnly Property clines As Collection
        Get
            Return m_clines
        End Get
    End Property
    Public ReadOnly Property clinesTextAlign As Collection
        Get
            Return m_clinesTextAlign
        End Get
    End Property
    Public ReadOnly Property clinesColor As Collection
        Get
            Return m_clinesColor
        End Get
    End Property
    Public ReadOnly Property clinesSize As Collection
        Get
            Return m_clinesSize
        End Get
    End Property
    Public ReadOnly Property cComments As Collection
        Get
            Return m_cComments
        End Get
    End Property
    ''' <summary>
    ''' Removes every "&lt;blank&gt;" entry from m_clines but leaves the alignment, color and size
    ''' collections unchanged. Nothing happens when there is zero or one line, so a single
    ''' "&lt;blank&gt;" line stays. For example, with two lines that are both "&lt;blank&gt;", both
    ''' are removed and the collection becomes empty.
    ''' </summary>
    Public Function trimErasures()
        If m_clines.Count > 1 Then
            ' Walks backwards so each Remove only shifts items that were already checked. For
            ' example, "a", "<blank>", "b" is checked at 3, 2 and 1, and becomes "a", "b".
            For i As Integer = m_clines.Count To 1 Step -1
                If m_clines.Item(i) = "<blank>" Then
                    m_clines.Remove(i)
                End If
            Next
        End If
    End Function
    Public Property isContinuation As Boolean
        Get
            Return m_bContinuation
        End Get
        Set(value As Boolean)
            m_bContinuation = value
        End Set
    End Property
    Public Property sTC As String
        Get
            Return m_sTC
        End Get
        Set(value As String)
            m_sTC = value
        End Set
    End Property
    Public Property sOutTC As String
        Get
            Return m_sOutTC
        End Get
        Set(value As String)
            m_sOutTC = value
        End Set
    End Property
    Public Property sBurst As String
        Get
            Return m_sBurst
        End Get
        Set(value As String)
            m_sBurst = value
        End Set
    End Property
    Public Property burstHtml As String
        Get
            Return m_sBurstHtml
        End Get
        Set(value As String)
            m_sBurstHtml = value
        End Set
    End Property
    Public Property burstPlainText As String
        Get
            Return m_sBurstPlainText
        End Get
        Set(value As String)
            m_sBurstPlainText = value
        End Set
    End Property
    Public Property comment As String
        Get
            Return m_sComment
        End Get
        Set(value As String)
            m_sComment = value
        End Set
    End Property
    Public Property captionStyle As String
        Get
            Return m_captionStyle
        End Get
        Set(value As String)
            m_captionStyle = value
        End Set
    End Property
    Public Property bgImage As String
        Get
            Return m_sBgImage
        End Get
        Set(value As String)
            m_sBgImage = value
        End Set
    End Property
    Public Property imageDir As String
        Get
            Return m_imageDir
        End Get
        Set(value As String)
            m_imageDir = value
            ' Appends "/" only to a non-empty path that does not already end in "/" or "\". For
            ' example, "img" becomes "img/", "img\" is left as it is, and "" stays empty, so a
            ' path can be joined directly with a file name.
            If m_imageDir.Length > 0 And Not m_imageDir.EndsWith("/") And Not m_imageDir.EndsWith("\") Then
                m_imageDir &= "/"
            End If
        End Set
    End Property
    Public Property boxOff As Boolean
        Get
            Return m_bBoxOff
        End Get
        Set(value As Boolean)
            m_bBoxOff = value
        End Set
    End Property
    Public Property boxTLHW As String
        Get
            Return m_boxTLHW
        End Get
        Set(value As String)
            m_boxTLHW = value
        End Set
    End Property
    Public Property musicWrap As Boolean
        Get
            Return m_musicWrap
        End Get
        Set(value As Boolean)
            m_musicWrap = value
        End Set
    End Property
    Public Property textALign As String
        Get
            Return m_textAlign
        End Get
        Set(value As String)
            m_textAlign = value
        End Set
    End Property
    Public Property blockALign As String
        Get
            Return m_blockAlign
        End Get
        Set(value As String)
            m_blockAlign = value
        End Set
    End Property
    Public Property color As String
        Get
            Return m_color
        End Get
        Set(value As String)
            m_color = value
        End Set
    End Property
    Public Property bgcolor As String
        Get
            Return m_bgcolor
        End Get
        Set(value As String)
            m_bgcolor = value
        End Set
    End Property
    Public Property fontSize As String
        Get
            Return m_fontSize
        End Get
        Set(value As String)
            m_fontSize = value
        End Set
    End Property
    Public Property preformat As Boolean
        Get
            Return m_preformat
        End Get
        Set(value As Boolean)
            m_preformat = value
        End Set
    End Property
    Public Property adText As String
        Get
            Return m_adText
        End Get
        Set(value As String)
            m_adText = value
        End Set
    End Property
    Public Property adTrigger As String
        Get
            Return m_adTrigger
        End Get
        Set(value As String)
            m_adTrigger = value
        End Set
    End Property
End Class
