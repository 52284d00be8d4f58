' Stand-in for Excel (Microsoft.Office.Interop.Excel): a query table that imports a delimited text file into cells.
Namespace Microsoft.Office.Interop.Excel
    <ComImport, Guid("7C0E1B40-5A31-4D7E-9E2B-0A1E3F6B2006")>
    Public Interface QueryTable
        Property AdjustColumnWidth As Boolean
        Sub Delete()
        Property FieldNames As Boolean
        Property FillAdjacentFormulas As Boolean
        Property Name As String
        Property PreserveFormatting As Boolean
        Function Refresh(<[Optional]> BackgroundQuery As Object) As Boolean
        Property RefreshOnFileOpen As Boolean
        Property RefreshPeriod As Integer
        Property RefreshStyle As XlCellInsertionMode
        Property RowNumbers As Boolean
        Property SaveData As Boolean
        Property SavePassword As Boolean
        Property TextFileCommaDelimiter As Boolean
        Property TextFileConsecutiveDelimiter As Boolean
        Property TextFileOtherDelimiter As String
        Property TextFileParseType As XlTextParsingType
        Property TextFilePlatform As Integer
        Property TextFilePromptOnRefresh As Boolean
        Property TextFileSemicolonDelimiter As Boolean
        Property TextFileSpaceDelimiter As Boolean
        Property TextFileStartRow As Integer
        Property TextFileTabDelimiter As Boolean
        Property TextFileTextQualifier As XlTextQualifier
        Property TextFileTrailingMinusNumbers As Boolean
    End Interface
End Namespace
