' Stand-in for Word (Microsoft.Office.Interop.Word): the members of the Word program.
Namespace Microsoft.Office.Interop.Word
    <ComImport, Guid("7C0E1B40-5A31-4D7E-9E2B-0A1E3F6B3013")>
    Public Interface _Application
        ReadOnly Property ActiveDocument As Document
        ReadOnly Property Application As Application
        ReadOnly Property Documents As Documents
        Sub Quit(<[Optional]> SaveChanges As Object, <[Optional]> OriginalFormat As Object, <[Optional]> RouteDocument As Object)
        ReadOnly Property Selection As Selection
        Property Visible As Boolean
        Property WindowState As WdWindowState
    End Interface
End Namespace
