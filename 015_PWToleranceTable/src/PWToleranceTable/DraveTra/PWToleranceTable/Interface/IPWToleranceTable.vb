Namespace PWToleranceTable.DraveTra.PWToleranceTable.[Interface]
    ''' <summary>
    ''' The tolerance table for other programs: update the current or all sheets with the options
    ''' of an INI file, or delete the table.
    ''' </summary>
    Public Interface IPWToleranceTable
        Function DeleteTable(bAllSheets As Boolean) As Boolean
        Function UpdateAllSheets(ByVal INIFilename As String, ByVal forceupdate As Boolean, UseAnchor As Boolean, x As Double, y As Double) As Boolean
        Function UpdateCurrentSheet(ByVal INIFilename As String, ByVal forceupdate As Boolean, UseAnchor As Boolean, x As Double, y As Double) As Boolean
    End Interface
End Namespace
