' Holds the data for one toleranced dimension: nominal value, absolute minimum, maximum and mid
' value as text, a numeric lower and upper tolerance, fit designations for hole, shaft and the
' combined fit, a tolerance type code, general-tolerance descriptions and a unit. Every property
' is a plain get/set over its backing field, with no check or conversion. Any consistency between
' the values, such as MinTol against the DimAbsMin text, is left to the code that fills the item.
Namespace GeneralToleranceTables

Public Class CDimItem
    Inherits PWInspect.CItem

    ''' <summary>
    ''' Both tolerances start at zero, so an item whose tolerances were never set reads as having no
    ''' deviation.
    ''' </summary>
    Private m_MinTol As Double = 0.0000
    Private m_MaxTol As Double = 0.0000
    ''' <summary>
    ''' Nominal and limit values are kept as strings, not numbers, so they keep whatever formatting
    ''' the caller gave them; nothing in this class parses them.
    ''' </summary>
    Private m_Nom As String = ""
    Private m_DimAbsMin As String = ""
    Private m_DimAbsMax As String = ""
    Private m_DimMidVal As String = ""
    Private m_Fit As String = ""
    Private m_ShaftFit As String = ""
    Private m_HoleFit As String = ""
    ''' <summary>
    ''' Integer code whose meaning is not fixed in this class; it defaults to 0.
    ''' </summary>
    Private m_TolType As Integer = 0

    Private m_GenTolDesc As String = ""
    Private m_GenTolClassDesc As String = ""
    ''' <summary>
    ''' Unit is the only text field with a non-empty default, "Zoll"; all the other strings start
    ''' empty.
    ''' </summary>
    Private m_Unit As String = "Zoll"

    ''' <summary>
    ''' The format string is given to the inherited Format property after the base constructor has
    ''' run, so base initialisation cannot overwrite it.
    ''' </summary>
    Public Sub New(ByVal sDimFormat As String)
        MyBase.New()
        Format = sDimFormat

    End Sub

    Public Property Unit() As String
        Get
            Return m_Unit
        End Get
        Set(value As String)
            m_Unit = value
        End Set
    End Property

    Public Property GenTolClassDesc() As String
        Get
            Dim s As String = ""
            s = m_GenTolClassDesc
            Return s
        End Get
        Set(ByVal Value As String)
            m_GenTolClassDesc = Value
        End Set
    End Property
    Public Property GenTolDesc() As String
        Get
            Dim s As String = ""
            s = m_GenTolDesc
            Return s
        End Get
        Set(ByVal Value As String)
            m_GenTolDesc = Value
        End Set
    End Property
    Public Property TolType() As Integer
        Get
            Dim i As Integer = 0
            i = m_TolType
            Return i
        End Get
        Set(ByVal Value As Integer)
            m_TolType = Value
        End Set
    End Property

    Public Property MinTol() As Double
        Get
            Dim d As Double = 0
            d = m_MinTol
            Return d
        End Get
        Set(ByVal Value As Double)
            m_MinTol = Value
        End Set
    End Property

    Public Property MaxTol() As Double
        Get
            Dim d As Double = 0
            d = m_MaxTol
            Return d
        End Get
        Set(ByVal Value As Double)
            m_MaxTol = Value
        End Set
    End Property

    Public Property DimNom() As String
        Get
            Dim s As String = ""
            s = m_Nom
            Return s
        End Get
        Set(ByVal Value As String)
            m_Nom = Value
        End Set
    End Property

    Public Property DimAbsMin() As String
        Get
            Dim s As String = ""
            s = m_DimAbsMin
            Return s
        End Get
        Set(ByVal Value As String)
            m_DimAbsMin = Value
        End Set
    End Property

    Public Property DimAbsMax() As String
        Get
            Dim s As String = ""
            s = m_DimAbsMax
            Return s
        End Get
        Set(ByVal Value As String)
            m_DimAbsMax = Value
        End Set
    End Property

    Public Property DimMidVal() As String
        Get
            Dim s As String = ""
            s = m_DimMidVal
            Return s
        End Get
        Set(ByVal Value As String)
            m_DimMidVal = Value
        End Set
    End Property

    Public Property HoleFit() As String
        Get
            Dim s As String = ""
            s = m_HoleFit
            Return s
        End Get
        Set(ByVal Value As String)
            m_HoleFit = Value
        End Set
    End Property

    Public Property ShaftFit() As String
        Get
            Dim s As String = ""
            s = m_ShaftFit
            Return s
        End Get
        Set(ByVal Value As String)
            m_ShaftFit = Value
        End Set
    End Property

    Public Property Fit() As String
        Get
            Dim s As String = ""
            s = m_Fit
            Return s
        End Get
        Set(ByVal Value As String)
            m_Fit = Value
        End Set
    End Property
End Class

End Namespace
