Imports SolidWorks.Interop.sldworks

Partial Public Class AssemblyCoordInfo
    ''' <summary>
    ''' The base constructor stores the shared fields first; the component is then read from the row
    ''' data, so data must not be Nothing.
    ''' </summary>
    Public Sub New(oSwApp As SldWorks, swModel As ModelDoc2, Settings As CoordTool.RegValues, data As CoordTool.ColData, swCoordSysFeat As Feature, ColCoords As ArrayList)
        MyBase.New(oSwApp, swModel, Settings, data, swCoordSysFeat, ColCoords)
        Component = data.oComponent
    End Sub
End Class

Partial Public Class DrawingCoordInfo
    Public Sub New(oSwApp As SldWorks, swModel As ModelDoc2, Settings As CoordTool.RegValues, data As CoordTool.ColData, swCoordSysFeat As Feature, ColCoords As ArrayList)
        MyBase.New(oSwApp, swModel, Settings, data, swCoordSysFeat, ColCoords)
        ' AddAnnotations2 activates this view before selecting, and passing it to CreateAnnotation
        ' skips the overlap scan.
        View = data.oView
        ' the model the view shows: the picked entities belong to it
        If View IsNot Nothing Then ReferencedDocument = View.ReferencedDocument
    End Sub
End Class
