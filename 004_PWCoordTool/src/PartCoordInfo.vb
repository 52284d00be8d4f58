''' <summary>
''' The coordinate record of a part: an assembly's reader with no component, so every point is
''' taken in the part's own space (and into the chosen coordinate system). Its nested readers are
''' the assembly's (PartCoordInfo.VertexInfo, ...).
''' </summary>
Public Class PartCoordInfo
    Inherits AssemblyCoordInfo

    Public Sub New(oSwApp As SolidWorks.Interop.sldworks.SldWorks, swModel As SolidWorks.Interop.sldworks.ModelDoc2, Settings As CoordTool.RegValues, data As CoordTool.ColData, swCoordSysFeat As SolidWorks.Interop.sldworks.Feature, ColCoords As ArrayList)
        MyBase.New(oSwApp, swModel, Settings, data, swCoordSysFeat, ColCoords)
    End Sub
End Class
