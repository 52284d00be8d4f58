' Stand-in for Excel (Microsoft.Office.Interop.Excel): the members of a workbook.
Namespace Microsoft.Office.Interop.Excel
    <ComImport, Guid("7C0E1B40-5A31-4D7E-9E2B-0A1E3F6B200D")>
    Public Interface _Workbook
        <Dynamic> ReadOnly Property ActiveSheet As <Dynamic> Object
        Sub Close(<[Optional]> SaveChanges As Object, <[Optional]> Filename As Object, <[Optional]> RouteWorkbook As Object)
        ReadOnly Property Name As String
        ReadOnly Property Names As Names
        Sub RefreshAll()
        Sub Save()
        Sub SaveAs(<[Optional]> Filename As Object, <[Optional]> FileFormat As Object, <[Optional]> Password As Object,
                   <[Optional]> WriteResPassword As Object, <[Optional]> ReadOnlyRecommended As Object, <[Optional]> CreateBackup As Object,
                   Optional AccessMode As XlSaveAsAccessMode = XlSaveAsAccessMode.xlNoChange, Optional ConflictResolution As Object = Nothing,
                   Optional AddToMru As Object = Nothing, Optional TextCodepage As Object = Nothing, Optional TextVisualLayout As Object = Nothing,
                   Optional Local As Object = Nothing)
        ReadOnly Property Windows As Windows
        ReadOnly Property Worksheets As Sheets
    End Interface
End Namespace
