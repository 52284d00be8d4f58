' Stand-in for Word (Microsoft.Office.Interop.Word): the members of a document.
Namespace Microsoft.Office.Interop.Word
    <ComImport, Guid("7C0E1B40-5A31-4D7E-9E2B-0A1E3F6B3014")>
    Public Interface _Document
        ReadOnly Property Application As Application
        ReadOnly Property Bookmarks As Bookmarks
        Sub Close(<[Optional]> SaveChanges As Object, <[Optional]> OriginalFormat As Object, <[Optional]> RouteDocument As Object)
        ReadOnly Property Fields As Fields
        ReadOnly Property Name As String
        Sub Save()
        Sub SaveAs(<[Optional]> FileName As Object, <[Optional]> FileFormat As Object, <[Optional]> LockComments As Object, <[Optional]> Password As Object,
                   <[Optional]> AddToRecentFiles As Object, <[Optional]> WritePassword As Object, <[Optional]> ReadOnlyRecommended As Object,
                   <[Optional]> EmbedTrueTypeFonts As Object, <[Optional]> SaveNativePictureFormat As Object, <[Optional]> SaveFormsData As Object,
                   <[Optional]> SaveAsAOCELetter As Object, <[Optional]> Encoding As Object, <[Optional]> InsertLineBreaks As Object,
                   <[Optional]> AllowSubstitutions As Object, <[Optional]> LineEnding As Object, <[Optional]> AddBiDiMarks As Object)
        ReadOnly Property Tables As Tables
        ReadOnly Property Variables As Variables
    End Interface
End Namespace
