' Extends CItem with five string values: three reference labels plus an area size and an area
' shape. Each value is exposed through a plain get/set property over its own private field. The
' constructor stores the given text format in the inherited Format after the base constructor has
' run.
Namespace PWInspect
    Public Class cDatumTargetItem
        Inherits CItem

        ''' <summary>
        ''' The three label fields are independent: none requires another to be set, and each
        ''' defaults to an empty string.
        ''' </summary>
        Private sDatumReferenceLabel1 As String = ""
        Private sDatumReferenceLabel2 As String = ""
        Private sDatumReferenceLabel3 As String = ""

        Private sDatumAreaSize As String = ""
        Private sDatumAreaShapOrName As String = ""

        Public Sub New(sTextFormat As String)
            MyBase.New()
            Format = sTextFormat
        End Sub

        Public Property DatumReferenceLabel1() As String
            Get 'string
                Return sDatumReferenceLabel1
            End Get
            Set(value As String)
                sDatumReferenceLabel1 = value
            End Set
        End Property

        Public Property DatumReferenceLabel2() As String
            Get 'string
                Return sDatumReferenceLabel2
            End Get
            Set(value As String)
                sDatumReferenceLabel2 = value
            End Set
        End Property

        Public Property DatumReferenceLabel3() As String
            Get 'string
                Return sDatumReferenceLabel3
            End Get
            Set(value As String)
                sDatumReferenceLabel3 = value
            End Set
        End Property

        Public Property AreaSize() As String
            Get 'string
                Return sDatumAreaSize
            End Get
            Set(value As String)
                sDatumAreaSize = value
            End Set
        End Property

        ''' <summary>
        ''' AreaShape is backed by sDatumAreaShapOrName, and setting it changes only that field.
        ''' </summary>
        Public Property AreaShape() As String
            Get 'string
                Return sDatumAreaShapOrName
            End Get
            Set(value As String)
                sDatumAreaShapOrName = value
            End Set
        End Property

    End Class
End Namespace
