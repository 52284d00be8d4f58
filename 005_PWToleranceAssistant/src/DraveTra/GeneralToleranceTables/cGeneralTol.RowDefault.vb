Namespace DraveTra.GeneralToleranceTables
    Partial Public Class cGeneralTol
        ''' <summary>
        ''' The key under which the options name this table (GEN TOL LIN, GEN TOL ANG, GEN TOL
        ''' RADCHAMFER): its name.
        ''' </summary>
        Public ReadOnly Property GenTolRowDefaultValue As String
            Get
                Return TolName
            End Get
        End Property
    End Class
End Namespace
