Option Strict On
Namespace DraveTra.GeneralToleranceTables
    ''' <summary>
    ''' Holds the nominal, limit, fit and tolerance text for one dimension. Most values are kept as
    ''' strings so they can be shown as they stand.
    ''' </summary>
    Public Class cDimItem
        Private mFit As String

        Public Property TestMethod As String
        Public Property GenTolClassDesc As String ' Full Description of the General Tolarence Table Dimension Class.
        Public Property GenTolClass As String 'General Tol Class Eg: ""mm"" or ""fraction""
        Public Property GenTol As String  'General Tolerance as String 
        Public Property GenTolDesc As String 'General Tolerance String as Descrived in the vdftables document. Eg: ""0.5mm""
        Public Property DIMFormat As String 'The SolidWork Formating String to Format this Dim Tolerance as a string. May have no formating. Eg: ""%.3f""
        Public Property TolType As Long
        Public Property DimName As String
        Public Property MinTol As Double
        Public Property MaxTol As Double
        Public Property DimNom As String
        Public Property DimAbsMin As String
        Public Property DimAbsMax As String
        Public Property DimMidVal As String
        Public Property DimText As String  'DimText greater than Dimension actul value
        Public Property TolText As String  'Tolerance value with oooo format.
        Public Property HoleFit As String
        Public Property ShaftFit As String
        Public Property Fit As String
            Get
                Return mFit
            End Get
            Set(ByVal Value As String)
                mFit = Value
            End Set
        End Property
        ''' <summary>
        ''' Leaves DIMFormat as Nothing. Use the other constructor when a SolidWorks format string
        ''' is known.
        ''' </summary>
        Sub New()

        End Sub
        ''' <summary>
        ''' Sets only DIMFormat. Every other property keeps its default until assigned.
        ''' </summary>
        Public Sub New(ByVal sDimFormat As String)
            DIMFormat = sDimFormat

        End Sub
    End Class

End Namespace
