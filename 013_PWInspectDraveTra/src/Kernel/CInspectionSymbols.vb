' Holds one inspection symbol's list position, sheet, view, block instance and item names, and
' orders symbols by position and then by sheet name, so sorting a list of them follows the
' numbering.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swpublished

Namespace PWInspect.Kernel
Public Class CInspectionSymbols
    Implements IComparable


    Public Property Pos As Integer 'Listen Position

    Public Property Sheetname As String

    Public Property ListText As String

    Public Property ViewName As String

    Public Property BlockInstance As SketchBlockInstance


    Public Property ItemSelectionName As String

    Public Property ItemName As String


    Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        Dim other As CInspectionSymbols = CType( _
            obj, CInspectionSymbols)
        If other IsNot Nothing Then
            Dim compareValue As Integer
            compareValue = Pos.CompareTo(other.Pos)
            ' Sheet name only breaks ties on Pos; e.g. two symbols both at Pos 3 on sheets "A" and
            ' "B" compare by sheet, so "A" sorts first.
            If compareValue = 0 Then
                compareValue = Sheetname.CompareTo(other.Sheetname)
            End If
            Return compareValue
        Else
            ' Reached when obj is Nothing, because CType then yields Nothing.
            Throw New ArgumentException( _
                "Argument is not a InspectionSymbol object.")
        End If

    End Function

End Class
End Namespace
