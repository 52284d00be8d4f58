' Extends CItem with two plain string properties, each over its own private field. The constructor
' puts the text format it is given into the inherited Format.
Namespace PWInspect
    Public Class CBlockItem
        Inherits CItem

        ''' <summary>
        ''' Both fields start as empty strings rather than Nothing, and the setters store whatever
        ''' value they are given.
        ''' </summary>
        Private sBlockNameInternal As String = ""
        Private sBlockPath As String = ""

        Public Property BlockNameInternal() As String
            Get 'string
                Return sBlockNameInternal
            End Get
            Set(value As String)
                sBlockNameInternal = value
            End Set
        End Property
        Public Property BlockPath() As String
            Get 'string
                Return sBlockPath
            End Get
            Set(value As String)
                sBlockPath = value
            End Set
        End Property

        Public Sub New(sTextFormat As String)
            MyBase.New()
            ' This runs after MyBase.New(), so it replaces any Format value the base constructor
            ' set.
            Format = sTextFormat
        End Sub
    End Class
End Namespace
