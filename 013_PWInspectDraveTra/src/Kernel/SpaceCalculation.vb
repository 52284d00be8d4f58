Imports SolidWorks.Interop.sldworks

Namespace PWInspect
    ''' <summary>Space of a part for the general tolerances that go by the largest extent.</summary>
    Public Module SpaceCalculation
        ''' <summary>
        ''' The largest side of the part's bounding box in metres, 0 when the document has none.
        ''' </summary>
        Public Function GetMaxSpace(ByVal model As ModelDoc2) As Double
            Dim part As PartDoc = TryCast(model, PartDoc)
            If part Is Nothing Then Return 0
            Dim box As Object = part.GetPartBox(True)
            If IsNothing(box) Then Return 0
            Return Math.Max(Math.Abs(box(3) - box(0)), Math.Max(Math.Abs(box(4) - box(1)), Math.Abs(box(5) - box(2))))
        End Function
    End Module
End Namespace
