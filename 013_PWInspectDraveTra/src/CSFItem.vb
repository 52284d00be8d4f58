' Holds a symbol's roughness data as text fields plus an English and a German text. The only
' constructor sets the Format property inherited from CItem.
Namespace PWInspect
    Public Class CSFItem
        Inherits CItem

        ''' <summary>
        ''' Every field starts as an empty string rather than Nothing, so a fresh item has defined
        ''' text values before any of them is filled in.
        ''' </summary>
        Public Property SFSymbolMaterialRemovalAllowance As String = ""
        Public Property SFSymbolProductionMethod As String = ""
        Public Property SFSymbolSamplingLength As String = ""
        Public Property SFSymbolOtherRoughnessValue As String = ""
        Public Property SFSymbolMaximumRoughness As String = ""
        Public Property SFSymbolMinimumRoughness As String = ""
        Public Property SFSymbolRoughnessSpacing As String = ""
        Public Property SFSymbolRoughnessValue1 As String = ""
        Public Property SFSymbolRoughnessValue2 As String = ""
        Public Property SFSymbolRoughnessValue3 As String = ""

        Public Property SFENText As String = ""
        Public Property SFGERText As String = ""

        ''' <summary>
        ''' Only Format is set here; all symbol and text fields keep their empty defaults until the
        ''' caller assigns them.
        ''' </summary>
        Public Sub New(ByVal sSFFormat As String)
            Format = sSFFormat
        End Sub

    End Class
End Namespace
