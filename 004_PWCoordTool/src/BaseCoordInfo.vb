Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst

''' <summary>
''' Base of the per-document coordinate records (part, assembly, drawing): one instance belongs to
''' every row of data. Holds what the readers share and the transforms between the spaces.
''' </summary>
Public MustInherit Class BaseCoordInfo

    ''' <summary>The reader types, by the selection type they store in iType.</summary>
    Public Enum EntityType
        RefVertexType = swSelectType_e.swSelEDGES
        VertexType = swSelectType_e.swSelVERTICES
        RefpointType = swSelectType_e.swSelDATUMPOINTS
        SketchsegmentType = swSelectType_e.swSelSKETCHSEGS
        SketchpointType = swSelectType_e.swSelSKETCHPOINTS
        RefSketchsegmentType = swSelectType_e.swSelEXTSKETCHSEGS
        RefSketchpointType = swSelectType_e.swSelEXTSKETCHPOINTS
        EntityPointType = swSelectType_e.swSelPOINTREFS
    End Enum

    ''' <summary>A vertex found from a picked edge carries the edge's type.</summary>
    Public Enum RefVertextType
        SelectPoint = swSelectType_e.swSelEDGES
    End Enum

    Public oSwApp As SldWorks
    Public swModel As ModelDoc2
    Public Settings As CoordTool.RegValues
    Public data As CoordTool.ColData
    Public swCoordSysFeat As Feature
    Public ColCoords As ArrayList
    Public bAdd As Boolean = True
    Public X As Double
    Public Y As Double
    Public Z As Double
    Public Depth As Double
    Public sCoordSysName As String = ""

    Public Sub New(oSwApp As SldWorks, swModel As ModelDoc2, Settings As CoordTool.RegValues, data As CoordTool.ColData, swCoordSysFeat As Feature, ColCoords As ArrayList)
        Me.oSwApp = oSwApp
        Me.swModel = swModel
        Me.Settings = Settings
        Me.data = data
        Me.swCoordSysFeat = swCoordSysFeat
        Me.ColCoords = ColCoords
    End Sub

    ''' <summary>Reads the picked entity into X, Y, Z and Depth; adds Me to ColCoords when bAdd.</summary>
    Public MustOverride Sub Init(Optional bAdd As Boolean = True)

    ''' <summary>The row's place: two rows with the same label stand for the same point.</summary>
    Public ReadOnly Property Label As String
        Get
            Return String.Join(";", X, Y, Z, Depth, sCoordSysName)
        End Get
    End Property

    Private Shared Function Apply(oSwApp As SldWorks, dCoords() As Double, xform As MathTransform) As Double()
        Dim utility As MathUtility = oSwApp.GetMathUtility
        Dim point As MathPoint = utility.CreatePoint(New Double() {dCoords(0), dCoords(1), dCoords(2)})
        Return CType(point.MultiplyTransform(xform), MathPoint).ArrayData
    End Function

    ''' <summary>A point of a component into the space of the assembly that holds it.</summary>
    Public Shared Function CalcCompToAssem(oSwApp As SldWorks, swModel As ModelDoc2, oComponent As Component2, dCoords() As Double) As Double()
        Return Apply(oSwApp, dCoords, oComponent.Transform2)
    End Function

    ''' <summary>A point of a component into the chosen coordinate system of the assembly.</summary>
    Public Shared Function CalcCompToOrigin(oSwApp As SldWorks, swModel As ModelDoc2, oComponent As Component2, dCoords() As Double, swCoordSysFeat As Feature) As Double()
        Return CalcPartToOrigin(oSwApp, swModel, CalcCompToAssem(oSwApp, swModel, oComponent, dCoords), swCoordSysFeat)
    End Function

    ''' <summary>A point of a component in a drawing view onto the sheet (the view's transform).</summary>
    Public Shared Function CalcCompToDraw(oSwApp As SldWorks, swModel As ModelDoc2, oView As View, dCoords() As Double, ReferencedDocument As ModelDoc2, oComponent As Component2) As Double()
        If oComponent IsNot Nothing Then dCoords = CalcCompToAssem(oSwApp, ReferencedDocument, oComponent, dCoords)
        Return Apply(oSwApp, dCoords, oView.ModelToViewTransform)
    End Function

    ''' <summary>A point in the model's space into a sketch's own space.</summary>
    Public Shared Function CalcModelToSketch(oSwApp As SldWorks, swModel As ModelDoc2, dCoords() As Double, swSketch As Sketch) As Double()
        Return Apply(oSwApp, dCoords, swSketch.ModelToSketchTransform)
    End Function

    ''' <summary>A point of the model into its coordinate system swCoordSysFeat (of the referenced
    ''' document where one is given).</summary>
    Public Shared Function CalcPartToOrigin(oSwApp As SldWorks, swModel As ModelDoc2, dCoords() As Double, swCoordSysFeat As Feature, Optional ReferencedDocument As ModelDoc2 = Nothing) As Double()
        Dim owner As ModelDoc2 = If(ReferencedDocument, swModel)
        Dim xform As MathTransform = owner.Extension.GetCoordinateSystemTransformByName(swCoordSysFeat.Name)
        Return Apply(oSwApp, dCoords, xform.Inverse)
    End Function

    ''' <summary>A point in a sketch's own space into the model's space.</summary>
    Public Shared Function CalcSketchToModel(oSwApp As SldWorks, swModel As ModelDoc2, dCoords() As Double, swSketch As Sketch) As Double()
        Return Apply(oSwApp, dCoords, CType(swSketch.ModelToSketchTransform, MathTransform).Inverse)
    End Function

End Class
