Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst

Namespace PWInspect.Kernel
''' <summary>
''' stellt alle relevanten Eigenschaften einer Anmerkung dar
''' </summary>
Public Class CAnnoData

    ''' <summary>
    ''' Held as Object and converted with CBool on read; it starts False, so a new instance counts
    ''' as not valid until ValidData is set.
    ''' </summary>
    Private oValidData As Object = False
    Private bSymbolExists As Boolean = False
    Private SymbolAnno As SolidWorks.Interop.sldworks.Annotation = Nothing
    Private iId As Integer = 0
    Private sName As String = ""
    Private iType As swAnnotationType_e = 0
    Private oAnnotation As SolidWorks.Interop.sldworks.Annotation = Nothing
    ''' <summary>
    ''' Stays Unknown until visible is set.
    ''' </summary>
    Private iVisible As swAnnotationVisibilityState_e = swAnnotationVisibilityState_e.swAnnotationVisibilityUnknown
    ''' <summary>
    ''' Three coordinates, indices 0 to 2, all 0 until Position is set.
    ''' </summary>
    Private pos(2) As Double
    Private oDataItem As Object = Nothing
    Private bIsBasic As Boolean = False
    Private sRefName As String = ""

    Public Property symbol_exists() As Boolean
        Get
            Return bSymbolExists
        End Get
        Set(ByVal value As Boolean)
            bSymbolExists = value
        End Set
    End Property

    ''' <summary>
    ''' de-/activates flag ValidData
    ''' </summary>
    Public Property ValidData() As Boolean
        Get
            Return CBool(oValidData)
        End Get
        Set(ByVal value As Boolean)
            oValidData = value
        End Set
    End Property

    ''' <summary>
    ''' sets the ID
    ''' </summary>
    ''' <returns>unique ID of an Annotation</returns>
    Public Property id() As Integer
        Get
            Return iId
        End Get
        Set(ByVal value As Integer)
            iId = value
        End Set
    End Property

    ''' <summary>
    ''' sets the AnnotationView_Name 
    ''' represents name of the annotation as defined in the drawing
    ''' </summary>
    Public Property annotationview_name() As String
        Get
            Return sName
        End Get
        Set(ByVal value As String)
            sName = value
        End Set
    End Property
    ''' <summary>
    ''' sets the type of annotation
    ''' </summary>
    ''' <returns>type of annotation as defined in swAnnotationType_e</returns>
    Public Property type() As swAnnotationType_e
        Get
            Return iType
        End Get
        Set(ByVal value As swAnnotationType_e)
            iType = value
        End Set
    End Property

    ''' <summary>
    ''' sets the annotation object
    ''' </summary>
    ''' <returns>object of type SolidWorks.Interop.sldworks.Annotation</returns>
    Public Property AnnoObject() As SolidWorks.Interop.sldworks.Annotation
        Get
            Return oAnnotation
        End Get
        Set(ByVal value As SolidWorks.Interop.sldworks.Annotation)
            oAnnotation = value
        End Set
    End Property
    Public Property SymbolAnnoObject() As SolidWorks.Interop.sldworks.Annotation
        Get
            Return SymbolAnno
        End Get
        Set(ByVal value As SolidWorks.Interop.sldworks.Annotation)
            SymbolAnno = value
        End Set
    End Property

    ''' <summary>
    ''' sets the visibility state
    ''' </summary>
    ''' <returns>visibility state of the annotation</returns>
    Public Property visible() As swAnnotationVisibilityState_e
        Get
            Return iVisible
        End Get
        Set(ByVal value As swAnnotationVisibilityState_e)
            iVisible = value
        End Set
    End Property

    ''' <summary>
    '''  sets the corresponding item at the checkform
    ''' </summary>
    ''' <returns>item in the checkform</returns>
    Public Property DataItem() As Object
        Get
            DataItem = oDataItem
        End Get
        Set(ByVal value As Object)
            oDataItem = value
        End Set
    End Property

    ''' <summary>
    ''' checks, if the annotation is basic
    ''' </summary>
    ''' <returns>True or False</returns>
    Public Property IsBasic() As Boolean
        Get
            IsBasic = bIsBasic
        End Get
        Set(ByVal value As Boolean)
            bIsBasic = value
        End Set
    End Property

    Public Property Position() As Double()
        Get
            ' Returns the internal array itself, not a copy; callers that change its elements
            ' change this object's position.
            Return pos
        End Get
        Set(ByVal value As Double())
            ' Stores the caller's array by reference without checking its length, so it may hold
            ' more or fewer than three values.
            pos = value
        End Set
    End Property

    Public Property ref_name() As String
        Get
            Return sRefName
        End Get
        Set(ByVal value As String)
            sRefName = value
        End Set
    End Property


    ''' <summary>
    ''' clones data
    ''' </summary>
    ''' <returns>clone of the object in the calling program</returns>
    Public Function Clone() As CAnnoData
        ' MemberwiseClone makes a shallow copy: the clone shares the Position array, both
        ' annotation references and DataItem with the original, so writing an element of the
        ' clone's Position also changes the original.
        Clone = CType(Me.MemberwiseClone, CAnnoData)
    End Function

End Class
End Namespace
