''' <summary>
''' Describes one caption channel by its type, language, source and program name, plus a caption
''' style. The constructor sets every field, with program defaulting to "Today's Show" and style to
''' ROLLUP, so the NONE initializer is always overwritten. The properties are untyped and expose
''' everything except the style, which can be changed only through the constructor.
''' </summary>
Public Class c_Channel
    Private m_program As String = ""
    Private m_type As String = ""
    Private m_language As String = ""
    Private m_src As String = ""
    Private m_captionStyle = PublicVars.CCSTYLETYPE.NONE

    Public Property program
        Get
            Return m_program
        End Get
        Set(value)
            m_program = value
        End Set
    End Property
    Public Property type
        Get
            Return m_type
        End Get
        Set(value)
            m_type = value
        End Set
    End Property
    Public Property language
        Get
            Return m_language
        End Get
        Set(value)
            m_language = value
        End Set
    End Property
    Public Property src
        Get
            Return m_src
        End Get
        Set(value)
            m_src = value
        End Set
    End Property

    Public Sub New(sType As String,
                   sLang As String,
                   Optional sSrc As String = "",
                   Optional sProg As String = "Today's Show",
                   Optional ccstyle As PublicVars.CCSTYLETYPE = PublicVars.CCSTYLETYPE.ROLLUP
                   )
        m_type = sType
        m_language = sLang
        m_program = sProg
        m_src = sSrc
        m_captionStyle = ccstyle

    End Sub

End Class
