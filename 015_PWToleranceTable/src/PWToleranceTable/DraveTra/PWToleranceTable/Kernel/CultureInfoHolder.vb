Namespace PWToleranceTable.DraveTra.PWToleranceTable.Kernel
    ''' <summary>
    ''' The culture the add-in's texts are shown in: that of the resources when one is set, else
    ''' the current UI culture.
    ''' </summary>
    Friend NotInheritable Class CultureInfoHolder
        Friend Shared ReadOnly Property Culture As System.Globalization.CultureInfo
            Get
                If App.Localization.LocalizedStrings.Culture IsNot Nothing Then
                    Return App.Localization.LocalizedStrings.Culture
                End If
                Return System.Globalization.CultureInfo.CurrentUICulture
            End Get
        End Property
    End Class
End Namespace
