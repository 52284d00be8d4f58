' Stores one table entry's tag, size and X/Y position, all as strings, with no parsing or checking
' of the values.
Namespace PWInspect
    Public Class CTableEntry

        ''' <summary>
        ''' The backing fields have no initializer, so each getter returns Nothing until its setter
        ''' has run.
        ''' </summary>
        Private m_sTag As String
        Private m_sSize As String
        Private m_sPosX As String
        Private m_sPosY As String

        Public Sub New()
        End Sub

        Public Property size As String
            Get
                Return m_sSize
            End Get
            Set(value As String)
                m_sSize = value
            End Set
        End Property

        Public Property tag As String
            Get
                Return m_sTag
            End Get
            Set(value As String)
                m_sTag = value
            End Set
        End Property

        ''' <summary>
        ''' Positions are kept as text, so a caller needing numbers must convert them itself, and a
        ''' non-numeric value is stored without complaint.
        ''' </summary>
        Public Property posx As String
            Get
                Return m_sPosX
            End Get
            Set(value As String)
                m_sPosX = value
            End Set

        End Property

        Public Property posy As String
            Get
                Return m_sPosY
            End Get
            Set(value As String)
                m_sPosY = value
            End Set
        End Property
    End Class
End Namespace
