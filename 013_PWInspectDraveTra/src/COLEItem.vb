' Holds a CLSID string, an OLEPath string and a Boundaries value for one item, with the format
' text given to the constructor stored in the inherited Format property.
Namespace PWInspect

	Public Class COLEItem
		Inherits CItem

		Public Sub New(sTextFormat As String)
			MyBase.New
			Format = sTextFormat
		End Sub
		
		Private _clsid As String = ""
		Private _OLEPath As String = ""
		''' <summary>
		''' Boundaries is typed Object, so it stores whatever the caller assigns without checking
		''' its type, and it starts as Nothing while the two strings start empty.
		''' </summary>
		Private _boundaries As Object = Nothing

        Public Property Boundaries As Object
            Get
                Return _boundaries
            End Get
            Set
                _boundaries = Value
            End Set
        End Property

        Public Property CLSID As String
            Get
                Return _clsid
            End Get
            Set(value As String)
                _clsid = value
            End Set
        End Property

        Public Property OLEPath As String
            Get
                Return _OLEPath
            End Get
            Set(value As String)
                _OLEPath = value
            End Set
        End Property

    End Class
End Namespace
