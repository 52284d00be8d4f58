Imports SolidWorks.Interop.sldworks

Namespace PWInspect.Kernel
    Partial Public Class CDrawingAnnotations
        ' Feature type names (upper case) whose notes are looked up in the hole tables
        Private Const ROUND As String = "FILLET"
        Private Const RIBU2 As String = "CHAMFER"
        Private Const EXZEN As String = "HOLEWZD"

        ''' <summary>
        ''' The next free inspection number of the document: the parent's counter, which then
        ''' moves on by one.
        ''' </summary>
        Private Function GetNextIndex(ByVal itemName As String) As Integer
            Dim index As Integer = m_oParent.PSNewIndex
            m_oParent.PSNewIndex = index + 1
            Return index
        End Function

        ''' <summary>Number of drawing views on all sheets, the sheets themselves not counted.</summary>
        Private Function GetTotalNumberOfViews() As Integer
            Dim count As Integer = 0
            Dim sheets As Object = m_oDrawingDoc.GetViews()
            If IsNothing(sheets) Then Return 0
            For Each sheetViews As Object In sheets
                If Not IsNothing(sheetViews) Then count += UBound(sheetViews)
            Next
            Return count
        End Function
    End Class

    ''' <summary>Caption of a repeated (reference) item in the plan.</summary>
    Public Class CAMdimXpert
        Public Const REF_AS_CAPTION As String = " (REF)"
    End Class
End Namespace
