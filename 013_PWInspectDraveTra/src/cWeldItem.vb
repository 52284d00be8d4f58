' Weld item that stores a text format given at construction, plus above/below text for the left,
' right, stagger and contour positions and a single process text.
Namespace PWInspect
	Partial Public Class cWeldItem
		Inherits CItem

		Public Sub New(sTextFormat As String)
			' Being the only constructor, it requires every item to supply a format.
			Format = sTextFormat
		End Sub

		''' <summary>
		''' Text properties start empty rather than Nothing.
		''' </summary>
		Public Property WELDLeftTextAbove As String = ""
		Public Property WELDLeftTextBelow As String = ""
		Public Property WELDRightTextAbove As String = ""
		Public Property WELDRightTextBelow As String = ""
		Public Property WELDStaggerTextAbove As String = ""
		Public Property WELDStaggerTextBelow As String = ""
		Public Property WELDContourAbove As String = ""
		Public Property WELDContourBelow As String = ""
		Public Property WELDProcessText As String = ""
	End Class
End Namespace
