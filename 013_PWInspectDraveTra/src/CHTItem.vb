' Holds one item's head-text settings: a label, X and Y raster positions and a text size, all kept
' as strings. The format text given to the constructor is stored in the inherited Format property.
Namespace PWInspect
Public Class CHTItem
    Inherits CItem

    Public Sub New(sTextFormat As String)
        MyBase.New
        Format = sTextFormat
    End Sub

    ''' <summary>
    ''' These fields start as empty strings, so each getter returns "" rather than Nothing until a
    ''' value is assigned.
    ''' </summary>
    Private _sHeadtextLabel As String = ""
    Private _sHtRasterPosX As String = ""
    Private _sHtRasterPosY As String = ""
    Private _sHtTextSize As String = ""

    Public Property HTSize As String
        Get
            Return _sHtTextSize
        End Get
        Set(value As String)
            _sHtTextSize = value
        End Set
    End Property

    Public Property HTPosY As String
        Get
            Return _sHtRasterPosY
        End Get
        Set(value As String)
            _sHtRasterPosY = value
        End Set
    End Property

    Public Property HTPosX As String
        Get
            Return _sHtRasterPosX
        End Get
        Set(value As String)
            _sHtRasterPosX = value
        End Set
    End Property

    Public Property HTLabel As String
        Get
            Return _sHeadtextLabel
        End Get
        Set(value As String)
            _sHeadtextLabel = value
        End Set
    End Property


End Class
End Namespace
