''' <summary>
''' Holds the data for one SolidWorks dimension as a plain property bag: its name, owning feature
''' name, value, display-dimension object, tolerance type, upper, lower and middle values, nominal
''' value and an angular flag. Five Boolean flags mark categories of dimension (hole,
''' rotation-feature angle, circular-pattern angle, pattern linear distance, fillet linear) for the
''' caller to skip. The class has no methods and computes nothing, so every value is stored and
''' returned exactly as the caller sets it, and no value depends on any other.
''' </summary>
Public Class cMidDimPara


    Private mDimName As String
    Private mFeatName As String
    Private mDimvalue As Double
    ''' <summary>
    ''' Holds a reference to the live SolidWorks DisplayDimension object, not a snapshot of it, so
    ''' its contents follow the open model.
    ''' </summary>
    Private mDispDim As SolidWorks.Interop.sldworks.DisplayDimension
    ''' <summary>
    ''' The five ignore flags start as False, so a new instance excludes nothing until a caller sets
    ''' a flag.
    ''' </summary>
    Private mDimIgnoreHole As Boolean = False
    Private mDimIgnoreAngleDimsRotationFeatures As Boolean = False
    Private mDimIgnoreAngleDimsCircularPattern As Boolean = False
    Private mDimIgnoreLinearDistanceDimsPattern As Boolean = False
    Private mDimIgnoreLinearDimFilletFeature As Boolean = False
    Private mTolType As String
    ''' <summary>
    ''' The upper and lower limits are kept as text, while their public properties take and return
    ''' Double.
    ''' </summary>
    Private mValMax As String
    Private mValMin As String
    ''' <summary>
    ''' The middle value is not derived from the upper and lower limits here; a caller must set it
    ''' explicitly.
    ''' </summary>
    Private mValMid As Double
    Private mNomVal As Double
    ''' <summary>
    ''' With no initializer, this flag starts as False, the language default for Boolean.
    ''' </summary>
    Private mAngular As Boolean

    Public Property Angular As Boolean
        Get
            Return mAngular
        End Get
        Set(value As Boolean)
            mAngular = value
        End Set
    End Property

    Public Property DimIgnoreHole As Boolean
        Get
            Return mDimIgnoreHole
        End Get
        Set(value As Boolean)
            mDimIgnoreHole = value
        End Set
    End Property
    Public Property DimIgnoreAngleDimsRotationFeatures As Boolean
        Get
            Return mDimIgnoreAngleDimsRotationFeatures
        End Get
        Set(value As Boolean)
            mDimIgnoreAngleDimsRotationFeatures = value
        End Set
    End Property

    Public Property DimIgnoreAngleDimsCircularPattern As Boolean
        Get
            Return mDimIgnoreAngleDimsCircularPattern
        End Get
        Set(value As Boolean)
            mDimIgnoreAngleDimsCircularPattern = value
        End Set
    End Property

    Public Property DimIgnoreLinearDistanceDimsPattern As Boolean
        Get
            Return mDimIgnoreLinearDistanceDimsPattern
        End Get
        Set(value As Boolean)
            mDimIgnoreLinearDistanceDimsPattern = value
        End Set
    End Property

    Public Property DimIgnoreLinearDimFilletFeature As Boolean
        Get
            Return mDimIgnoreLinearDimFilletFeature
        End Get
        Set(value As Boolean)
            mDimIgnoreLinearDimFilletFeature = value
        End Set
    End Property
    Public Property NomVal As Double
        Get
            Return mNomVal
        End Get
        Set(value As Double)
            mNomVal = value
        End Set
    End Property

    Public Property TolType As String
        Get
            Return mTolType
        End Get
        Set(value As String)
            mTolType = value
        End Set
    End Property

    ''' <summary>
    ''' Set converts the given Double to text for storage, and Get converts that text back to Double
    ''' through the language's implicit conversions.
    ''' </summary>
    Public Property ValMax As Double
        Get
            Return mValMax
        End Get
        Set(value As Double)
            mValMax = value
        End Set
    End Property

    ''' <summary>
    ''' Converts between Double and the stored text in the same way as ValMax.
    ''' </summary>
    Public Property ValMin As Double
        Get
            Return mValMin
        End Get
        Set(value As Double)
            mValMin = value
        End Set
    End Property

    Public Property ValMid As Double
        Get
            Return mValMid
        End Get
        Set(value As Double)
            mValMid = value
        End Set
    End Property

    Public Property FeatName As String
        Get
            Return mFeatName
        End Get
        Set(value As String)
            mFeatName = value
        End Set
    End Property
    Public Property DispDim As SolidWorks.Interop.sldworks.DisplayDimension
        Get
            Return mDispDim
        End Get
        Set(value As SolidWorks.Interop.sldworks.DisplayDimension)
            mDispDim = value
        End Set
    End Property
    Public Property Dimvalue As Double
        Get
            Return mDimvalue
        End Get
        Set(value As Double)
            mDimvalue = value
        End Set
    End Property
    Public Property Dimname As String
        Get
            Return mDimName
        End Get
        Set(value As String)
            mDimName = value
        End Set
    End Property
End Class
